' Describes a license package issued to a client, covering its name, comments, the generation,
' expiry and update-limit dates, the algorithm and version-mode keys, and the license count. It
' also tracks printing and dispatch, relative day counts, an activation cap, the owning client and
' its authorized keys. Every property is marked DataMember, so the DataContract serializer carries
' the whole graph, including the nested client and the key list. Validation and date-format rules
' sit on the nested metadata class and reach these properties through MetadataType, matched by
' property name.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Main

''' <summary>
''' The class is both Serializable and a DataContract. The DataContract serializer sends the
''' DataMember properties, while binary serialization writes every private field.
''' </summary>
<DataContract()> _
<Serializable()> _
<MetadataType(GetType(POCOPackage.POCOPackageMetaData))> _
Public Class POCOPackage

#Region " Private variables "

    Private _Id As Integer

    Private _Name As String

    Private _IdClient As Integer

    Private _Comments As String

    ''' <summary>
    ''' Nullable, so a package can have no expiry date at all; Nothing means unset and is distinct
    ''' from any real date.
    ''' </summary>
    Private _CaducityDate As Nullable(Of DateTime)

    ''' <summary>
    ''' Not nullable, so if it is never assigned it holds DateTime.MinValue, and a serialized
    ''' package then carries that value rather than an empty one.
    ''' </summary>
    Private _GenerationDate As DateTime

    Private _UpdateLimitdate As Nullable(Of DateTime)

    ''' <summary>
    ''' Nothing when no algorithm is recorded. Readers must test HasValue before using Value, which
    ''' throws InvalidOperationException on an empty nullable.
    ''' </summary>
    Private _IdAlgorithm As Nullable(Of Integer)

    Private _IdVersionProductmode As Integer

    Private _NumLicenses As Integer

    ''' <summary>
    ''' Printed and PrintDate are separate fields, and nothing here keeps them in step: setting one
    ''' does not touch the other.
    ''' </summary>
    Private _Printed As Boolean

    Private _PrintDate As Nullable(Of DateTime)

    Private _SendToCustomerDate As Nullable(Of DateTime)

    ''' <summary>
    ''' RelativeCadDays and RelativeUpDays are optional day counts kept beside the absolute
    ''' CaducityDate and UpdateLimitdate. No code in this class derives one from the other.
    ''' </summary>
    Private _RelativeCadDays As Nullable(Of Integer)

    Private _RelativeUpDays As Nullable(Of Integer)

    Private _MaxTimesUsed As Integer

    ''' <summary>
    ''' Holds the full client object alongside IdClient. The class never compares the two, so a
    ''' caller that changes one should update the other itself.
    ''' </summary>
    Private _Client As POCOClients

    ''' <summary>
    ''' Stays Nothing until assigned. The getter returns the stored list itself, so keys added
    ''' through it change this package.
    ''' </summary>
    Private _ListOfKeys As List(Of POCOAuthorizedkeys)

