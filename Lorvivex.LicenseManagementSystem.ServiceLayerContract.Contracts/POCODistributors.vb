Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Web.Mvc
Imports Lorvivex.LicenseManagementSystem.Misc.Validation

''' <summary>
''' Only members marked DataMember cross the WCF data contract. Fax, CCC and the CCC_* parts
''' have no DataMember, so they are left out of it.
''' </summary>
<Serializable>
<DataContract>
<MetadataType(GetType(POCODistributors.POCODistributorsMetaData))>
Public Class POCODistributors

    <DataMember>
    <DisplayName("Id")>
    Public Property Id As Integer

    <DataMember>
    <DisplayName("NIF/CIF")>
    Public Property CIF As String

    <DisplayName("Nombre")>
    <DataMember>
    Public Property Name As String

    <DisplayName("Dirección")>
    <DataMember>
    Public Property Address As String

    <DisplayName("Ciudad")>
    <DataMember>
    Public Property City As String

    <DisplayName("Mail")>
    <DataMember>
    Public Property Mail As String

    <DisplayName("Teléfono")>
    <DataMember>
    Public Property Phone As String

    <DataMember>
    <DisplayName("Código de Instalador")>
    Public Property InstallationKey As String

    <DisplayName("Usuario")>
    <DataMember>
    Public Property UserName As String

    <DisplayName("Password")>
    <DataMember>
    Public Property Password As String

    <DisplayName("Fax")>
    Public Property Fax As String

    <DisplayName("Código Postal")>
    <DataMember>
    Public Property PostalCode As String

    <DataMember>
    <DisplayName("Anotaciones")>
    Public Property Notes As String

    <DisplayName("Nombre")>
    <DataMember>
    Public Property POCA_Name As String

    <DataMember>
    <DisplayName("Teléfono")>
    Public Property POCA_Phone As String

    <DisplayName("Mail")>
    <DataMember>
    Public Property POCA_Mail As String

    <DisplayName("Nombre")>
    <DataMember>
    Public Property POCT_Name As String

    <DataMember>
    <DisplayName("Teléfono")>
    Public Property POCT_Phone As String

    <DataMember>
    <DisplayName("Mail")>
    Public Property POCT_Mail As String

    ''' <summary>
    ''' Held as one unbroken string. The CCC_* properties slice it by fixed positions: 4 + 4 + 2
    ''' + the rest.
    ''' </summary>
    <DisplayName("CCC")>
    Public Property CCC As String

    <DisplayName("Entidad")>
    Public ReadOnly Property CCC_Entity As String
        Get
            ' A null or empty CCC gives an empty part instead of throwing. Any non-empty CCC
            ' must be at least 10 characters long, or Substring throws in the later parts.
            If String.IsNullOrEmpty(CCC) Then Return String.Empty
            ' Reads the first four characters; for the CCC "12345678901234567890" this gives
            ' "1234".
            Return CCC.Substring(0, 4)
        End Get
    End Property

    <DisplayName("Oficina")>
    Public ReadOnly Property CCC_Office As String
        Get
            If String.IsNullOrEmpty(CCC) Then Return String.Empty
            ' Takes four characters starting at index 4, so CCC needs at least 8 characters here;
            ' the same 20-character CCC gives "5678".
            Return CCC.Substring(4, 4)
        End Get
    End Property

    <DisplayName("D.C.")>
    Public ReadOnly Property CCC_Control As String
        Get
            If String.IsNullOrEmpty(CCC) Then Return String.Empty
            ' Takes the two characters at indexes 8 and 9, so CCC needs at least 10 characters;
            ' the same CCC gives "90".
            Return CCC.Substring(8, 2)
        End Get
    End Property

    <DisplayName("Cuenta")>
    Public ReadOnly Property CCC_Number As String
        Get
            ' A CCC of exactly 10 characters passes the earlier parts and gives an empty account
            ' number here.
            If String.IsNullOrEmpty(CCC) Then Return String.Empty
            ' Everything from position 10 onward. For a 20-character CCC this is the last 10
            ' characters.
            Return CCC.Substring(10)
        End Get
    End Property

    ''' <summary>
    ''' Example: CCC "12345678901234567890" with '-' gives "1234-5678-90-1234567890".
    ''' </summary>
    Public Function CCC_Formated(ByVal separator As Char) As String
        ' Without this check, an empty CCC would join four empty parts and return "---" for
        ' separator '-'; with it, the result is an empty string.
        If String.IsNullOrEmpty(CCC) Then Return String.Empty
        ' Each part is read again from CCC on every call, so the result always reflects the
        ' current CCC value.
        Return CCC_Entity & separator & CCC_Office & separator & CCC_Control & separator & CCC_Number
    End Function

    ''' <summary>
    ''' MetadataType on the outer class links these properties to it by name. Only the attributes
    ''' placed here add validation, so entries with no attributes, like Id, add nothing.
    ''' </summary>
    Public Class POCODistributorsMetaData

        Public Property Id As Integer

        ''' <summary>
        ''' Exactly 9 characters, because the minimum and the maximum are both 9.
        ''' </summary>
        <StringLength(9, MinimumLength:=9, ErrorMessage:="El NIF/CIF debe tener 9 dígitos exactamente")>
        <Required(ErrorMessage:="El NIF/CIF es obligatorio")>
        <Remote("CifExists", "Distributors", "Nombre de usuario no disponible", HttpMethod:="POST", AdditionalFields:="Id")>
        Public Property CIF As String

        ''' <summary>
        ''' Required fails on a null, empty or whitespace-only name.
        ''' </summary>
        <Required(ErrorMessage:="El nombre es obligatorio")>
        Public Property Name As String

        <Required(ErrorMessage:="La dirección es obligatoria")>
        Public Property Address As String

        <Required(ErrorMessage:="La ciudad es obligatoria")>
        Public Property City As String

        ''' <summary>
        ''' Mail is checked for format but is not Required, so a distributor may be saved without
        ''' one.
        ''' </summary>
        <Mail(ErrorMessage:="No es un Email Válido")>
        Public Property Mail As String

        ''' <summary>
        ''' Phone accepts 6 to 10 characters inclusive: a 9-digit number passes, an 11-digit one
        ''' fails.
        ''' </summary>
        <Required(ErrorMessage:="El teléfono es obligatorio")>
        <StringLength(10, MinimumLength:=6, ErrorMessage:="Formato de teléfono incorrecto")>
        Public Property Phone As String

        Public Property InstallationKey As String

        ''' <summary>
        ''' When the value changes, the client posts UserName with Id to UserNameExists on the
        ''' Distributors controller, alongside the same check for CIF.
        ''' </summary>
        <Required(ErrorMessage:="El nombre de usuario es obligatorio")>
        <Remote("UserNameExists", "Distributors", "Nombre de usuario no disponible", HttpMethod:="POST", AdditionalFields:="Id")>
        Public Property UserName As String

        Public Property Password As String

        Public Property Fax As String

        Public Property PostalCode As String

        Public Property Notes As String

        ''' <summary>
        ''' The contact fields have no Required attribute, and only the two contact Mail fields are
        ''' format-checked.
        ''' </summary>
        Public Property POCA_Name As String

        Public Property POCA_Phone As String

        <Mail(ErrorMessage:="No es un Email Válido")>
        Public Property POCA_Mail As String

        Public Property POCT_Name As String

        Public Property POCT_Phone As String

        <Mail(ErrorMessage:="No es un Email Válido")>
        Public Property POCT_Mail As String

        ''' <summary>
        ''' CCC has no length or format rule here, so these annotations don't keep it at the 10 or
        ''' more characters the CCC_* getters need.
        ''' </summary>
        <DisplayName("CCC")>
        Public Property CCC As String

    End Class

End Class
