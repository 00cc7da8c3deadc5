Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Web.Mvc
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Main

''' <summary>
''' Serializable and DataContract are separate: WCF's data contract serializer follows the
''' DataMember marks, while Serializable covers serializers that use it.
''' </summary>
<Serializable>
<MetadataType(GetType(POCOHiredproducts.POCOHiredproductsMetaData))>
<DataContract>
Public Class POCOHiredproducts
    <DataMember>
    <DisplayName("Id")>
    Public Property Id As Integer

    <DataMember>
    <DisplayName("IdCliente")>
    Public Property IdClient As Integer

    <DataMember>
    <DisplayName("IdVersion")>
    Public Property IdVersion As Integer

    ''' <summary>
    ''' Nullable, so a hired product can exist with no distributor.
    ''' </summary>
    <DataMember>
    <DisplayName("IdDistribuidor")>
    Public Property IdDistributor As Nullable(Of Integer)

    ''' <summary>
    ''' DataType.Date makes MVC templates show the value as a date without a time. The Date
    ''' attribute's message asks for dd/mm/aaaa.
    ''' </summary>
    <[Date](ErrorMessage:="No es una Fecha Válida (dd/mm/aaaa)")>
    <DisplayName("Fecha de Caducidad")>
    <DataType(DataType.Date)>
    <DataMember>
    Public Property CaducityDate As DateTime

    ''' <summary>
    ''' The remaining count and UnlimitedLicenses are stored separately, and nothing in this class
    ''' keeps them consistent.
    ''' </summary>
    <DisplayName("Licencias Restantes")>
    <DataMember>
    Public Property AmmountLicenses As Integer

    <DisplayName("Licencias Ilimitadas")>
    <DataMember>
    Public Property UnlimitedLicenses As Boolean

    <DisplayName("IdProductMode")>
    <DataMember>
    Public Property IdProductMode As Integer

    ''' <summary>
    ''' UpdateDateLimit, OriginalLicenses, CreationDate, IdLicenseType and Distributor have no
    ''' DataMember, so WCF does not serialize them.
    ''' </summary>
    <DisplayName("Limite de actualización")>
    <DataType(DataType.Date)>
    <[Date](ErrorMessage:="No es una Fecha Válida (dd/mm/aaaa)")>
    Public Property UpdateDateLimit As Date

    ''' <summary>
    ''' OriginalLicenses sits next to AmmountLicenses but is not serialized, so a client doesn't
    ''' receive it.
    ''' </summary>
    <DisplayName("Licencias Originales")>
    Public Property OriginalLicenses As Integer

    ''' <summary>
    ''' CanAutoRenew, AutoRenewed and RenewDate are all serialized, so the client sees the renewal
    ''' state.
    ''' </summary>
    <DataMember>
    <DisplayName("Es auto-renovable")>
    Public Property CanAutoRenew As Boolean

    <DataMember>
    <DisplayName("Se autorenovó")>
    Public Property AutoRenewed As Boolean

    ''' <summary>
    ''' Nullable, so Nothing means no renewal date is set.
    ''' </summary>
    <DisplayName("Fecha de renovación")>
    <DataMember>
    Public Property RenewDate As Date?

    ''' <summary>
    ''' CreationDate is displayed as a date but, unlike the other two dates, has no Date validation
    ''' attribute.
    ''' </summary>
    <DataType(DataType.Date)>
    <DisplayName("Fecha de alta")>
    Public Property CreationDate As DateTime

    ''' <summary>
    ''' The metadata class marks IdLicenseType as Required, yet the property is not serialized.
    ''' </summary>
    <DisplayName("Tipo de Licencia")>
    Public Property IdLicenseType As Integer

    ''' <summary>
    ''' This object is not serialized; over WCF only IdDistributor carries the link to the
    ''' distributor.
    ''' </summary>
    Public Property Distributor As POCODistributors

    ''' <summary>
    ''' Holds only validation attributes; labels and DataMember marks stay on the outer class.
    ''' </summary>
    Public Class POCOHiredproductsMetaData
        Public Property Id As Integer

        <Required(ErrorMessage:="El Identificador de Cliente es obligatorio")>
        Public Property IdClient As Integer

        <Required(ErrorMessage:="La versión es obligatorio")>
        Public Property IdVersion As Integer

        Public Property CaducityDate As DateTime

        ''' <summary>
        ''' Inclusive range: both 0 and 99999 are accepted.
        ''' </summary>
        <Range(0, 99999, ErrorMessage:="Cantidad de licencias incorrecta")>
        <Required(ErrorMessage:="La Cantidad de licencias es obligatoria")>
        Public Property AmmountLicenses As Integer

        Public Property UnlimitedLicenses As Boolean

        ''' <summary>
        ''' Posted to ModeExists on the HiredProducts controller together with IdVersion, so the
        ''' mode is checked against the chosen version.
        ''' </summary>
        <Remote("ModeExists", "HiredProducts", AdditionalFields:="IdVersion")>
        Public Property IdProductMode As Integer

        Public Property UpdateDateLimit As Date

        Public Property CanAutoRenew As Boolean

        Public Property AutoRenewed As Boolean

        Public Property RenewDate As Date?

        Public Property CreationDate As DateTime

        <Required(ErrorMessage:="El tipo de licencia es obligatorio")>
        Public Property IdLicenseType As Integer

    End Class

End Class
