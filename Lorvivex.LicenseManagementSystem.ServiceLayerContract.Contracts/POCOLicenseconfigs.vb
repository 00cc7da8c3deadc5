' Holds one license-type configuration: an integer key, the license type it belongs to, two day
' counts and a list of generic data values. The four integer properties carry DataMember and
' travel through the DataContract serializer. The list carries none and is left out of that
' payload. The nested metadata class is linked through MetadataType, so tools that read it can
' attach annotations to the matching properties by name.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<MetadataType(GetType(POCOLicenseconfigs.POCOLicenseconfigsMetaData))> _
<DataContract()> _
Public Class POCOLicenseconfigs

#Region " Private variables "

    Private _Id As Integer

    Private _IdLicenseType As Integer

    Private _UpdateDays As Integer

    Private _CaducityDays As Integer

    ''' <summary>
    ''' Starts as Nothing because nothing here creates the list, so code that iterates
    ''' GenericDataValues must assign it or check it first.
    ''' </summary>
    Private _GenericDataValues As List(Of POCOGenericdatavalues)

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

    <DisplayName("Id LicenseType")> _
    <DataMember()> _
    Public Property IdLicenseType() As Integer
        Get
            Return _IdLicenseType
        End Get
        Set(ByVal value As Integer)
            _IdLicenseType = value
        End Set
    End Property

    <DataMember()> _
    <DisplayName("Días de Actualización")> _
    Public Property UpdateDays() As Integer
        Get
            Return _UpdateDays
        End Get
        Set(ByVal value As Integer)
            _UpdateDays = value
        End Set
    End Property

    <DataMember()> _
    <DisplayName("Días de Caducidad")> _
    Public Property CaducityDays() As Integer
        Get
            Return _CaducityDays
        End Get
        Set(ByVal value As Integer)
            _CaducityDays = value
        End Set
    End Property

    Public Property GenericDataValues() As List(Of POCOGenericdatavalues)
        Get
            Return _GenericDataValues
        End Get
        Set(ByVal value As List(Of POCOGenericdatavalues))
            _GenericDataValues = value
        End Set
    End Property

    ''' <summary>
    ''' None of these properties carries an attribute, so the MetadataType link adds no rules yet.
    ''' An attribute added here applies only where its property name matches an outer property
    ''' exactly.
    ''' </summary>
    Public Class POCOLicenseconfigsMetaData

        Public Property Id() As Integer

        Public Property IdLicenseType() As Integer

        Public Property UpdateDays() As Integer

        Public Property CaducityDays() As Integer

    End Class

End Class
