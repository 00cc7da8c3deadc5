' Holds a per-product license configuration: the product and license type it applies to, update
' and expiry day counts, and the product data values attached to it. Only members marked
' DataMember are written by the DataContract serializer, so ProductDataValues stays with the
' object that filled it. Validation rules live on the nested metadata class, which MetadataType
' binds to these properties by name.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()> _
<MetadataType(GetType(POCOLicenseproductconfigs.POCOLicenseproductconfigsMetaData))> _
Public Class POCOLicenseproductconfigs

#Region "Private Variables"

    Private _Id As Integer

    Private _IdProduct As Integer

    Private _IdLicenseType As Integer

    Private _UpdateDays As Integer

    Private _CaducityDays As Integer

    ''' <summary>
    ''' Stays Nothing until assigned. The getter hands back the same list instance, so changes made
    ''' through it show up in this object.
    ''' </summary>
    Private _ProductDataValues As List(Of POCOProductdatavalues)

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

    <DataMember()> _
    <DisplayName("Id Producto")> _
    Public Property IdProduct() As Integer
        Get
            Return _IdProduct
        End Get
        Set(ByVal value As Integer)
            _IdProduct = value
        End Set
    End Property

    <DataMember()> _
    <DisplayName("Id Tipo de Licencia")> _
    Public Property IdLicenseType() As Integer
        Get
            Return _IdLicenseType
        End Get
        Set(ByVal value As Integer)
            _IdLicenseType = value
        End Set
    End Property

    ''' <summary>
    ''' Attribute order around DataMember has no effect. Without an Order value, the DataContract
    ''' serializer writes members alphabetically by name.
    ''' </summary>
    <DisplayName("Días de Actualización")> _
    <DataMember()> _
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

    Public Property ProductDataValues() As List(Of POCOProductdatavalues)
        Get
            Return _ProductDataValues
        End Get
        Set(ByVal value As List(Of POCOProductdatavalues))
            _ProductDataValues = value
        End Set
    End Property

    ''' <summary>
    ''' Its property values are never read; only the attributes matter. Renaming an outer property
    ''' without renaming its twin here silently drops that property's rules.
    ''' </summary>
    Public Class POCOLicenseproductconfigsMetaData

        Public Property Id() As Integer

        Public Property IdProduct() As Integer

        Public Property IdLicenseType() As Integer

        ''' <summary>
        ''' Range is inclusive at both ends: 0 and 99999 pass, while -1 or 100000 fail with the
        ''' Spanish message. The same limits apply to CaducityDays below.
        ''' </summary>
        <Required()> _
        <Range(0, 99999, ErrorMessage:="El valor introducido no es válido")> _
        Public Property UpdateDays() As Integer

        <Required()> _
        <Range(0, 99999, ErrorMessage:="El valor introducido no es válido")> _
        Public Property CaducityDays() As Integer

    End Class

End Class
