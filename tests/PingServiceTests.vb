Imports System.Configuration.Install
Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports Lorvivex.LicenseManagementSystem.brileVel
Imports Lorvivex.LicenseManagementSystem.Misc.Main
Imports Proxy = Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem

''' <summary>
''' The LicenseServer collection makes xUnit run these tests one at a time against the shared
''' LicenseServerFixture, which it passes to the constructor.
''' </summary>
<Collection("LicenseServer")>
Public Class PingServiceTests
    Private ReadOnly _Server As LicenseServerFixture
    ''' <summary>
    ''' The agent configuration can live in two files, one under ALLUSERSPROFILE and one in the
    ''' user's APPDATA licenses folder; both are deleted before each test so every test starts with
    ''' neither file.
    ''' </summary>
    Private ReadOnly _SharedConfig As String = Path.Combine(Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "Lorvivex", "licenses", "AgentServiceConfig", "AgentServiceConfig.bin")
    Private ReadOnly _UserConfig As String = Path.Combine(LicensesFolder("APPDATA"), "AgentServiceConfig.bin")

    ''' <summary>
    ''' xUnit constructs the class for each test, so the fixture reset and the file deletions happen
    ''' before every test; the shared folder is created because tests write the shared file
    ''' directly.
    ''' </summary>
    Public Sub New(server As LicenseServerFixture)
        _Server = server
        _Server.Reset()
        Directory.CreateDirectory(Path.GetDirectoryName(_SharedConfig))
        File.Delete(_SharedConfig)
        File.Delete(_UserConfig)
    End Sub

    ''' <summary>
    ''' NewConfig builds a configuration that logs to a fresh temp file and whose profile asks for
    ''' the NetBIOS name and RAM; only the profile name differs between calls.
    ''' </summary>
    Private Shared Function NewConfig(ByVal profileName As String) As Proxy.ServiceLayerContract.AgentServiceConfiguration
        Return New Proxy.ServiceLayerContract.AgentServiceConfiguration With {._DoLog = True, ._LogFilePath = Path.GetTempFileName(),
            ._StartInterval = 10, ._EndInterval = 30, ._Retries = 3, ._RetryTime = 5, ._Lapse = 1,
            ._CurrentProfile = New Proxy.ServiceLayerContract.Contracts.Profile With {._ProfileName = profileName,
                ._RequiredInformation = {Proxy.Misc.SysInfoEnum.NetBIOSName, Proxy.Misc.SysInfoEnum.RAMInfo}}}
    End Function

    <Fact>
    Public Sub ActionsSaveTheConfigurationEncryptedAndLoadItBack()
        ' An empty file is created first because saving only rewrites files that already exist.
        File.WriteAllBytes(_SharedConfig, {})
        Dim actions As New Actions()
        actions.SaveNewConfiguration(NewConfig("Oficina"))
        ' The profile name must not appear as UTF-8 text in the saved bytes, so the stored form is
        ' not plain text.
        Assert.DoesNotContain("Oficina", Text.Encoding.UTF8.GetString(File.ReadAllBytes(_SharedConfig)))
        ' Only files that exist are rewritten.
        Assert.False(File.Exists(_UserConfig))
        ' LoadConfiguration must return what was saved: the profile name, the requested
        ' information in order, the interval and the log flag.
        Dim loaded = actions.LoadConfiguration()
        Assert.Equal("Oficina", loaded._CurrentProfile._ProfileName)
        Assert.Equal({Proxy.Misc.SysInfoEnum.NetBIOSName, Proxy.Misc.SysInfoEnum.RAMInfo}, loaded._CurrentProfile._RequiredInformation)
        Assert.Equal(30, loaded._EndInterval)
        Assert.True(loaded._DoLog)
    End Sub

    <Fact>
    Public Sub ActionsLoadTheNewestOfSeveralFiles()
        Dim actions As New Actions()
        File.WriteAllBytes(_SharedConfig, {})
        actions.SaveNewConfiguration(NewConfig("Antigua"))
        Dim older = File.ReadAllBytes(_SharedConfig)
        File.WriteAllBytes(_UserConfig, {})
        ' The first save wrote only the shared file ("Antigua"); now that the user file exists
        ' too, this save writes "Nueva" to both files.
        actions.SaveNewConfiguration(NewConfig("Nueva"))
        Assert.Equal("Nueva", actions.LoadConfiguration()._CurrentProfile._ProfileName)
        ' The pause gives the restored shared file a later write time than the user file, so its
        ' older "Antigua" content wins; the choice follows file time, not content.
        Threading.Thread.Sleep(20)
        File.WriteAllBytes(_SharedConfig, older)
        Assert.Equal("Antigua", actions.LoadConfiguration()._CurrentProfile._ProfileName)
        ' The user file is now the newest but cannot be read, and loading falls back to the shared
        ' file.
        File.WriteAllBytes(_UserConfig, {1, 2, 3})
        Assert.Equal("Antigua", actions.LoadConfiguration()._CurrentProfile._ProfileName)
        File.Delete(_SharedConfig)
        ' With only the unreadable user file left, loading throws FileNotFoundException, so an
        ' unreadable file counts as no file at all.
        Assert.Throws(Of FileNotFoundException)(Function() actions.LoadConfiguration())
    End Sub

    <Fact>
    Public Sub DoWorkPingsRunsTheActionsAndSavesWhatTheServerAnswered()
        SeedAgentKey("2026-11-30")
        File.WriteAllBytes(_SharedConfig, {})
        Dim client = Path.Combine(LicensesFolder("APPDATA"), "Client.bin")
        ' The server's answer includes a DCF action, which must remove this Client.bin.
        File.WriteAllText(client, "x")
        Dim controller As New Controller()
        Dim config = NewConfig("Inicial")

        ' DoWork pings with the given configuration, runs the actions the server returns, saves
        ' the returned configuration and reports True.
        Assert.True(controller.DoWork(config))

        ' The server records every request it receives, and exactly one Ping must be among them;
        ' the fully qualified name is the server-side contract type, not the proxy type.
        Dim ping = CType(LicenseServer.LicenseServer.Received.OfType(Of Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.Ping)().Single(), Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.Ping)
        Dim extractor As New SysInfoExtractor()
        Assert.Equal(extractor.IdUniqueComputer(), ping.IdUnique)
        Assert.Equal({Lorvivex.LicenseManagementSystem.Misc.SysInfoEnum.NetBIOSName, Lorvivex.LicenseManagementSystem.Misc.SysInfoEnum.RAMInfo}, ping.InformationTypes)
        ' The values follow the order of RequiredInformation, each one equal to what the extractor
        ' computes locally.
        Assert.Equal({extractor.NetBIOSName(), extractor.RAMInformation()}, ping.Values)
        Assert.False(File.Exists(client))
        Dim saved = controller.LoadConfiguration()
        ' The saved configuration is the server's answer ("Estandar"), not the "Inicial"
        ' configuration that was passed in, and its LastPing is today.
        Assert.Equal("Estandar", saved._CurrentProfile._ProfileName)
        Assert.Equal(Date.Today, saved._LastPing.Date)
        Assert.Contains("Información extraida con éxito", File.ReadAllText(config._LogFilePath))
    End Sub

    <Fact>
    Public Sub DoWorkReportsAFailedPingAndKeepsTheConfiguration()
        SeedAgentKey("2026-11-30")
        File.WriteAllBytes(_SharedConfig, {})
        Dim controller As New Controller()
        controller.Actions.SaveNewConfiguration(NewConfig("Inicial"))
        ' Overwriting the server's data file makes the ping fail; DoWork returns False and the
        ' configuration saved earlier stays in place.
        File.WriteAllText(_Server.DataFile, "no data")
        Assert.False(controller.DoWork(NewConfig("Inicial")))
        Assert.Equal("Inicial", controller.LoadConfiguration()._CurrentProfile._ProfileName)

        ' A configuration that can't be saved, here because its file is held open, is a failure too.
        _Server.Reset()
        ' Because the fixture was reset, the ping succeeds here, so the False result can only come
        ' from the save, which the FileShare.None handle blocks.
        Using File.Open(_SharedConfig, FileMode.Open, FileAccess.Read, FileShare.None)
            Assert.False(controller.DoWork(NewConfig("Inicial")))
        End Using
    End Sub

    <Fact>
    Public Sub CommandsExecuterRunsTheServersValidActionsAndSkipsUnknownOnes()
        Dim client = Path.Combine(LicensesFolder("ALLUSERSPROFILE"), "Client.bin")
        File.WriteAllText(client, "x")
        ' XYZ is unknown and is skipped without stopping DCF, which deletes the ALLUSERSPROFILE
        ' Client.bin, or ID, which prints the machine id.
        Dim actions = {"XYZ", "DCF", "ID"}.Select(Function(c) New Proxy.ServiceLayerContract.Contracts.AgentServiceAction With {._ActionCommand = c}).ToList()
        Dim output = Captured(Sub() Call New CommandsExecuter().ExecuteCommands(actions))
        Assert.False(File.Exists(client))
        Assert.Contains(New SysInfoExtractor().IdUniqueComputer(), output)

        ' A command that fails doesn't stop the next one, and its failure is reported: here the update, whose
        ' downloaded installer is no program.
        SeedAgentKey("2026-06-01")
        File.WriteAllText(client, "x")
        Dim failing = {"MU", "DCF"}.Select(Function(c) New Proxy.ServiceLayerContract.Contracts.AgentServiceAction With {._ActionCommand = c}).ToList()
        ' MU raises Win32Exception, yet the DCF after it still deletes the file, so the failure is
        ' raised only after the remaining commands have run.
        Assert.ThrowsAny(Of ComponentModel.Win32Exception)(Sub() Captured(Sub() Call New CommandsExecuter().ExecuteCommands(failing)))
        Assert.False(File.Exists(client))
    End Sub

    <Fact>
    Public Sub ForceModeStatusReadsAndDisablesTheForceValue()
        SeedAgentKey(Nothing)
        Dim status As New ForceModeStatus()
        Assert.False(status.CheckForceMode())
        SeedAgentKey("2026-11-30")
        ' Force is stored as the string "True", and DisableForceMode writes the string "False"
        ' rather than removing the value.
        Registry.LocalMachine.OpenSubKey(AgentKey, True).SetValue("Force", "True")
        Assert.True(status.CheckForceMode())
        status.DisableForceMode()
        Assert.False(status.CheckForceMode())
        Assert.Equal("False", Registry.LocalMachine.OpenSubKey(AgentKey).GetValue("Force"))
    End Sub

    <Fact>
    Public Sub TheInstallerMarksTheServiceInteractive()
        Using key = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\ObmezaPingServer")
            ' &H10 is a Win32 service in its own process; after install the type must be &H110,
            ' which adds the interactive-process flag &H100.
            key.SetValue("Type", &H10)
        End Using
        ' Mono's ServiceInstaller registers nothing and raises no AfterInstall (installutil runs only ProjectInstaller's
        ' own events), so the test raises the service installer's AfterInstall as Windows' installation would.
        Dim installer As New ProjectInstaller()
        Dim serviceInstaller = installer.Installers.OfType(Of ServiceProcess.ServiceInstaller)().Single()
        Assert.Equal("ObmezaPingServer", serviceInstaller.ServiceName)
        ' OnAfterInstall is protected on Installer, so reflection invokes it with an empty
        ' saved-state dictionary.
        GetType(Installer).GetMethod("OnAfterInstall", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(serviceInstaller, {New Hashtable()})
        Assert.Equal(&H110, CInt(Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\ObmezaPingServer").GetValue("Type")))
    End Sub
End Class

Public Class ControllerTests
    <Fact>
    Public Sub RandomNumberStaysWithinItsBounds()
        Dim controller As New Controller()
        For i = 1 To 50
            ' The upper bound is exclusive, so (5, 10) gives 5 to 9; equal bounds return that
            ' value, and reversed bounds throw ArgumentOutOfRangeException.
            Assert.InRange(controller.RandomNumber(5, 10), 5, 9)
        Next
        Assert.Equal(7, controller.RandomNumber(7, 7))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() controller.RandomNumber(10, 5))
    End Sub
End Class

<Collection("LicenseServer")>
Public Class PingServiceTimerTests
    ''' <summary>
    ''' Tick sets the private _Config field and invokes the private OnTimedEvent handler, which
    ''' amounts to one timer tick without waiting on a real timer.
    ''' </summary>
    Private Shared Sub Tick(ByVal service As obmezaPingService, ByVal config As Proxy.ServiceLayerContract.AgentServiceConfiguration)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(obmezaPingService).GetField("_Config", flags).SetValue(service, config)
        GetType(obmezaPingService).GetMethod("OnTimedEvent", flags).Invoke(service, Nothing)
    End Sub

    <Fact>
    Public Sub LastPingAndLapseDecideWhetherThereIsWork()
        Dim log = Path.GetTempFileName()
        Dim config As New Proxy.ServiceLayerContract.AgentServiceConfiguration With {._DoLog = True, ._LogFilePath = log, ._Lapse = 2,
            ._LastPing = Date.Today.AddDays(-1), ._Retries = 0}
        ' With _Lapse = 2 and the last ping one day ago, 1 < 2 and no work is due.
        Tick(New obmezaPingService(), config)
        Assert.Contains("No hay acciones planificadas", File.ReadAllText(log))
        config._LastPing = Date.Today.AddDays(-2)
        ' Two days ago reaches the lapse, so work is due, and with _Retries = 0 the retry limit is
        ' reported at once.
        Tick(New obmezaPingService(), config)
        Assert.Contains("Máximos reintentos alcanzados", File.ReadAllText(log))
    End Sub
End Class
