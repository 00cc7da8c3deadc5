' Declares the serializable records that the license-management service layer exchanges for
' computers and their information values, commands and scheduled commands, client config values,
' product dependences, license product timing and update suspensions. Each class combines
' DataContract and DataMember markup, which decides what the data contract serializer carries,
' with DisplayName labels for UI captions. A nested metadata class, linked through MetadataType,
' holds the validation attributes. Only members marked DataMember are serialized, so the object
' references between these classes stay in the process that fills them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Main


''' <summary>
''' With DataContract on the class, the serializer includes only members tagged DataMember, and
''' untagged public properties below are skipped instead of being picked up by default.
''' </summary>
<DataContract>
<MetadataType(GetType(POCOComputers.POCOComputersMetaData))> _
Public Class POCOComputers
    ''' <summary>
    ''' Objects created with New start with an empty information list that is not Nothing, so
    ''' callers can Add to it without a null check.
    ''' </summary>
    Public Sub New()
        ComputerInformation = New List(Of POCOComputersinformation)
    End Sub

    ''' <summary>
    ''' Its properties are matched to the outer class by name only, so their declared types need not
    ''' agree with the real ones, and properties without attributes add nothing to validation.
    ''' </summary>
    Class POCOComputersMetaData
        Property Id As Integer
        ''' <summary>
        ''' The real IdClient is Nullable(Of Integer), so this rule fails only when it holds
        ''' Nothing, and a value of 0 still passes.
        ''' </summary>
        <Required(ErrorMessage:="El ID de Cliente es obligatorio")> _
        Property IdClient As Integer
        <Required(ErrorMessage:="El ID de Equipo es obligatorio")> _
        <StringLength(128, MinimumLength:=128, ErrorMessage:="El formato de ID Unico no es correcto")> Property IdUnique As String
        <Required(ErrorMessage:="El Nombre de Equipo es obligatorio")> Property Name As String
        <Required(ErrorMessage:="El Usuario del Equipo es obligatorio")> Property UserName As String
        ''' <summary>
        ''' DataType.Date tells editors and displays to show a date without time, and it does not
        ''' reject values by itself.
        ''' </summary>
        <DataType(System.ComponentModel.DataAnnotations.DataType.Date)> _
        <[Date](ErrorMessage:="No es una Fecha Válida (dd/mm/aaaa)")>
        Property FirstRequest As Nullable(Of DateTime)
        <DataType(System.ComponentModel.DataAnnotations.DataType.Date)> _
        <[Date](ErrorMessage:="No es una Fecha Válida (dd/mm/aaaa)")>
        Property LastContact As Nullable(Of DateTime)
        Property IdInformationProfile As Nullable(Of Integer)
    End Class

    <DataMember()>
    <DisplayName("Id")> _
    Public Property Id As Integer

    <DataMember()>
     <DisplayName("Id de Cliente")> _
    Public Property IdClient As System.Nullable(Of Integer)

    <DataMember()>
    <DisplayName("Id de Equipo")> _
    Public Property IdUnique As String

    <DataMember()>
    <DisplayName("Equipo")> _
    Public Property Name As String

    <DataMember()>
    <DisplayName("Usuario")> _
    Public Property UserName As String

    ''' <summary>
    ''' Without DataMember, the first-request date is not sent, so a deserialized copy holds Nothing
    ''' here.
    ''' </summary>
    <DisplayName("F.Alta")> _
    Public Property FirstRequest As Nullable(Of DateTime)

    <DataMember()>
    <DisplayName("Ult.Contacto")> _
    Public Property LastContact As Nullable(Of DateTime)

    ''' <summary>
    ''' Like FirstRequest, IdInformationProfile and ComputerInformation below are outside the
    ''' contract and exist only in the process that sets them.
    ''' </summary>
    <DisplayName("IdInformationProfile")> _
    Public Property IdInformationProfile As Nullable(Of Integer)

    ''' <summary>
    ''' Not part of the contract, so the list built in the constructor is not carried across the
    ''' service.
    ''' </summary>
    Public Property ComputerInformation As List(Of POCOComputersinformation)

End Class

<DataContract()> _
<MetadataType(GetType(POCOComputersinformation.POCOComputersinformationMetaData))> _
Public Class POCOComputersinformation
    ''' <summary>
    ''' Declares no attributes, so it adds no validation or display rules beyond those on the outer
    ''' class.
    ''' </summary>
    Class POCOComputersinformationMetaData
        Property Id As Integer
        Property IdComputer As Integer
        Property IdInformationType As Integer
        Property Value As String
    End Class

    <DataMember()>
    <DisplayName("Id")> _
    Public Property Id As Integer

    <DisplayName("IdComputer")> _
    <DataMember()>
    Public Property IdComputer As Integer


    <DisplayName("IdInformationType")> _
    <DataMember()>
    Public Property IdInformationType As Integer


    <DisplayName("Value")> _
    <DataMember()>
    Public Property Value As String

End Class



<DataContract()> _
<MetadataType(GetType(POCOCommands.POCOCommandsMetaData))> _
Public Class POCOCommands
    Class POCOCommandsMetaData
        Property Id As Integer
        Property Command As String
        Property Description As String
    End Class

    <DataMember()> _
    <DisplayName("Id")> _
    Public Property Id As Integer

   <DataMember()>
   <DisplayName("Comando")> _
    Public Property Command As String

   <DataMember()>
   <DisplayName("Descripcion")> _
    Public Property Description As String

End Class

