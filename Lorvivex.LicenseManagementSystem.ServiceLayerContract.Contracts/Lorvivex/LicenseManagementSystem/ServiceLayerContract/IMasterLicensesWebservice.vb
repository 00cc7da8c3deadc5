' Declares the WCF service contract of the licence server: every method marked OperationContract
' is exposed as a service operation, and its arguments and results travel as the DataContract
' classes of the Contracts namespace. MainRequestAgent takes a RequestFromAgentInformation and,
' like MakeRequests, answers with Main.POCOResponseToRequest. The login operations for
' distributors and administrators return the same type they receive, while LoginClient answers
' only with a Boolean.
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts
Imports System.ServiceModel

Namespace Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract
<ServiceContract()>
Public Interface IMasterLicensesWebservice

    ''' <summary>
    ''' Operation names are taken from the method names, so renaming a method here changes the
    ''' contract that deployed clients call.
    ''' </summary>
    <OperationContract()>
    Function GetLicenseFile(ByVal Computers As POCOComputers, ByVal Agents As POCOVersions) As Byte()

    <OperationContract()>
    Function GetDisplayLists() As IEnumerable(Of POCODisplaylistsview)

    <OperationContract()>
    Function RecoveryClientData(ByVal Client As POCOClients, ByVal CurrentUser As POCOUsers) As POCOClients

    <OperationContract()>
    Function GetComputersByClientCIF(ByVal Client As POCOClients) As IEnumerable(Of POCOComputers)

    <OperationContract()>
    Function MakeRequests(ByVal Computer As POCOComputers, ByVal Untrustedclient As POCOUntrustedclients, ByVal RequestList As IEnumerable(Of POCORequests)) As IEnumerable(Of Main.POCOResponseToRequest)

    <OperationContract()>
    Function LoginDistributor(ByVal Distributor As POCODistributors) As POCODistributors

    <OperationContract()>
    Function LoginAdmin(ByVal Administrator As POCOAdminlorvivex) As POCOAdminlorvivex

    <OperationContract()>
    Function Ping(ByVal PingInformation As Ping) As AgentServiceConfiguration

    <OperationContract()>
    Function MainRequestAgent(ByVal RequestData As RequestFromAgentInformation, ByVal UntrustedClient As POCOUntrustedclients) As Main.POCOResponseToRequest


    <OperationContract()>
    Function BackwardcompatibilityProcess(ByVal Computer As POCOComputers, ByVal OldIdUniques As List(Of String), ByVal VersionId As Integer, ByVal ModeId As Integer, ByVal AgentId As Integer, ByVal ExtraData As String) As String


    ''' <summary>
    ''' WCF does not carry these Optional defaults into the service metadata, so clients built from
    ''' that metadata see idProduct and ClientName as ordinary parameters.
    ''' </summary>
    <OperationContract()>
    Function SearchPackagesForPrinting(ByVal Administrator As POCOAdminlorvivex, ByVal Cif As String, Optional ByVal idProduct As Integer = 0, Optional ByVal ClientName As String = "") As Byte()

    ''' <summary>
    ''' sendToClientDate may be Nothing, which the serialized message keeps distinct from any real
    ''' date.
    ''' </summary>
    <OperationContract()>
    Sub SetPackageAsPrinted(ByVal Administrator As POCOAdminlorvivex, ByVal IdPackage As Integer, ByVal sendToClientDate As Nullable(Of Date))

    <OperationContract()>
    Function CheckService() As Boolean

    <OperationContract()>
    Function LoginClient(ByVal pocoUser As POCOClients) As Boolean

    <OperationContract()>
    Function GetLastUpdateAgent() As POCOAgentupdates

    <OperationContract()> _
    Function GetServiceStatus(ByVal user As POCOAdminlorvivex) As List(Of String)
End Interface
End Namespace
