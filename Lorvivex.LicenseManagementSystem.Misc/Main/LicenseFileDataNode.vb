' Describes one licensed product entry of a license file: numeric ids and matching display names,
' a dotted version string, expiry and update-limit dates, a counter key and free-form additional
' data. Nearly every member only stores values and never checks them. The constructor gives each
' node an empty AdditionalData collection. The three version functions parse CompleteVersion again
' on every call. LicenseFile's queries filter nodes on ProgramName, CaducityDate, UpdateDateLimit,
' IdProductMode and MayorVersion.
Imports System
Imports System.Xml.Serialization

Namespace Main
Public Class LicenseFileDataNode
    Implements ILicenseFileDataNode


    Public Sub New()
        ' A newly built node therefore never has a Nothing AdditionalData, although assigning the
        ' property later can still set it to Nothing.
        Me._AdditionalData = New Misc.LicenseFileDataNodeAdditionalData()
    End Sub

    Private _IdLicense As Integer
    Public Property IdLicense As Integer Implements ILicenseFileDataNode.IdLicense
        Get
            Return _IdLicense
        End Get
        Set(value As Integer)
            _IdLicense = value
        End Set
    End Property

    Private _IdVersion As Integer
    Public Property IdVersion As Integer Implements ILicenseFileDataNode.IdVersion
        Get
            Return _IdVersion
        End Get
        Set(value As Integer)
            _IdVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Read as dotted parts, as in "3.1.7"; MayorVersion, MinorVersion and DetailVersion split it
    ''' on "." and take parts 0, 1 and 2.
    ''' </summary>
    Private _CompleteVersion As String
    Public Property CompleteVersion As String Implements ILicenseFileDataNode.CompleteVersion
        Get
            Return _CompleteVersion
        End Get
        Set(value As String)
            _CompleteVersion = value
        End Set
    End Property

    ''' <summary>
    ''' LicenseFile compares this with the requested product after upper-casing and trimming both
    ''' values, so "App " matches "app"; a Nothing value makes those queries throw.
    ''' </summary>
    Private _ProgramName As String
    Public Property ProgramName As String Implements ILicenseFileDataNode.ProgramName
        Get
            Return _ProgramName
        End Get
        Set(value As String)
            _ProgramName = value
        End Set
    End Property

    Private _IdDistributor As Integer?
    Public Property IdDistributor As Integer? Implements ILicenseFileDataNode.IdDistributor
        Get
            Return _IdDistributor
        End Get
        Set(value As Integer?)
            _IdDistributor = value
        End Set
    End Property

    Private _DistributorName As String
    Public Property DistributorName As String Implements ILicenseFileDataNode.DistributorName
        Get
            Return _DistributorName
        End Get
        Set(value As String)
            _DistributorName = value
        End Set
    End Property

    ''' <summary>
    ''' ChekForUpdateVersion requires this to be later than today; a Nothing value never makes that
    ''' comparison True.
    ''' </summary>
    Private _UpdateDateLimit As Date?
    Public Property UpdateDateLimit As Date? Implements ILicenseFileDataNode.UpdateDateLimit
        Get
            Return _UpdateDateLimit
        End Get
        Set(value As Date?)
            _UpdateDateLimit = value
        End Set
    End Property

    ''' <summary>
    ''' LicenseFile treats the node as current while this is today or later, so a license whose date
    ''' is today still passes.
    ''' </summary>
    Private _CaducityDate As Date?
    Public Property CaducityDate As Date? Implements ILicenseFileDataNode.CaducityDate
        Get
            Return _CaducityDate
        End Get
        Set(value As Date?)
            _CaducityDate = value
        End Set
    End Property

    Private _IdRequest As Integer
    Public Property IdRequest As Integer Implements ILicenseFileDataNode.IdRequest
        Get
            Return _IdRequest
        End Get
        Set(value As Integer)
            _IdRequest = value
        End Set
    End Property

    Private _RequestDate As Date
    Public Property RequestDate As Date Implements ILicenseFileDataNode.RequestDate
        Get
            Return _RequestDate
        End Get
        Set(value As Date)
            _RequestDate = value
        End Set
    End Property

    Private _CounterKey As String
    Public Property CounterKey As String Implements ILicenseFileDataNode.CounterKey
        Get
            Return _CounterKey
        End Get
        Set(value As String)
            _CounterKey = value
        End Set
    End Property

    Private _IdCounterKeyAlgorithm As Integer?
    Public Property IdCounterKeyAlgorithm As Integer? Implements ILicenseFileDataNode.IdCounterKeyAlgorithm
        Get
            Return _IdCounterKeyAlgorithm
        End Get
        Set(value As Integer?)
            _IdCounterKeyAlgorithm = value
        End Set
    End Property

    Private _IdLicenseType As Integer
    Public Property IdLicenseType As Integer Implements ILicenseFileDataNode.IdLicenseType
        Get
            Return _IdLicenseType
        End Get
        Set(value As Integer)
            _IdLicenseType = value
        End Set
    End Property

    ''' <summary>
    ''' Copied into LicenseCheckExecuteVersionInfo.LicenseType when this node matches an execute
    ''' check.
    ''' </summary>
    Private _LicenseTypeName As String
    Public Property LicenseTypeName As String Implements ILicenseFileDataNode.LicenseTypeName
        Get
            Return _LicenseTypeName
        End Get
        Set(value As String)
            _LicenseTypeName = value
        End Set
    End Property

    ''' <summary>
    ''' Compared exactly with the IdMode argument of both LicenseFile checks; the ProductMode text
    ''' below is what gets copied into the execute-check result.
    ''' </summary>
    Private _IdProductMode As Integer
    Public Property IdProductMode As Integer Implements ILicenseFileDataNode.IdProductMode
        Get
            Return _IdProductMode
        End Get
        Set(value As Integer)
            _IdProductMode = value
        End Set
    End Property

    Private _ProductMode As String
    Public Property ProductMode As String Implements ILicenseFileDataNode.ProductMode
        Get
            Return _ProductMode
        End Get
        Set(value As String)
            _ProductMode = value
        End Set
    End Property

    Private _AdditionalData As Misc.LicenseFileDataNodeAdditionalData
    Public Property AdditionalData As Misc.LicenseFileDataNodeAdditionalData Implements ILicenseFileDataNode.AdditionalData
        Get
            Return _AdditionalData
        End Get
        Set(value As Misc.LicenseFileDataNodeAdditionalData)
            _AdditionalData = value
        End Set
    End Property

    Public Function MayorVersion() As Integer Implements ILicenseFileDataNode.MayorVersion
        ' The first part is converted implicitly from string to Integer, so "3.1.7" gives 3; a
        ' non-numeric part throws InvalidCastException and a Nothing CompleteVersion throws
        ' NullReferenceException, either of which stops LicenseFile's queries.
        Return CompleteVersion.Split(".")(0)
    End Function

    Public Function DetailVersion() As Integer Implements ILicenseFileDataNode.DetailVersion
        ' The third part, so "3.1.7" gives 7; a version with only two parts, such as "3.1", throws
        ' IndexOutOfRangeException.
        Return CompleteVersion.Split(".")(2)
    End Function

    Public Function MinorVersion() As Integer Implements ILicenseFileDataNode.MinorVersion
        ' The second part, so "3.1.7" gives 1; a version with a single part, such as "3", throws
        ' IndexOutOfRangeException.
        Return CompleteVersion.Split(".")(1)
    End Function

End Class
End Namespace
