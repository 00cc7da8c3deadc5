' Describes an information profile: a name and description, a lapse in days, waiting and limit
' intervals in minutes, and retry settings, plus the list of type links it uses.
' MetadataTypeAttribute brings in InformationprofileMetaData, which marks every editable field as
' Required for DataAnnotations validation. Lapse and InformationProfileConfigs have no DataMember,
' so they take part in MVC validation and binding but are not sent across the service contract.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Lorvivex.LicenseManagementSystem.MiscellaneousFunctions


<DataContract()> _
<MetadataTypeAttribute(GetType(POCOInformationprofile.InformationprofileMetaData))> _
Public Class POCOInformationprofile
#Region "Constructor"
    ''' <summary>
    ''' The list starts empty so callers can add configs at once; a deserialized instance skips this
    ''' constructor and, since the list is not a data member, arrives with it as Nothing.
    ''' </summary>
    Public Sub New()
        Me.InformationProfileConfigs = New List(Of POCOInformationProfileConfig)
    End Sub
#End Region
#Region "Properties"
    <DataMember()> _
        <DisplayName("Id")> _
        Public Property Id As Integer

    <DataMember()> _
        <DisplayName("Nombre")> _
        Public Property Name As String

    <DataMember()> _
    <DisplayName("Descripción")> _
    Public Property Description As String

    ''' <summary>
    ''' With no DataMember, a value set here is lost when the object is serialized and comes back as
    ''' 0.
    ''' </summary>
    <DisplayName("Lapso (En Días)")> _
    Public Property Lapse As Integer

    <DataMember()> _
    <DisplayName("Minutos de espera")> _
    Public Property StartInterval As Integer

    <DataMember()> _
    <DisplayName("Minutos de límite")> _
    Public Property EndInterval As Integer

    <DataMember()> _
    <DisplayName("Num. De Reintentos")> _
    Public Property Retries As Integer

    <DataMember()> _
    <DisplayName("Minutos entre reintentos")> _
    Public Property RetryTime As Integer

    Public Property InformationProfileConfigs As List(Of POCOInformationProfileConfig)

#End Region
#Region "Metadata"
    Partial Public Class InformationprofileMetaData
        ''' <summary>
        ''' Id has no attribute, so a new profile with Id 0 passes validation.
        ''' </summary>
        Public Property Id As Integer

        <Required(ErrorMessage:="El Nombre es obligatorio")> _
        Public Property Name As String

        <Required(ErrorMessage:="Una descripción es obligatoria")> _
        Public Property Description As String

        <Required(ErrorMessage:="Una lapso es obligatorio")> _
        Public Property Lapse As Integer

        <Required(ErrorMessage:="El intervalo es obligatorio")> _
        Public Property StartInterval As Integer

        <Required(ErrorMessage:="Una lapso es obligatorio")> _
        Public Property EndInterval As Integer

        <Required(ErrorMessage:="El num. de reintentos es obligatorio")> _
        Public Property Retries As Integer

        <Required(ErrorMessage:="El tiempo entre reintentos es obligatorio")> _
        Public Property RetryTime As Integer

    End Class
#End Region
End Class
