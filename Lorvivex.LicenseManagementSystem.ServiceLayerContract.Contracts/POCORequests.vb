' Carries one license request across the service boundary. DataContract and DataMember make every
' listed property part of what DataContractSerializer writes and reads. MetadataType links the
' nested metadata class, so DataAnnotations placed there apply to the matching properties here.
' Scalar Id fields hold keys, while License, Computer and Client carry the related objects
' themselves inside the same serialized graph. DisplayName gives the Spanish label that a bound
' grid or form shows instead of the property name.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()>
<MetadataType(GetType(POCORequests.POCORequestsMetaData))>
Partial Public Class POCORequests
    <DataMember()>
    <DisplayName("Id")>
    Public Property Id As Integer

    ''' <summary>
    ''' Nullable, so a request can be sent with no computer key; code reading it must check HasValue
    ''' before using Value.
    ''' </summary>
    <DataMember()>
    <DisplayName("Id Equipo")>
    Public Property IdComputer As Nullable(Of Integer)

    <DataMember()>
    <DisplayName("Id Version")>
    Public Property IdVersion As Integer

    <DataMember()>
    <DisplayName("Id Agente")>
    Public Property IdAgent As Integer

    <DataMember()>
    <DisplayName("Id Rázón de la petición")>
    Public Property IdRequestReason As Integer

    <DataMember()>
    <DisplayName("Id Tipo de Licencia")>
    Public Property IdLicenseType As Integer

    <DataMember()>
    <DisplayName("Fecha de petición")>
    Public Property RequestDate As Date

    <DataMember()>
    <DisplayName("Concedida")>
    Public Property Granted As Boolean

    <DataMember()>
    <DisplayName("Atención Automática")>
    Public Property AutomatedAttend As Boolean

    <DataMember()>
    <DisplayName("Fecha de Atención")>
    Public Property AttendedDate As Nullable(Of Date)

    <DataMember()>
    <DisplayName("Id Atendido por")>
    Public Property IdAttendedBy As Nullable(Of Integer)

    <DataMember()>
    <DisplayName("Id Distribuidor")>
    Public Property IdDistributor As Nullable(Of Integer)

    <DataMember()>
    <DisplayName("Id Modalidad")>
    Public Property IdMode As Integer

    <DataMember()>
    <DisplayName("AuthorizedKey")>
    Public Property AuthorizedKey As String

    <DataMember()>
    <DisplayName("Id Versión Instalada")>
    Public Property IdInstalledVersion As Integer

    ''' <summary>
    ''' No Name is set on any DataMember, so each wire name is the property name; renaming a
    ''' property breaks clients built on the old contract.
    ''' </summary>
    <DataMember>
    <DisplayName("Licencia")>
    Public Property License As POCOLicenses

    <DataMember()>
    <DisplayName("Equipo")>
    Public Property Computer As POCOComputers

    <DataMember()>
    <DisplayName("Cliente")>
    Public Property Client As POCOClients

    ''' <summary>
    ''' Metadata properties pair with this class's properties by name. AuthorizedKey, License,
    ''' Computer and Client have no counterpart here, so an annotation for them needs a matching
    ''' property added first.
    ''' </summary>
    Public Class POCORequestsMetaData
        Public Property Id As Integer
        Public Property IdComputer As Nullable(Of Integer)
        Public Property IdVersion As Integer
        Public Property IdAgent As Integer
        Public Property IdRequestReason As Integer
        Public Property IdLicenseType As Integer
        Public Property RequestDate As Date
        Public Property Granted As Boolean
        Public Property AutomatedAttend As Boolean
        Public Property AttendedDate As Nullable(Of Date)
        Public Property IdAttendedBy As Nullable(Of Integer)
        Public Property IdDistributor As Nullable(Of Integer)
        Public Property IdMode As Integer
        Public Property IdInstalledVersion As Integer
    End Class

End Class
