' Holds a request reason as an integer key and its text, both serialized through DataMember. The
' nested metadata class is bound through MetadataType but puts no rules on either property, so an
' empty or missing Reason passes these annotations.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<MetadataType(GetType(POCORequestreasons.POCORequestreasonsMetaData))> _
<DataContract()> _
Public Class POCORequestreasons

#Region "Private Variables"

    Private _Id As Integer

    Private _Reason As String

#End Region

    <DataMember()> _
    <DisplayName("Id")> _
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    <DataMember()> _
    <DisplayName("Reason")> _
    Public Property Reason() As String
        Get
            Return _Reason
        End Get
        Set(ByVal value As String)
            _Reason = value
        End Set
    End Property

    Public Class POCORequestreasonsMetaData

        Public Property Id() As Integer

        Public Property Reason() As String

    End Class

End Class
