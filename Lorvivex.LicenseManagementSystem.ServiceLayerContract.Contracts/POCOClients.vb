' Carries client data over the data contract and drives MVC form validation. The nested metadata
' class supplies DataAnnotations and Remote checks that apply by matching property names, and
' DisplayName gives the Spanish field labels.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract
Imports System.Runtime.Serialization
Imports System.Web.Mvc
<Serializable()> <MetadataType(GetType(POCOClients.POCOClientsMetaData))>
<DataContract()>
Public Class POCOClients
    <DisplayName("Id")> <DataMember()>
    Public Property Id As Integer
    <DataMember()> <DisplayName("NIF/CIF")>
    Public Property CIF As String
    <DisplayName("Nombre")> <DataMember()>
    Public Property Name As String
    <DisplayName("Dirección")> <DataMember()>
    Public Property Address As String
    <DataMember()> <DisplayName("Ciudad")>
    Public Property City As String
    <DataMember()> <DisplayName("Mail")>
    Public Property Mail As String
    <DisplayName("Teléfono")> <DataMember()>
    Public Property Phone As String
    <DataMember()> <DisplayName("Al corriente de Pago")>
    Public Property PaymentsUpToDate As Boolean
    <DataMember()> <DisplayName("Usuario")>
    Public Property UserName As String
    <DataMember()> <DisplayName("Password")>
    Public Property Password As String
    ''' <summary>
    ''' IdInformationProfile has no DataMember, so DataContractSerializer does not send it.
    ''' </summary>
    <DisplayName("IdInformationProfile")>
    Public Property IdInformationProfile As Integer
    ''' <summary>
    ''' The list starts empty rather than Nothing, so callers can Add to it at once. Without
    ''' DataMember it is also left out of the data contract.
    ''' </summary>
    Public Property ListOfHiredProducts As New List(Of POCOHiredproducts)
    

    Public Class POCOClientsMetaData
        Public Property Id As Integer
        ''' <summary>
        ''' The CIF must be exactly 9 characters: a 9-character value passes, while 8 or 10
        ''' characters fail, and Required rejects an empty value. The Remote check then posts the
        ''' value, with Id, to the CifExists action of the Clients controller.
        ''' </summary>
        <StringLength(9, MinimumLength:=9, ErrorMessage:="El CIF debe tener 9 dígitos exactamente"),
        Required(ErrorMessage:="El CIF es obligatorio"),
        Remote("CifExists", "Clients", ErrorMessage:="Nombre de usuario no disponible", HttpMethod:="POST", AdditionalFields:="Id")>
        Public Property CIF As String
        <Required(ErrorMessage:="El nombre es obligatorio")>
        Public Property Name As String
        <Required(ErrorMessage:="La dirección es obligatoria")>
        Public Property Address As String
        <Required(ErrorMessage:="La ciudad es obligatoria")>
        Public Property City As String
        <Mail(ErrorMessage:="No es un Email Válido")>
        Public Property Mail As String
        ''' <summary>
        ''' A 9-character number passes and a 5-character one fails. StringLength accepts Nothing,
        ''' so an empty phone is allowed.
        ''' </summary>
        <StringLength(10, MinimumLength:=6, ErrorMessage:="Formato de teléfono incorrecto")>
        Public Property Phone As String
        <Required(ErrorMessage:="El Estado de Pago es obligatorio")>
        Public Property PaymentsUpToDate As Boolean
        ''' <summary>
        ''' The user name is posted with Id to UserNameExists on the Clients controller for an
        ''' availability check.
        ''' </summary>
        <Required(ErrorMessage:="El nombre de usuario es obligatorio"),
        Remote("UserNameExists", "Clients", "Nombre de usuario no disponible", HttpMethod:="POST", AdditionalFields:="Id")>
        Public Property UserName As String
        Public Property Password As String
        Public Property IdInformationProfile As Integer

    End Class
End Class
