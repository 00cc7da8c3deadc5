' STAND-IN for the licence web service (the server side of IMasterLicensesWebservice), which is not part of this
' project. A plain WCF host on 127.0.0.1 that answers the operations the clients call, from its data file:
' Ping (the configuration kept for that computer), GetLastUpdateAgent (the newest agent update); as a licence
' server it always refuses (MainRequestAgent) and gives no licence file (GetLicenseFile).
Imports System.Configuration
Imports System.IO
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Main

''' <summary>
''' The data file: a configuration per computer (an empty IdUnique serves any computer) and the newest agent update.
''' </summary>
Public Class LicenseServerData
    Public Property Computers As New List(Of ComputerEntry)
    Public Property LastUpdate As POCOAgentupdates
End Class

Public Class ComputerEntry
    <XmlAttribute()> Public Property IdUnique As String = ""
    Public Property Configuration As AgentServiceConfiguration
End Class

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class LicenseServer
    Implements IMasterLicensesWebservice

    ''' <summary>What the stand-in has received, newest last.</summary>
    Public Shared ReadOnly Received As New List(Of Object)
    Private ReadOnly _DataFile As String

    Public Sub New(ByVal dataFile As String)
        _DataFile = Path.GetFullPath(dataFile)
    End Sub

    Public Shared Sub Main()
        Dim host = Start(ConfigurationManager.AppSettings("DataFile"), CInt(ConfigurationManager.AppSettings("Port")))
        Console.WriteLine("Licence server stand-in listening at " & host.BaseAddresses(0).ToString())
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Shared Function Start(ByVal dataFile As String, ByVal port As Integer) As ServiceHost
        Dim host As New ServiceHost(New LicenseServer(dataFile), New Uri("http://127.0.0.1:" & port & "/MasterLicensesWebservice"))
        host.AddServiceEndpoint(GetType(IMasterLicensesWebservice), New BasicHttpBinding(), "")
        host.Open()
        Return host
    End Function

    Private Function Load() As LicenseServerData
        Using reader As New FileStream(_DataFile, FileMode.Open, FileAccess.Read)
            Return CType(New XmlSerializer(GetType(LicenseServerData)).Deserialize(reader), LicenseServerData)
        End Using
    End Function

    Private Sub Log(ByVal operation As String, ByVal item As Object)
        SyncLock Received
            Received.Add(item)
        End SyncLock
        Console.WriteLine(Date.Now.ToString("s") & " " & operation)
    End Sub

    Public Function Ping(ByVal PingInformation As Ping) As AgentServiceConfiguration Implements IMasterLicensesWebservice.Ping
        Log("Ping " & PingInformation.IdUnique, PingInformation)
        Dim computers = Load().Computers
        Dim entry = If(computers.FirstOrDefault(Function(c) c.IdUnique = PingInformation.IdUnique), computers.FirstOrDefault(Function(c) c.IdUnique = ""))
        If entry Is Nothing Then Return Nothing
        entry.Configuration.LastPing = Date.Now
        Return entry.Configuration
    End Function

    Public Function GetLastUpdateAgent() As POCOAgentupdates Implements IMasterLicensesWebservice.GetLastUpdateAgent
        Log("GetLastUpdateAgent", Nothing)
        Dim update = Load().LastUpdate
        If update IsNot Nothing AndAlso Not Uri.IsWellFormedUriString(update.Url, UriKind.Absolute) Then
            update.Url = New Uri(Path.Combine(Path.GetDirectoryName(_DataFile), update.Url)).AbsoluteUri
        End If
        Return update
    End Function

    Public Function MainRequestAgent(ByVal RequestData As RequestFromAgentInformation, ByVal UntrustedClient As POCOUntrustedclients) As POCOResponseToRequest Implements IMasterLicensesWebservice.MainRequestAgent
        Log("MainRequestAgent " & RequestData.IdUniqueComputer, RequestData)
        Return New POCOResponseToRequest With {.HasBeenAcepted = False, .ShortDescription = "Solicitud rechazada",
                                               .LongDescription = "Este servidor de licencias de prueba rechaza todas las solicitudes."}
    End Function

    Public Function GetLicenseFile(ByVal Computers As POCOComputers, ByVal Agents As POCOVersions) As Byte() Implements IMasterLicensesWebservice.GetLicenseFile
        Log("GetLicenseFile", Computers)
        Return Nothing
    End Function

    Public Function GetDisplayLists() As IEnumerable(Of POCODisplaylistsview) Implements IMasterLicensesWebservice.GetDisplayLists
        Throw New NotSupportedException()
    End Function

    Public Function RecoveryClientData(ByVal Client As POCOClients, ByVal CurrentUser As POCOUsers) As POCOClients Implements IMasterLicensesWebservice.RecoveryClientData
        Throw New NotSupportedException()
    End Function

    Public Function GetComputersByClientCIF(ByVal Client As POCOClients) As IEnumerable(Of POCOComputers) Implements IMasterLicensesWebservice.GetComputersByClientCIF
        Throw New NotSupportedException()
    End Function

    Public Function MakeRequests(ByVal Computer As POCOComputers, ByVal Untrustedclient As POCOUntrustedclients, ByVal RequestList As IEnumerable(Of POCORequests)) As IEnumerable(Of POCOResponseToRequest) Implements IMasterLicensesWebservice.MakeRequests
        Throw New NotSupportedException()
    End Function

    Public Function LoginDistributor(ByVal Distributor As POCODistributors) As POCODistributors Implements IMasterLicensesWebservice.LoginDistributor
        Throw New NotSupportedException()
    End Function

    Public Function LoginAdmin(ByVal Administrator As POCOAdminlorvivex) As POCOAdminlorvivex Implements IMasterLicensesWebservice.LoginAdmin
        Throw New NotSupportedException()
    End Function

    Public Function BackwardcompatibilityProcess(ByVal Computer As POCOComputers, ByVal OldIdUniques As List(Of String), ByVal VersionId As Integer, ByVal ModeId As Integer, ByVal AgentId As Integer, ByVal ExtraData As String) As String Implements IMasterLicensesWebservice.BackwardcompatibilityProcess
        Throw New NotSupportedException()
    End Function

    Public Function SearchPackagesForPrinting(ByVal Administrator As POCOAdminlorvivex, ByVal Cif As String, Optional ByVal idProduct As Integer = 0, Optional ByVal ClientName As String = "") As Byte() Implements IMasterLicensesWebservice.SearchPackagesForPrinting
        Throw New NotSupportedException()
    End Function

    Public Sub SetPackageAsPrinted(ByVal Administrator As POCOAdminlorvivex, ByVal IdPackage As Integer, ByVal sendToClientDate As Date?) Implements IMasterLicensesWebservice.SetPackageAsPrinted
        Throw New NotSupportedException()
    End Sub

    Public Function CheckService() As Boolean Implements IMasterLicensesWebservice.CheckService
        Return True
    End Function

    Public Function LoginClient(ByVal pocoUser As POCOClients) As Boolean Implements IMasterLicensesWebservice.LoginClient
        Return False
    End Function

    Public Function GetServiceStatus(ByVal user As POCOAdminlorvivex) As List(Of String) Implements IMasterLicensesWebservice.GetServiceStatus
        Throw New NotSupportedException()
    End Function
End Class
