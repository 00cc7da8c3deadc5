Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

''' <summary>
''' DataContract opts in, so only members marked DataMember go over WCF. With no Name or Order set,
''' each member uses its property name and is sent in alphabetical order. Renaming a property
''' therefore changes the contract every client relies on.
''' </summary>
<DataContract()>
<MetadataType(GetType(POCOActivelicensesview.POCOActivelicensesviewMetaData))>
Public Class POCOActivelicensesview
#Region "Propiedades"

    
    ''' <summary>
    ''' Backing field with no DataMember of its own, so the serializer never writes it directly and
    ''' reaches it only through the Id property.
    ''' </summary>
    Private _Id As Integer
    ''' <summary>
    ''' DisplayName only sets the label shown in MVC views. It has no effect on the serialized
    ''' element name.
    ''' </summary>
    <DisplayName("Id")>
    <DataMember()>
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            ' Stores the value without any check, so 0 or negative ids are accepted. Every setter
            ' in this class is the same plain assignment, and deserialization fills the object
            ' through these setters.
            Me._Id = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Date is a value type, so an unset or omitted value arrives as Date.MinValue rather than as
    ''' absent.
    ''' </summary>
    Private _CaducityDate As Date
    ''' <summary>
    ''' DataContractSerializer writes a Date together with its Kind. A Local value therefore carries
    ''' the sender's UTC offset, and the receiver gets the same instant, not the same clock time.
    ''' </summary>
    <DataMember()>
    <DisplayName("F.Caducidad")>
    Public Property CaducityDate() As Date
        Get
            Return Me._CaducityDate
        End Get
        Set(ByVal Value As Date)
            Me._CaducityDate = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Held independently of CaducityDate and RequestDate. Nothing here checks how these dates are
    ''' ordered, so any rule between them must be enforced by whoever sets them.
    ''' </summary>
    Private _UpdateLimitDate As Date
    <DisplayName("F.Actualización")>
    <DataMember()>
    Public Property UpdateLimitDate() As Date
        Get
            Return Me._UpdateLimitDate
        End Get
        Set(ByVal Value As Date)
            Me._UpdateLimitDate = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Any string is accepted, including Nothing. EmitDefaultValue is left at its default of True,
    ''' so a Nothing value is still written as an element marked nil rather than dropped.
    ''' </summary>
    Private _CounterKey As String
    <DataMember()>
    <DisplayName("Contraclave")>
    Public Property CounterKey() As String
        Get
            Return Me._CounterKey
        End Get
        Set(ByVal Value As String)
            Me._CounterKey = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Nullable lets a missing algorithm travel as nil instead of 0. Readers must test HasValue
    ''' first, because Value throws when it is empty.
    ''' </summary>
    Private _IdCounterKeyAlgorithm As System.Nullable(Of Integer)
    <DisplayName("Id Algoritmo de Contraclave")>
    <DataMember()>
    Public Property IdCounterKeyAlgorithm() As System.Nullable(Of Integer)
        Get
            Return Me._IdCounterKeyAlgorithm
        End Get
        Set(ByVal Value As System.Nullable(Of Integer))
            Me._IdCounterKeyAlgorithm = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Integer ids become 0 when unset or omitted, so the receiver cannot tell 0 apart from a
    ''' missing id.
    ''' </summary>
    Private _IdRequest As Integer
    <DisplayName("Id Petición")>
    <DataMember()>
    Public Property IdRequest() As Integer
        Get
            Return Me._IdRequest
        End Get
        Set(ByVal Value As Integer)
            Me._IdRequest = Value
        End Set
    End Property

    
    ''' <summary>
    ''' No text member for the computer sits beside this id, so a receiver that needs the computer's
    ''' details must look them up by this number.
    ''' </summary>
    Private _IdComputer As Integer
    <DisplayName("Id Ordenador")>
    <DataMember()>
    Public Property IdComputer() As Integer
        Get
            Return Me._IdComputer
        End Get
        Set(ByVal Value As Integer)
            Me._IdComputer = Value
        End Set
    End Property

    
    Private _IdVersion As Integer
    <DataMember()>
    <DisplayName("Id Versión")>
    Public Property IdVersion() As Integer
        Get
            Return Me._IdVersion
        End Get
        Set(ByVal Value As Integer)
            Me._IdVersion = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Read together with RequestReason further down. That text is set on its own, so code building
    ''' this object must fill both from the same record for them to agree.
    ''' </summary>
    Private _IdRequestReason As Integer
    <DisplayName("Id Razón")>
    <DataMember()>
    Public Property IdRequestReason() As Integer
        Get
            Return Me._IdRequestReason
        End Get
        Set(ByVal Value As Integer)
            Me._IdRequestReason = Value
        End Set
    End Property

    
    Private _RequestDate As Date
    <DataMember()>
    <DisplayName("F.Petición")>
    Public Property RequestDate() As Date
        Get
            Return Me._RequestDate
        End Get
        Set(ByVal Value As Date)
            Me._RequestDate = Value
        End Set
    End Property

    
    ''' <summary>
    ''' An omitted Boolean deserializes as False.
    ''' </summary>
    Private _AutomatedAttend As Boolean
    <DisplayName("Atención Automática")>
    <DataMember()>
    Public Property AutomatedAttend() As Boolean
        Get
            Return Me._AutomatedAttend
        End Get
        Set(ByVal Value As Boolean)
            Me._AutomatedAttend = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Nothing stays Nothing across the wire, and reading Value on it throws
    ''' InvalidOperationException.
    ''' </summary>
    Private _AttendedDate As System.Nullable(Of Date)
    <DataMember()>
    <DisplayName("Fecha de Atención")>
    Public Property AttendedDate() As System.Nullable(Of Date)
        Get
            Return Me._AttendedDate
        End Get
        Set(ByVal Value As System.Nullable(Of Date))
            Me._AttendedDate = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Nullable, unlike IdRequest or IdComputer, so an absent attendant is sent as nil instead of
    ''' 0. It is set apart from AttendedDate, and nothing in the class requires the two to be both
    ''' set or both empty.
    ''' </summary>
    Private _IdAttendedBy As System.Nullable(Of Integer)
    <DataMember()>
    <DisplayName("Id Atendido Por")>
    Public Property IdAttendedBy() As System.Nullable(Of Integer)
        Get
            Return Me._IdAttendedBy
        End Get
        Set(ByVal Value As System.Nullable(Of Integer))
            Me._IdAttendedBy = Value
        End Set
    End Property

    
    ''' <summary>
    ''' IdDistributor may be Nothing while DistributorName holds text, or the other way round. The
    ''' class stores each value as given and never derives one from the other.
    ''' </summary>
    Private _IdDistributor As System.Nullable(Of Integer)
    <DataMember()>
    <DisplayName("Id Distribuidor")>
    Public Property IdDistributor() As System.Nullable(Of Integer)
        Get
            Return Me._IdDistributor
        End Get
        Set(ByVal Value As System.Nullable(Of Integer))
            Me._IdDistributor = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Non-nullable, so an object built without a license type still reports 0 here. The
    ''' LicenseType text below is filled separately.
    ''' </summary>
    Private _IdLicenseType As Integer
    <DataMember()>
    <DisplayName("Id Tipo Licencia")>
    Public Property IdLicenseType() As Integer
        Get
            Return Me._IdLicenseType
        End Get
        Set(ByVal Value As Integer)
            Me._IdLicenseType = Value
        End Set
    End Property

    
    Private _DistributorName As String
    <DisplayName("Distribuidor")>
    <DataMember()>
    Public Property DistributorName() As String
        Get
            Return Me._DistributorName
        End Get
        Set(ByVal Value As String)
            Me._DistributorName = Value
        End Set
    End Property

    
    Private _LicenseType As String
    <DataMember()>
    <DisplayName("Tipo Licencia")>
    Public Property LicenseType() As String
        Get
            Return Me._LicenseType
        End Get
        Set(ByVal Value As String)
            Me._LicenseType = Value
        End Set
    End Property

    
    Private _ProductName As String
    <DisplayName("Producto")>
    <DataMember()>
    Public Property ProductName() As String
        Get
            Return Me._ProductName
        End Get
        Set(ByVal Value As String)
            Me._ProductName = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Free text kept apart from IdVersion. Ordering versions by this string compares character by
    ''' character, so "1.10" sorts before "1.9" because '1' precedes '9'.
    ''' </summary>
    Private _CompleteVersion As String
    <DisplayName("Versión")>
    <DataMember()>
    Public Property CompleteVersion() As String
        Get
            Return Me._CompleteVersion
        End Get
        Set(ByVal Value As String)
            Me._CompleteVersion = Value
        End Set
    End Property

    
    Private _RequestReason As String
    <DisplayName("Razón")>
    <DataMember()>
    Public Property RequestReason() As String
        Get
            Return Me._RequestReason
        End Get
        Set(ByVal Value As String)
            Me._RequestReason = Value
        End Set
    End Property

    
    ''' <summary>
    ''' Nullable like IdDistributor, so a missing mode arrives as nil. ProductMode holds the
    ''' matching text, and this class does not keep the two in step.
    ''' </summary>
    Private _IdProductMode As System.Nullable(Of Integer)
    <DisplayName("Id Modalidad")>
    <DataMember()>
    Public Property IdProductMode() As System.Nullable(Of Integer)
        Get
            Return Me._IdProductMode
        End Get
        Set(ByVal Value As System.Nullable(Of Integer))
            Me._IdProductMode = Value
        End Set
    End Property

    
    Private _ProductMode As String
    <DisplayName("Modalidad")>
    <DataMember()>
    Public Property ProductMode() As String
        Get
            Return Me._ProductMode
        End Get
        Set(ByVal Value As String)
            Me._ProductMode = Value
        End Set
    End Property

    
    ''' <summary>
    ''' IdInstalledVersion and IdVersion are separate Integers. If only one of them was filled, the
    ''' other arrives as 0, so comparing them shows a mismatch even when nothing differs.
    ''' </summary>
    Private _IdInstalledVersion As Integer
    <DisplayName("Id Versión Instalada")>
    <DataMember()>
    Public Property IdInstalledVersion() As Integer
        Get
            Return Me._IdInstalledVersion
        End Get
        Set(ByVal Value As Integer)
            Me._IdInstalledVersion = Value
        End Set
    End Property

    
    ''' <summary>
    ''' The element name is InstaledVersion, spelled exactly as this property, and clients must use
    ''' that same spelling.
    ''' </summary>
    Private _InstaledVersion As String
    <DataMember()>
    <DisplayName("Version instalada")>
    Public Property InstaledVersion() As String
        Get
            Return Me._InstaledVersion
        End Get
        Set(ByVal Value As String)
            Me._InstaledVersion = Value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Buddy class for MetadataType. Its property types are not compared with the outer class; only
    ''' the names are matched.
    ''' </summary>
    Public Class POCOActivelicensesviewMetaData
        ''' <summary>
        ''' MVC applies attributes placed on these buddy properties, such as Required or
        ''' DisplayName, to the outer property with the same name. None are set here, so the
        ''' MetadataType link currently adds nothing beyond the DisplayName attributes on the outer
        ''' class.
        ''' </summary>
        Public Property Id As Integer
        Public Property CaducityDate As Date
        Public Property UpdateLimitDate As Date
        Public Property CounterKey As String
        Public Property IdCounterKeyAlgorithm As System.Nullable(Of Integer)
        Public Property IdRequest As Integer
        Public Property IdComputer As Integer
        Public Property IdVersion As Integer
        Public Property IdRequestReason As Integer
        Public Property RequestDate As Date
        Public Property AutomatedAttend As Boolean
        Public Property AttendedDate As System.Nullable(Of Date)
        Public Property IdAttendedBy As System.Nullable(Of Integer)
        Public Property IdDistributor As System.Nullable(Of Integer)
        Public Property IdLicenseType As Integer
        Public Property DistributorName As String
        Public Property LicenseType As String
        Public Property ProductName As String
        Public Property CompleteVersion As String
        Public Property RequestReason As String
        Public Property IdProductMode As System.Nullable(Of Integer)
        Public Property ProductMode As String
        Public Property IdInstalledVersion As Integer
        ''' <summary>
        ''' Must keep the InstaledVersion spelling. A buddy property with no outer property of the
        ''' same name makes the metadata type descriptor throw when MVC reads the model's metadata.
        ''' </summary>
        Public Property InstaledVersion As String
    End Class
End Class
