' Describes one agent update for the service contract: an update code, a launch date, a URL,
' release text split into enhancements, known issues and notes, the version id it belongs to, and
' a list of extra strings. All nine properties carry DataMember, so every one is serialized, and
' each is a plain wrapper over its backing field. MetadataType links the nested metadata class,
' but that class declares no attributes, so no DataAnnotations rule applies to any value.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

<DataContract()>
<MetadataType(GetType(POCOAgentupdates.POCOAgentupdatesMetaData))>
Public Class POCOAgentupdates

#Region "Propiedades"


    Private _Id As Integer
    <DisplayName("Id")>
    <DataMember()>
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property

    
    Private _UpdateCode As Integer
    <DataMember()>
    <DisplayName("Código de Actualización")>
    Public Property UpdateCode() As Integer
        Get
            Return Me._UpdateCode
        End Get
        Set(ByVal Value As Integer)
            Me._UpdateCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Date is a value type, so an unset LaunchDate holds Date.MinValue rather than Nothing, and a
    ''' missing date shows up as that value.
    ''' </summary>
    Private _LaunchDate As Date
    <DisplayName("Fecha de Lanzamiento")>
    <DataMember()>
    Public Property LaunchDate() As Date
        Get
            Return Me._LaunchDate
        End Get
        Set(ByVal Value As Date)
            Me._LaunchDate = Value
        End Set
    End Property

    
    Private _Url As String
    <DisplayName("Url")>
    <DataMember()>
    Public Property Url() As String
        Get
            Return Me._Url
        End Get
        Set(ByVal Value As String)
            Me._Url = Value
        End Set
    End Property

    
    Private _Enhancements As String
    <DisplayName("Mejoras")>
    <DataMember()>
    Public Property Enhancements() As String
        Get
            Return Me._Enhancements
        End Get
        Set(ByVal Value As String)
            Me._Enhancements = Value
        End Set
    End Property

    
    Private _KnownIssues As String
    <DisplayName("Errores Conocidos")>
    <DataMember()>
    Public Property KnownIssues() As String
        Get
            Return Me._KnownIssues
        End Get
        Set(ByVal Value As String)
            Me._KnownIssues = Value
        End Set
    End Property

    
    Private _Notes As String
    <DisplayName("Notas")>
    <DataMember()>
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal Value As String)
            Me._Notes = Value
        End Set
    End Property

    
    Private _IdVersion As Integer
    <DataMember()>
    <DisplayName("Id Version")>
    Public Property IdVersion() As Integer
        Get
            Return Me._IdVersion
        End Get
        Set(ByVal Value As Integer)
            Me._IdVersion = Value
        End Set
    End Property

    
    ''' <summary>
    ''' The list has no initializer, so AdditionalData is Nothing until a caller or the serializer
    ''' assigns one, and code that adds items should check for Nothing first. The setter stores the
    ''' caller's list reference, so later changes made through that reference also show up here.
    ''' </summary>
    Private _AdditionalData As List(Of String)
    <DataMember()>
    <DisplayName("Id Version")>
    Public Property AdditionalData() As List(Of String)
        Get
            Return Me._AdditionalData
        End Get
        Set(ByVal Value As List(Of String))
            Me._AdditionalData = Value
        End Set
    End Property

#End Region

    Public Class POCOAgentupdatesMetaData
        Public Property Id As Integer
        Public Property UpdateCode As Integer
        Public Property LaunchDate As Date
        Public Property Url As String
        Public Property Enhancements As String
        Public Property KnownIssues As String
        Public Property Notes As String
        Public Property IdVersion As Integer
    End Class
End Class