#End Region

    <DataMember()> <DisplayName("Id")> _
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    <DataMember()> <DisplayName("Descripción del paquete")> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    <DataMember()> <DisplayName("Id Cliente")> _
    Public Property IdClient() As Integer
        Get
            Return _IdClient
        End Get
        Set(ByVal value As Integer)
            _IdClient = value
        End Set
    End Property

    <DataMember()> <DisplayName("Comentarios")> _
    Public Property Comments() As String
        Get
            Return _Comments
        End Get
        Set(ByVal value As String)
            _Comments = value
        End Set
    End Property

    <DataMember()> <DisplayName("Fecha de Caducidad")> _
    Public Property CaducityDate() As Nullable(Of DateTime)
        Get
            Return _CaducityDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _CaducityDate = value
        End Set
    End Property

    <DataMember()> <DisplayName("Fecha de Generación")> _
    Public Property GenerationDate() As DateTime
        Get
            Return _GenerationDate
        End Get
        Set(ByVal value As DateTime)
            _GenerationDate = value
        End Set
    End Property

    <DataMember()> <DisplayName("Fecha de Actualización")> _
    Public Property UpdateLimitdate() As Nullable(Of DateTime)
        Get
            Return _UpdateLimitdate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _UpdateLimitdate = value
        End Set
    End Property

    <DataMember()> <DisplayName("Id Algoritmo")> _
    Public Property IdAlgorithm() As Nullable(Of Integer)
        Get
            Return _IdAlgorithm
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _IdAlgorithm = value
        End Set
    End Property

    <DataMember()> <DisplayName("Id Version-Productmode")> _
    Public Property IdVersionProductmode() As Integer
        Get
            Return _IdVersionProductmode
        End Get
        Set(ByVal value As Integer)
            _IdVersionProductmode = value
        End Set
    End Property

    <DataMember()> <DisplayName("Número de Licencias")> _
    Public Property NumLicenses() As Integer
        Get
            Return _NumLicenses
        End Get
        Set(ByVal value As Integer)
            _NumLicenses = value
        End Set
    End Property

    <DataMember()> <DisplayName("Impreso")> _
    Public Property Printed() As Boolean
        Get
            Return _Printed
        End Get
        Set(ByVal value As Boolean)
            _Printed = value
        End Set
    End Property

    <DataMember()> <DisplayName("Fecha de impresión")> _
    Public Property PrintDate() As Nullable(Of DateTime)
        Get
            Return _PrintDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _PrintDate = value
        End Set
    End Property

    <DataMember()> <DisplayName("Fecha de envío al cliente")> _
    Public Property SendToCustomerDate() As Nullable(Of DateTime)
        Get
            Return _SendToCustomerDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _SendToCustomerDate = value
        End Set
    End Property

    <DataMember()> <DisplayName("Días de Caducidad relativos")> _
    Public Property RelativeCadDays() As Nullable(Of Integer)
        Get
            Return _RelativeCadDays
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _RelativeCadDays = value
        End Set
    End Property

    <DataMember()> <DisplayName("Días de actualización relativos")> _
    Public Property RelativeUpDays() As Nullable(Of Integer)
        Get
            Return _RelativeUpDays
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _RelativeUpDays = value
        End Set
    End Property

    <DataMember()> <DisplayName("Máximo número de activaciones")> _
    Public Property MaxTimesUsed() As Integer
        Get
            Return _MaxTimesUsed
        End Get
        Set(ByVal value As Integer)
            _MaxTimesUsed = value
        End Set
    End Property

    <DataMember()> <DisplayName("Datos del cliente propietario")> _
    Public Property Client() As POCOClients
        Get
            Return _Client
        End Get
        Set(ByVal value As POCOClients)
            _Client = value
        End Set
    End Property

    <DisplayName("Datos del cliente propietario")> _
    <DataMember()> _
    Public Property ListOfKeys() As List(Of POCOAuthorizedkeys)
        Get
            Return _ListOfKeys
        End Get
        Set(ByVal value As List(Of POCOAuthorizedkeys))
            _ListOfKeys = value
        End Set
    End Property

    ''' <summary>
    ''' Only the attributes here matter; the auto-property values are never read. An attribute on a
    ''' name the outer class lacks goes unused, so any rename must be made in both places.
    ''' </summary>
    Public Class POCOPackageMetaData

        Public Property Id() As Integer

        ''' <summary>
        ''' Required rejects Nothing, an empty string and, by default, a whitespace-only string, and
        ''' it reports the Spanish message.
        ''' </summary>
        <Required(errormessage:="El Nombre es obligatorio")> _
        Public Property Name() As String

        Public Property IdClient() As Integer

        <Required(ErrorMessage:="El Comentario es obligatorio")> _
        Public Property Comments() As String

        ''' <summary>
        ''' The error text tells users to enter the date as day/month/year. The same message is
        ''' reused for UpdateLimitdate, PrintDate and SendToCustomerDate.
        ''' </summary>
        <DateOnly(ErrorMessage:="No es una Fecha Válida (dd/mm/aaaa)")> _
        Public Property CaducityDate() As Nullable(Of DateTime)

        Public Property GenerationDate() As DateTime

        <DateOnly(ErrorMessage:="No es una Fecha Válida (dd/mm/aaaa)")> _
        Public Property UpdateLimitdate() As Nullable(Of DateTime)

        ''' <summary>
        ''' Left without attributes, so any value, including Nothing or a negative count, passes the
        ''' annotations here.
        ''' </summary>
        Public Property RelativeCadDays() As Nullable(Of Integer)

        Public Property RelativeUpDays() As Nullable(Of Integer)

        Public Property IdAlgorithm() As Nullable(Of Integer)

        Public Property IdVersionProductmode() As Integer

        Public Property NumLicenses() As Integer

        Public Property Printed() As Boolean

        ''' <summary>
        ''' DataType.Date marks the value as a calendar date, so display and editor templates that
        ''' honor it show no time part. It adds no validation of its own; the check comes only from
        ''' the attribute above it.
        ''' </summary>
        <DateAttribute(ErrorMessage:="No es una Fecha Válida (dd/mm/aaaa)")> _
        <DataTypeAttribute(DataType.Date)> _
        Public Property PrintDate() As Nullable(Of DateTime)

        <DateAttribute(ErrorMessage:="No es una Fecha Válida (dd/mm/aaaa)")> _
        <DataTypeAttribute(DataType.Date)> _
        Public Property SendToCustomerDate() As Nullable(Of DateTime)

    End Class

End Class
