Imports System.IO
Imports Microsoft.Win32
Imports Xunit
Imports Lorvivex.LicenseManagementSystem.BririMex
Imports Lorvivex.LicenseManagementSystem.Commander
Imports Lorvivex.LicenseManagementSystem.Misc.Main

''' <summary>
''' The Commander's commands, run as its Sub Main runs them, with the console captured. ALLUSERSPROFILE, APPDATA and
''' the registry are the test host's own (Tests.runsettings).
''' </summary>
Public Module Commander
    ''' <summary>
    ''' Under LocalMachine, as CurrentVersionReader and ForceValueRegistryWriter read it.
    ''' </summary>
    Public Const AgentKey As String = "Software\Lorvivex\Agente de Licencias Lorvivex"

    ''' <summary>
    ''' Prefixes the program name, which the parser is told to skip, runs the parsed commands in
    ''' order and returns all console output.
    ''' </summary>
    Public Function Run(ByVal commandLine As String, Optional ByRef result As Boolean = False) As String
        Dim executed As Boolean
        Dim output = Captured(Sub()
                                  For Each parsed In New Parser("ObmezaCommander.exe " & commandLine, {"ObmezaCommander.exe"}).ParseCommandLine()
                                      executed = parsed.Execute()
                                  Next
                              End Sub)
        ' Only the last command's result is kept; with no command it is False.
        result = executed
        Return output
    End Function

    Public Function Captured(ByVal action As Action) As String
        Dim output As New StringWriter()
        ' The Finally restores the original writer even if a command throws, so later output is
        ' not swallowed.
        Dim console = System.Console.Out
        System.Console.SetOut(output)
        Try
            action()
        Finally
            System.Console.SetOut(console)
        End Try
        Return output.ToString()
    End Function

    Public Sub SeedAgentKey(ByVal releaseDate As String)
        ' Deleted first; passing Nothing leaves the key absent.
        Registry.LocalMachine.DeleteSubKeyTree(AgentKey, False)
        If releaseDate Is Nothing Then Return
        Using key = Registry.LocalMachine.CreateSubKey(AgentKey)
            ' IdVersion is stored as an integer, the other values as strings.
            key.SetValue("IdVersion", 20)
            key.SetValue("Version", "2.0.0")
            key.SetValue("ReleaseDate", releaseDate)
            key.SetValue("Force", "False")
        End Using
    End Sub

    Public Function LicensesFolder(ByVal variable As String) As String
        ' Created here so tests can write into it at once.
        Dim folder = Path.Combine(Environment.GetEnvironmentVariable(variable), "Lorvivex", "Licenses")
        Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module

Public Class ParserTests
    <Fact>
    Public Sub ParsesCommandsAliasesOptionsAndParameters()
        ' Yields three commands; "-clean" belongs to /H, and the quoted "dos tres" still splits
        ' into two parameters.
        Dim commands = New Parser("ObmezaCommander.exe /DLF /ver /H -clean uno ""dos tres"" Hola", {"ObmezaCommander.exe"}).ParseCommandLine()
        Assert.Equal(3, commands.Count)
        Assert.IsType(Of DelLicenseFileCommand)(commands(0))
        Assert.IsType(Of ShowAgentVersionCommand)(commands(1))
        Assert.Equal("ver", commands(1).CommandName)
        Assert.Equal("clean", commands(2).Options.Single().OptionName)
        Assert.Equal({"uno", "dos", "tres", "Hola"}, commands(2).Options.Single().OptionParams)
        ' The program name alone yields no commands.
        Assert.Empty(New Parser("ObmezaCommander.exe", {"ObmezaCommander.exe"}).ParseCommandLine())
    End Sub

    <Fact>
    Public Sub ValidationReportsUnknownCommandsOptionsAndMissingOptions()
        ' The unknown XYZ still yields a command, so Validate can report it; foo is reported
        ' against VER.
        Dim commands = New Parser("ObmezaCommander.exe /XYZ -a /VER -foo /DCF", {"ObmezaCommander.exe"}).ParseCommandLine()
        Assert.Equal("El comando XYZ no se admite, al menos en esta versión del programa", commands(0).Validate())
        Assert.Equal("La opcion foo para el comando VER no se admite o se desconoce.", commands(1).Validate())
        Assert.Equal("", commands(2).Validate())
        ' Raising MinOptions makes the optionless DCF fail validation.
        commands(2).MinOptions = 1
        Assert.Equal("No ha indicado todas las opciones necesarias para la ejecución del comando: DCF", commands(2).Validate())
        ' RequiredParams is 2 and none are given.
        Dim needsParams As New CommandOption With {.OptionName = "clean", .RequiredParams = 2}
        Assert.Equal("Se requieren 2 Parametros y se han suministrado 0", needsParams.Validate())
    End Sub

    <Fact>
    Public Sub EveryCommandTheFactoryMakesHasItsName()
        ' Every listed name produces a command that validates with no options.
        For Each name In CommandFactory.AvailableCommands
            Assert.Equal("", CommandFactory.GetCommand(name).Validate())
        Next
        Assert.Null(CommandFactory.GetCommand("XYZ"))
    End Sub

    <Fact>
    Public Sub TheProgramReportsABadCommandLineAndRunsNothing()
        ' Run as a separate process under mono, so validation errors are printed and no command
        ' runs, hence no deletion message.
        Dim start As New ProcessStartInfo("mono", "ObmezaCommander.exe /XYZ /DCF /VER -foo") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using commander = Process.Start(start)
            Dim output = commander.StandardOutput.ReadToEnd()
            commander.WaitForExit()
            Assert.Contains("Se encontraron los siguientes errores", output)
            Assert.Contains("El comando XYZ no se admite", output)
            Assert.Contains("La opcion foo para el comando VER no se admite", output)
            Assert.DoesNotContain("Se intentará borrar", output)
        End Using
    End Sub
End Class

<Collection("LicenseServer")>
Public Class CommanderTests
    Private ReadOnly _Server As LicenseServerFixture

    ''' <summary>
    ''' xUnit supplies the collection's shared fixture; Reset restores the server data before each
    ''' test.
    ''' </summary>
    Public Sub New(server As LicenseServerFixture)
        _Server = server
        _Server.Reset()
    End Sub

    <Theory>
    <InlineData("DCF", "Client.bin")>
    <InlineData("DDF", "Distributor.bin")>
    <InlineData("DLF", "License.lic")>
    Public Sub DeleteCommandsRemoveTheFilesAgentConfigLists(command As String, fileName As String)
        ' The file exists in the common folder under ALLUSERSPROFILE but not in the user folder
        ' under APPDATA.
        Dim common = Path.Combine(LicensesFolder("ALLUSERSPROFILE"), fileName)
        Dim user = Path.Combine(LicensesFolder("APPDATA"), fileName)
        File.WriteAllText(common, "x")
        File.Delete(user)
        Dim output = Run("/" & command)
        Assert.False(File.Exists(common))
        Assert.Contains("Archivo borrado correctamente", output)
        ' Splitting on the message and subtracting one counts its occurrences: exactly one
        ' deletion attempt is printed.
        Assert.Equal(1, output.Split({"Se intentará borrar"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub ShowAgentVersionReadsTheRegistry()
        SeedAgentKey("2026-06-01")
        ' The version lines are separated by Environment.NewLine.
        Assert.Contains("IdVersion:20" & Environment.NewLine & "Versión:2.0.0" & Environment.NewLine & "Fecha de lanzamiento:2026-06-01", Run("/VER"))
        Assert.Equal("2026-06-01", New CurrentVersionReader().ReadReleaseDate())
        SeedAgentKey(Nothing)
        ' Without the key the command reports no data and ReadReleaseDate returns empty text.
        Assert.Contains("No existen datos sobre el producto en el registro", Run("/ShowAgentVersion"))
        Assert.Equal("", New CurrentVersionReader().ReadReleaseDate())
    End Sub

    <Fact>
    Public Sub CheckUpdateComparesTheReleaseDateWithTheServers()
        Dim result As Boolean
        SeedAgentKey("2026-06-01")
        ' An older local release date than the server's sets result True and prints the update
        ' code.
        Dim output = Run("/CU", result)
        Assert.True(result)
        Assert.Contains("Existe una nueva versión del agente", output)
        Assert.Contains("Código de actualización:20", output)

        ' A later local release date reports the agent as up to date.
        SeedAgentKey("2026-11-30")
        Assert.Contains("Su versión del agente está actualizada", Run("/CheckUpdate", result))
        Assert.False(result)

        ' A data file the server cannot read makes the command report that the service could not
        ' be contacted.
        File.WriteAllText(_Server.DataFile, "no data")
        Assert.Contains("No ha sido posible contactar con el servicio web", Run("/CU", result))
        Assert.False(result)
    End Sub

    <Fact>
    Public Sub MakeUpdateDownloadsTheUpdateAndStartsIt()
        SeedAgentKey("2026-06-01")
        ' Removed first, so Single sees only this run's download.
        Dim updates = Path.Combine(Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "Lorvivex", "Licenses", "Updates")
        If Directory.Exists(updates) Then Directory.Delete(updates, True)
        ' A Windows installer can't start here: the run ends after the download.
        Assert.ThrowsAny(Of ComponentModel.Win32Exception)(Function() Run("/MU"))
        Dim downloaded = Directory.GetFiles(updates, "*.exe").Single()
        Assert.Equal(File.ReadAllText(Path.Combine(_Server.Folder, "Updates", "ObmezaAgentSetup.exe")), File.ReadAllText(downloaded))
        ' A download that fails keeps the file that was there.
        Dim missing As New FileDownloader With {.SourcePath = New Uri(Path.Combine(_Server.Folder, "ninguno.exe")).AbsoluteUri, .DestinationPath = downloaded}
        Assert.False(missing.DownloadFile())
        Assert.True(File.Exists(downloaded))

        SeedAgentKey("2026-11-30")
        ' Preset to True to show that the command sets it to False.
        Dim result As Boolean = True
        Assert.Contains("No se realizará la actualización", Run("/MU", result))
        Assert.False(result)
    End Sub

    <Fact>
    Public Sub ForcePingWritesTheForceValue()
        SeedAgentKey("2026-06-01")
        ' Empty text means success, and Force becomes "True".
        Assert.Equal("", New ForceValueRegistryWriter().WriteForceValue())
        Assert.Equal("True", Registry.LocalMachine.OpenSubKey(AgentKey).GetValue("Force"))
        SeedAgentKey(Nothing)
        ' Without the key the writer returns an error text.
        Assert.StartsWith("No se ha podido abrir el registro", New ForceValueRegistryWriter().WriteForceValue())
    End Sub

    <Fact>
    Public Sub CheckIdPCPrintsTheMachinesId()
        ' The command prints this machine identifier.
        Assert.Contains(New SysInfoExtractor().IdUniqueComputer(), Run("/ID"))
    End Sub

    <Fact>
    Public Sub HelpCleanPrintsOnlyTheCommandList()
        ' With -clean only the command list is printed, without the caution text.
        Dim output = Run("/H -clean")
        Assert.Contains("/CheckIdPC [/ID]", output)
        Assert.Contains("/DelLicFile [/DLF]", output)
        Assert.DoesNotContain("Utilice esta herramienta con precaución", output)
    End Sub
End Class
