Namespace Main
''' <summary>
''' Identifies the client and computer that the license file belongs to. It is serialized together
''' with the data nodes inside LicenseFile.
''' </summary>
Public Class LicenseFileRootNode

    ''' <summary>
    ''' Each setter stores its value as given, with no validation, so an unset integer stays 0 and
    ''' an unset string stays Nothing.
    ''' </summary>
    Private _IdClient As Integer
    Public Property IdClient As Integer
        Get
            Return _IdClient
        End Get
        Set(value As Integer)
            _IdClient = value
        End Set
    End Property

    Private _ClientName As String
    ''' <summary>
    ''' ClientName accepts any string, including Nothing or an empty string.
    ''' </summary>
    Public Property ClientName As String
        Get
            Return _ClientName
        End Get
        Set(value As String)
            _ClientName = value
        End Set
    End Property

    ''' <summary>
    ''' LicenseFile.CheckIdUnique compares this value with an exact, case-sensitive match.
    ''' </summary>
    Private _UniqueIdComputer As String
    Public Property UniqueIdComputer As String
        Get
            Return _UniqueIdComputer
        End Get
        Set(value As String)
            _UniqueIdComputer = value
        End Set
    End Property

    Private _ComputerName As String
    ''' <summary>
    ''' ComputerName is stored separately from UniqueIdComputer, and nothing in this class ties the
    ''' two together or checks that they agree.
    ''' </summary>
    Public Property ComputerName As String
        Get
            Return _ComputerName
        End Get
        Set(value As String)
            _ComputerName = value
        End Set
    End Property

    Private _IdAlgorithm As Integer
    ''' <summary>
    ''' IdAlgorithm and IdAgentVersion are plain integers with no range check, so negative or
    ''' unknown values pass through unchanged.
    ''' </summary>
    Public Property IdAlgorithm As Integer
        Get
            Return _IdAlgorithm
        End Get
        Set(value As Integer)
            _IdAlgorithm = value
        End Set
    End Property

    Private _IdAgentVersion As Integer
    Public Property IdAgentVersion As Integer
        Get
            Return _IdAgentVersion
        End Get
        Set(value As Integer)
            _IdAgentVersion = value
        End Set
    End Property


    Private _CreationFileDate As Date
    ''' <summary>
    ''' An unset CreationFileDate holds Date.MinValue, and an assigned value keeps its own
    ''' DateTimeKind.
    ''' </summary>
    Public Property CreationFileDate As Date
        Get
            Return _CreationFileDate
        End Get
        Set(value As Date)
            _CreationFileDate = value
        End Set
    End Property

End Class
End Namespace
