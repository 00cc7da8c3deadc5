Imports System.Runtime.Serialization
Imports System.ServiceModel

''' <summary>
''' Data contract of a computer, as the service's POCOComputers sends it.
''' </summary>
<DataContract(Name:="POCOComputers", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts")>
Public Class POCOComputers
    <DataMember()> Public Property Id As Integer
    <DataMember()> Public Property IdClient As Integer?
    <DataMember()> Public Property IdUnique As String
    <DataMember()> Public Property LastContact As Date?
    <DataMember()> Public Property Name As String
    <DataMember()> Public Property UserName As String
End Class

Namespace Global.Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.Misc
''' <summary>
''' The information types a ping carries: the same names and values as Misc's SysInfoEnum.
''' </summary>
<Flags(), DataContract(Name:="SysInfoEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.Misc")>
Public Enum SysInfoEnum
    <EnumMember()> HDSerialNumber = 1
    <EnumMember()> MBSerialNumber = 2
    <EnumMember()> BIOSSerialNumber = 3
    <EnumMember()> PhysicalMACs = 4
    <EnumMember()> InstallationDate = 5
    <EnumMember()> IdUniqueComputer = 6
    <EnumMember()> NetBIOSName = 7
    <EnumMember()> BIOSManufacturer = 8
    <EnumMember()> NetInformation = 9
    <EnumMember()> WorkgroupAndDomain = 10
    <EnumMember()> SystemOperationInfo = 11
    <EnumMember()> BrowserInfo = 12
    <EnumMember()> RAMInfo = 13
    <EnumMember()> HDInfo = 14
    <EnumMember()> BIOSDate = 15
    <EnumMember()> OfficeInfo = 16
    <EnumMember()> DeleteUserFile = 17
    <EnumMember()> DeleteDistributorFile = 18
End Enum
End Namespace

Namespace Global.Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract
''' <summary>
''' The ping service's configuration as the service sends it. The leading underscores are the wire names.
''' </summary>
<DataContract(Name:="AgentServiceConfiguration", [Namespace]:="http://schemas.datacontract.org/2004/07/Lorvivex.LicenseManagementSystem.ServiceLayerContract")>
Public Class AgentServiceConfiguration
    <DataMember(IsRequired:=True)> Public Property _AutoClose As Boolean
    <DataMember(IsRequired:=True)> Public Property _CurrentProfile As Contracts.Profile
    <DataMember(IsRequired:=True)> Public Property _DoLog As Boolean
    <DataMember(IsRequired:=True)> Public Property _EndInterval As Integer
    <DataMember(IsRequired:=True)> Public Property _ForcePing As Boolean
    <DataMember(IsRequired:=True)> Public Property _Lapse As Integer
    <DataMember(IsRequired:=True)> Public Property _LastPing As Date
    <DataMember(IsRequired:=True)> Public Property _LogFilePath As String
    <DataMember(IsRequired:=True)> Public Property _Retries As Integer
    <DataMember(IsRequired:=True)> Public Property _RetryTime As Integer
    <DataMember(IsRequired:=True)> Public Property _StartInterval As Integer
End Class
End Namespace

Namespace Global.Lorvivex.LicenseManagementSystem.ServiceProxy
''' <summary>
''' The client side of the licence web service: the operations the agent, its ping service and the Commander call,
''' with the service's operation and parameter names. Its configuration name is assembly-qualified, so that Mono
''' finds the contract named in a configuration file without scanning every loaded assembly.
''' </summary>
<ServiceContract(Name:="IMasterLicensesWebservice", ConfigurationName:="Lorvivex.LicenseManagementSystem.ServiceProxy.IMasterLicensesWebservice, Lorvivex.LicenseManagementSystem.ServiceProxy")>
Public Interface IMasterLicensesWebservice
    <OperationContract()>
    Function Ping(ByVal PingInformation As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.Ping) As Lorvivex.LicenseManagementSystem.ServiceLayerContract.AgentServiceConfiguration

    <OperationContract()>
    Function MainRequestAgent(ByVal RequestData As Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.RequestFromAgentInformation, ByVal UntrustedClient As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOUntrustedclients) As Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Main.POCOResponseToRequest

    <OperationContract()>
    Function GetLastUpdateAgent() As Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOAgentupdates
End Interface

''' <summary>
''' Creates clients of the licence web service from the endpoint that the program's configuration file names
''' (BasicHttpBinding_IMasterLicensesWebservice), and closes them.
''' </summary>
Public Class ServiceFactory
    Public Function CreateMasterLicensesWebservice() As IMasterLicensesWebservice
        Return New ChannelFactory(Of IMasterLicensesWebservice)("BasicHttpBinding_IMasterLicensesWebservice").CreateChannel()
    End Function

    ''' <summary>
    ''' Closes the client, or aborts it when it has faulted. Nothing is accepted.
    ''' </summary>
    Public Sub CloseAndDispose(ByVal ws As IMasterLicensesWebservice)
        Dim channel = TryCast(ws, ICommunicationObject)
        If channel Is Nothing Then Return
        Try
            If channel.State = CommunicationState.Faulted Then channel.Abort() Else channel.Close()
        Catch
            channel.Abort()
        End Try
    End Sub
End Class
End Namespace
