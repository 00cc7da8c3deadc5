' Holds a product mode as an integer key and its name, both sent through the DataContract
' serializer. The nested metadata class makes Mode required for tools that read MetadataType.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()> _
<MetadataType(GetType(POCOProductmodes.POCOProductmodesMetaData))> _
Public Class POCOProductmodes

#Region "Private Variables"

    Private _Id As Integer

    Private _Mode As String

#End Region

    <DisplayName("Id")> _
    <DataMember()> _
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    <DisplayName("Modo")> _
    <DataMember()> _
    Public Property Mode() As String
        Get
            Return _Mode
        End Get
        Set(ByVal value As String)
            _Mode = value
        End Set
    End Property

    Public Class POCOProductmodesMetaData

        Public Property Id() As Integer

        ''' <summary>
        ''' Required fails on Nothing, on an empty string, or on whitespace only.
        ''' </summary>
        <Required(ErrorMessage:="El Modo es obligatorio")> _
        Public Property Mode() As String

    End Class


End Class
