' Holds one client's license settings for a given product and license type: how many days updates
' are allowed and how many until expiry. The nested metadata class limits both day counts through
' Range and Required. ClientDataValues has no DataMember and so is not part of the serialized
' contract.
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions.Validations
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions

<MetadataTypeAttribute(GetType(POCOLicenseclientconfigs.POCOLicenseclientconfigsMetaData))> _
<DataContract()> _
Public Class POCOLicenseclientconfigs

    <DataMember()> _
        <DisplayName("Id")> _
        Public Property Id As Integer

    <DataMember()> _
        <DisplayName("Producto")> _
        Public Property IdProduct As Integer

    <DataMember()> _
    <DisplayName("Tipo de Licencia")> _
    Public Property IdLicenseType As Integer

    <DataMember()> _
        <DisplayName("Id Cliente")> _
        Public Property IdClient As Integer

    <DataMember()> _
        <DisplayName("Días de Actualización")> _
        Public Property UpdateDays As Integer

    <DataMember()> _
    <DisplayName("Días de Caducidad")> _
    Public Property CaducityDays As Integer

    ''' <summary>
    ''' No constructor creates this list, so it is Nothing until a caller assigns one.
    ''' </summary>
    Public Property ClientDataValues As List(Of POCOClientdatavalues)

    Public Class POCOLicenseclientconfigsMetaData
        Public Property Id As Integer

        Public Property IdProduct As Integer

        Public Property IdLicenseType As Integer

        Public Property IdClient As Integer

        ''' <summary>
        ''' Range is inclusive on both ends: 0 and 99999 pass, while -1 or 100000 fail with the
        ''' shown message.
        ''' </summary>
        <Range(0, 99999, ErrorMessage:="El valor introducido no es válido")> _
        <Required()> _
        Public Property UpdateDays As Integer

        ''' <summary>
        ''' Same bounds as UpdateDays; the two values are checked separately, so nothing requires
        ''' one to be smaller than the other.
        ''' </summary>
        <Range(0, 99999, ErrorMessage:="El valor introducido no es válido")> _
        <Required()> _
        Public Property CaducityDays As Integer
    End Class
End Class