''' <summary>
''' CreatedDate is a non-nullable Date, so it always holds a value, while SendedDate can stay
''' Nothing.
''' </summary>
<DataContract()> _
<MetadataType(GetType(POCOCommands_scheduler.POCOCommands_schedulerMetaData))> _
Public Class POCOCommands_scheduler

    Class POCOCommands_schedulerMetaData
        Property Id As Integer
        Property IdCommand As Integer
        Property IdComputer As Integer
        Property CreatedDate As Date
        Property SendedDate As Nullable(Of Date)
    End Class

    <DataMember()>
    <DisplayName("Id")> _
    Public Property Id As Integer

    <DataMember()>
    <DisplayName("Id Commando")> _
    Public Property IdCommand As Integer

    <DataMember()>
    <DisplayName("Id Equipo")> _
    Public Property IdComputer As Integer

    <DataMember()>
    <DisplayName("F. Creación")> _
    Public Property CreatedDate As Date

    <DataMember()>
    <DisplayName("F. Envío")> _
    Public Property SendedDate As Nullable(Of Date)

    ''' <summary>
    ''' Command and Computer are object references without DataMember, so only IdCommand and
    ''' IdComputer are serialized, and a receiver needing the full objects must resolve them again
    ''' from those ids.
    ''' </summary>
    Public Property Command As POCOCommands
    Public Property Computer As POCOComputers

End Class

<MetadataType(GetType(POCOClientdatavalues.POCOClientdatavaluesMetaData))> _
<DataContract()> _
Public Class POCOClientdatavalues
    Class POCOClientdatavaluesMetaData
        Property Id As Integer
        Property IdLicenseClientConfig As Integer
        Property IdConfigDataTag As Integer
        Property Value As String
    End Class

    <DataMember()>
    <DisplayName("Id")> _
    Public Property Id As Integer

    <DataMember()>
    <DisplayName("IdLicenseClientConfig")> _
    Public Property IdLicenseClientConfig As Integer

    <DisplayName("IConfigDataTag")> _
    <DataMember()>
    Public Property IdConfigDataTag As Integer

    <DataMember()>
    <DisplayName("Value")> _
    Public Property Value As String

    ''' <summary>
    ''' The ConfigDataTag reference is not serialized, and only IdConfigDataTag crosses the
    ''' contract.
    ''' </summary>
    Public Property ConfigDataTag As POCOConfigdatatags

End Class

''' <summary>
''' Both ids are nullable and the metadata has no Required rule, so a row may lack either side.
''' </summary>
<DataContract()> _
<MetadataType(GetType(POCODependences.POCODependencesMetaData))> _
Public Class POCODependences

    Class POCODependencesMetaData
        Property Id As Integer
        Property IdProduct As Nullable(Of Integer)
        Property IdDependence As Nullable(Of Integer)
        Property Comments As String
    End Class

    <DataMember()>
    <DisplayName("Id")> _
    Public Property Id As Integer

    <DisplayName("IdProduct")> _
    <DataMember()>
    Public Property IdProduct As Nullable(Of Integer)


    <DataMember()>
    <DisplayName("IdDependence")> _
    Public Property IdDependence As Nullable(Of Integer)

    <DisplayName("Comments")> _
    <DataMember()>
    Public Property Comments As String


End Class

''' <summary>
''' UpdateDays and CaducityDays are plain integer day counts, and nothing here bounds them, so zero
''' or negative values pass.
''' </summary>
<DataContract()> _
<MetadataType(GetType(POCODeterminantlicenseproduct.POCODeterminantlicenseproductMetaData))> _
Public Class POCODeterminantlicenseproduct
    Class POCODeterminantlicenseproductMetaData
        Property Id As Integer
        Property IdDeterminantProduct As Integer
        Property UpdateDays As Integer
        Property CaducityDays As Integer
    End Class

    <DisplayName("Id")> _
    <DataMember()>
    Public Property Id As Integer

    <DisplayName("IdDeterminantProduct")> _
    <DataMember()>
    Public Property IdDeterminantProduct As Integer

    <DisplayName("Días de Actualización")> _
    <DataMember()>
    Public Property UpdateDays As Integer

    <DisplayName("Dias de caducidad")> _
    <DataMember()>
    Public Property CaducityDays As Integer

    ''' <summary>
    ''' Without DataMember, IdRelatedProduct is not serialized and arrives as 0 on the receiving
    ''' side.
    ''' </summary>
    <DisplayName("Producto Relacionado")> _
    Public Property IdRelatedProduct As Integer
End Class

''' <summary>
''' DateSince is a non-nullable Date, while DateUntil and IdReactivatedBy are nullable, so a record
''' can have no end date and no reactivating user.
''' </summary>
<DataContract()> _
<MetadataType(GetType(POCODisableupdates.POCODisableupdatesMetaData))> _
Public Class POCODisableupdates
    Class POCODisableupdatesMetaData
        Property Id As Integer
        Property IdLicense As Integer
        Property Reason As String
        Property IdDisableBy As Integer
        Property DateSince As Date
        Property DateUntil As Nullable(Of Date)
        Property IdReactivatedBy As Nullable(Of Integer)
    End Class

    <DisplayName("Id")> _
    <DataMember()>
    Public Property Id As Integer

    <DataMember()>
    <DisplayName("IdLicense")> _
    Public Property IdLicense As Integer

    <DataMember()>
    <DisplayName("Reason")> _
    Public Property Reason As String

    <DataMember()>
    <DisplayName("IdDisableBy")> _
     Public Property IdDisableBy As Integer

    <DataMember()>
    <DisplayName("DateSince")> _
    Public Property DateSince As Date

    <DisplayName("DateUntil")> _
    <DataMember()>
    Public Property DateUntil As Nullable(Of Date)

    <DataMember()>
    <DisplayName("IdReactivatedBy")> _
     Public Property IdReactivatedBy As Nullable(Of Integer)
End Class
