' Carries one incidence between the service layer and MVC views. Scalar ids, text and dates are
' data members, while the User, IncidenceType, Status and AttendedAdmin objects are not marked and
' so stay outside the data contract. The constructor fills those four with empty instances.
' MetadataTypeAttribute binds the nested metadata class, so any DataAnnotations placed on its
' same-named properties apply here.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Web.Mvc

<MetadataTypeAttribute(GetType(POCOIncidences.POCOIncidencesMetaData))> _
<DataContract()> _
Public Class POCOIncidences
#Region "Constructor"
    ''' <summary>
    ''' DataContractSerializer does not run this constructor when it rebuilds an instance, so the
    ''' four related objects are empty instances only for objects created with New; a deserialized
    ''' copy has them as Nothing.
    ''' </summary>
    Public Sub New()
        Me.User = New POCOUsers
        Me.IncidenceType = New POCOIncidencetypes()
        Me.Status = New POCOIncidencestatus()
        Me.AttendedAdmin = New POCOAdminlorvivex
    End Sub
#End Region

#Region "Properties"
    <DataMember()> _
        <DisplayName("Id")> _
        Public Property Id As Integer

    <DataMember()> _
        <DisplayName("Fecha")> _
        Public Property IncidenceDate As DateTime ' Fecha de registro de la incidencia

    <DataMember()> _
        <DisplayName("Id Tipo Incidencia")> _
        Public Property IdIncidenceType As Integer

    <DataMember()> _
        <DisplayName("Id Status Indidencia")> _
        Public Property IdIncidenceStatus As Integer ' Estatus dentro de la misma

    <DataMember()> _
        <DisplayName("Id Usuario")> _
        Public Property IdUser As Integer? ' Recibe el valor del usuario logeado para identificar sus metodos


    <DataMember()> _
        <DisplayName("Rol")> _
        Public Property Role As String

    <DataMember()> _
        <DisplayName("Id Atendido por")> _
        Public Property IdAttendedby As Integer? ' Representa el id del admin que recibe la incidencia

    <DataMember()> _
        <DisplayName("Incidencia")> _
        Public Property Incidence As String ' Descripcion de la incidencia 

    <DataMember()> _
        <DisplayName("Comentarios del administrador")> _
        Public Property AdminComments As String

    <DataMember()> _
        <DisplayName("Fecha de Cierre")> _
        Public Property CloseDate As Date? 'Guardo la fecha cuando se cierra la incidencia

    <DataMember()> _
        <DisplayName("Gravedad")> _
        Public Property Severity As Integer

    ''' <summary>
    ''' Having no DataMember, this and the three properties below are dropped when the object is
    ''' serialized; only IdUser, IdIncidenceType, IdIncidenceStatus and IdAttendedby carry those
    ''' links across.
    ''' </summary>
    Public Property User As POCOUsers

    Public Property IncidenceType As POCOIncidencetypes

    Public Property Status As POCOIncidencestatus
    Public Property AttendedAdmin As POCOAdminlorvivex

#End Region


    Partial Public Class POCOIncidencesMetaData
        Public Property Id As Integer

        Public Property IncidenceDate As Date

        Public Property IdIncidenceType As Integer

        Public Property IdIncidenceStatus As Integer

        Public Property IdUser As Integer

        Public Property Role As String

        Public Property IdAttendedby As Integer?

        Public Property Incidence As String

        Public Property AdminComments As String

        Public Property CloseDate As Date?

        Public Property Severity As Integer

    End Class


End Class
