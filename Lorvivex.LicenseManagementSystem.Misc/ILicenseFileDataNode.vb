Public Interface ILicenseFileDataNode

    ''' <summary>
    '''  Each new License have a autoincremental numerical identifier
    ''' </summary>
    ''' <remarks>keep in min that this number is unique for the license</remarks>
    Property IdLicense As Integer

    ''' <summary>
    ''' Product-version numerical identifier
    ''' </summary>
    Property IdVersion As Integer

    ''' <summary>
    ''' String representation of the version 
    ''' </summary>
    Property CompleteVersion As String

    ''' <summary>
    ''' Product name
    ''' </summary>
    Property ProgramName As String

#Region "Distributor data"

    ''' <summary>
    ''' Distributor that request the license
    ''' </summary>
    Property IdDistributor As Integer?

    ''' <summary>
    ''' String representation of the Distributor that request the license
    ''' </summary>
    Property DistributorName As String

#End Region

#Region "License Options"

    ''' <summary>
    ''' Only the updates prior to this date can be upgraded
    ''' </summary>
    Property UpdateDateLimit As Date?

    ''' <summary>
    ''' If caducity date get in teh icenseFile, the versions after the caducity date will
    ''' have to be requested to the doveloper
    ''' </summary>
    Property CaducityDate As Date?

#End Region

#Region "CounterKey"

    ''' <summary>
    ''' CounterKey: Numerical identifier given by the developer to the distributor to identify 
    ''' the request
    ''' </summary>
    Property IdRequest As Integer

    ''' <summary>
    ''' Date of the request
    ''' </summary>
    Property RequestDate As Date

    ''' <summary>
    ''' String representation of the counterKey
    ''' </summary>
    Property CounterKey As String

    ''' <summary>
    ''' CounterKeyAlgorithm ID: identify the way that the counterKey is generated.
    ''' No value treets the algorithm as 0
    ''' </summary>
    Property IdCounterKeyAlgorithm As Integer?
#End Region

    ''' <summary>
    ''' Combinated license type. There are several types of licenses that can be combinated
    ''' to facilitate the license managing
    ''' </summary>
    Property IdLicenseType As Integer

    ''' <summary>
    ''' String representation of the combinated license type
    ''' </summary>
    Property LicenseTypeName As String

#Region "Combined License Type properties"

    ''' <summary>
    ''' Product Mode ID
    ''' </summary>
    Property IdProductMode As Integer

    ''' <summary>
    ''' Product mode. Example: Fully tested, test_dev, unregistered
    ''' </summary>
    Property ProductMode As String

#End Region

#Region " Additional Data "
    ''' <summary>
    '''  Some product could need additional data to activate it, like for example machine_Id to be locked,
    ''' features, etc. This data is passed with a string array.
    ''' </summary>
    Property AdditionalData As LicenseFileDataNodeAdditionalData
#End Region

#Region "Shotcuts"

    ''' <summary>
    ''' mayor version of CompleteVersion
    ''' </summary>
    Function MayorVersion() As Integer

    ''' <summary>
    ''' minor version of completeversion
    ''' </summary>
    Function MinorVersion() As Integer

    ''' <summary>
    ''' detail version of complete version
    ''' </summary>
    Function DetailVersion() As Integer
#End Region

End Interface
