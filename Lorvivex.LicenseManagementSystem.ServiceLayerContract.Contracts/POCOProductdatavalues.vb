' Holds one product-level configuration value: the row key, the per-product license configuration
' it belongs to, the config data tag it fills in, and the value as text. The key and value
' properties are serialized through DataMember. The ConfigDataTag object has no DataMember and is
' dropped by the DataContract serializer. The nested metadata class is bound through MetadataType
' but adds no annotations.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()> _
<MetadataType(GetType(POCOProductdatavalues.POCOProductdatavaluesMetaData))> _
Public Class POCOProductdatavalues

#Region "Private Variables"

    Private _Id As Integer

    Private _IdLicenseProductConfig As Integer

    Private _IdConfigDataTag As Integer

    ''' <summary>
    ''' Stored as a string whatever the tag means, so any parsing into numbers or dates happens in
    ''' the callers.
    ''' </summary>
    Private _Value As String

    Private _ConfigDataTag As POCOConfigdatatags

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

    <DisplayName("IdLicenseProductConfig")> _
    <DataMember()> _
    Public Property IdLicenseProductConfig() As Integer
        Get
            Return _IdLicenseProductConfig
        End Get
        Set(ByVal value As Integer)
            _IdLicenseProductConfig = value
        End Set
    End Property

    <DataMember()> _
    <DisplayName("IdConfigDataTag")> _
    Public Property IdConfigDataTag() As Integer
        Get
            Return _IdConfigDataTag
        End Get
        Set(ByVal value As Integer)
            _IdConfigDataTag = value
        End Set
    End Property

    <DataMember()> _
    <DisplayName("Value")> _
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property

    ''' <summary>
    ''' Carries the full tag beside IdConfigDataTag, and nothing here keeps the two in agreement.
    ''' </summary>
    Public Property ConfigDataTag() As POCOConfigdatatags
        Get
            Return _ConfigDataTag
        End Get
        Set(ByVal value As POCOConfigdatatags)
            _ConfigDataTag = value
        End Set
    End Property

    Public Class POCOProductdatavaluesMetaData

        Public Property Id() As Integer

        Public Property IdLicenseProductConfig() As Integer

        Public Property IdConfigDataTag() As Integer

        Public Property Value() As String

    End Class

End Class
