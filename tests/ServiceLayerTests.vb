Imports System.ComponentModel.DataAnnotations
Imports Xunit
Imports Lorvivex.LicenseManagementSystem.Misc
Imports Lorvivex.LicenseManagementSystem.Misc.Main
Imports Lorvivex.LicenseManagementSystem.Misc.Validation
Imports Lorvivex.LicenseManagementSystem.ServiceProxy
Imports Proxy = Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem

<Collection("LicenseServer")>
Public Class ServiceProxyTests
    Private ReadOnly _Server As LicenseServerFixture

    ''' <summary>
    ''' The constructor runs before each test and resets the shared fixture, so earlier tests that
    ''' corrupt its data file do not leak into later ones.
    ''' </summary>
    Public Sub New(server As LicenseServerFixture)
        _Server = server
        _Server.Reset()
    End Sub

    <Fact>
    Public Sub PingRoundTripsTheConfigurationWithItsActions()
        ' The client is closed right after the call, before any assertion, so the assertions rely
        ' only on the data already returned.
        Dim factory As New ServiceFactory()
        Dim ws = factory.CreateMasterLicensesWebservice()
        Dim ping As New Proxy.ServiceLayerContract.Contracts.Ping With {.IdUnique = "PC-1",
            .InformationTypes = {Proxy.Misc.SysInfoEnum.NetBIOSName, Proxy.Misc.SysInfoEnum.RAMInfo}, .Values = {"equipo", "1024 Mb"}}
        ' Ping returns a complete agent configuration built by the server.
        Dim config = ws.Ping(ping)
        factory.CloseAndDispose(ws)

        Assert.True(config._DoLog)
        Assert.Equal(10, config._StartInterval)
        Assert.Equal(30, config._EndInterval)
        Assert.Equal(Date.Today, config._LastPing.Date)
        Assert.Equal("Estandar", config._CurrentProfile._ProfileName)
        Assert.Contains(Proxy.Misc.SysInfoEnum.IdUniqueComputer, config._CurrentProfile._RequiredInformation)
        ' The server profile lists its actions in order, DCF first and then ID.
        Assert.Equal({"DCF", "ID"}, config._CurrentProfile._ExecuteActions.Select(Function(a) a._ActionCommand))
        ' The server records the request with its own contract types, and the enum values and
        ' strings must arrive unchanged.
        Dim received = CType(LicenseServer.LicenseServer.Received.Last(), Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.Ping)
        Assert.Equal("PC-1", received.IdUnique)
        Assert.Equal({SysInfoEnum.NetBIOSName, SysInfoEnum.RAMInfo}, received.InformationTypes)
        Assert.Equal({"equipo", "1024 Mb"}, received.Values)
    End Sub

    <Fact>
    Public Sub GetLastUpdateAgentNamesAFileOnThisMachine()
        Dim factory As New ServiceFactory()
        Dim ws = factory.CreateMasterLicensesWebservice()
        Dim update = ws.GetLastUpdateAgent()
        factory.CloseAndDispose(ws)
        Assert.Equal(20, update.UpdateCode)
        Assert.Equal(New Date(2026, 11, 30), update.LaunchDate)
        ' The update Url is a file URI, and LocalPath turns it into a local path that must exist.
        Assert.True(IO.File.Exists(New Uri(update.Url).LocalPath))
    End Sub

    <Fact>
    Public Sub CloseAndDisposeAcceptsNothingAndAFaultedClient()
        Dim factory As New ServiceFactory()
        ' Passing Nothing must not throw.
        factory.CloseAndDispose(Nothing)
        Dim ws = factory.CreateMasterLicensesWebservice()
        IO.File.WriteAllText(_Server.DataFile, "broken")
        ' The corrupted data file makes the call fail and faults the client; CloseAndDispose must
        ' still handle that client without throwing.
        Assert.ThrowsAny(Of Exception)(Function() ws.GetLastUpdateAgent())
        factory.CloseAndDispose(ws)
    End Sub
End Class

Public Class SysInfoExtractorTests
    <Fact>
    Public Sub GetSysInfoHandsEachValueToTheMemberOfThatName()
        Dim extractor As New SysInfoExtractor()
        ' This table maps the enum names whose extractor methods have other names; every other
        ' value calls the method named exactly like the value.
        Dim members As New Dictionary(Of String, String) From {{"PhysicalMACs", "GetPhysicalMACs"}, {"InstallationDate", "GetInstallationDate"}, {"RAMInfo", "RAMInformation"}}
        ' The loop covers every SysInfoEnum value, so a value without a matching method makes the
        ' test fail.
        For Each value As SysInfoEnum In [Enum].GetValues(GetType(SysInfoEnum))
            If value = SysInfoEnum.HDInfo Then
                ' HDInfo is checked only against the "n Mb / m Mb" pattern, because free disk
                ' space may change between two reads.
                Assert.Matches("^\d+ Mb / \d+ Mb$", extractor.GetSysInfo(value))
                Continue For
            ElseIf value = SysInfoEnum.DeleteUserFile OrElse value = SysInfoEnum.DeleteDistributorFile Then
                ' The delete values remove Client.bin or Distributor.bin from the APPDATA licenses
                ' folder and return text that ends with the file name.
                Dim file = IO.Path.Combine(LicensesFolder("APPDATA"), If(value = SysInfoEnum.DeleteUserFile, "Client.bin", "Distributor.bin"))
                IO.File.WriteAllText(file, "x")
                Assert.EndsWith(IO.Path.GetFileName(file), extractor.GetSysInfo(value))
                Assert.False(IO.File.Exists(file))
                Continue For
            End If
            Dim name = If(members.ContainsKey(value.ToString()), members(value.ToString()), value.ToString())
            ' CallByName invokes the method by name at run time, and GetSysInfo must return
            ' exactly the same string.
            Assert.Equal(CStr(CallByName(extractor, name, CallType.Method)), extractor.GetSysInfo(value))
        Next
        Assert.Equal(Environment.MachineName, extractor.GetSysInfo(SysInfoEnum.NetBIOSName))
    End Sub

    <Fact>
    Public Sub IdUniqueComputerIsASha512OfThisMachine()
        Dim extractor As New SysInfoExtractor()
        Dim id = extractor.IdUniqueComputer()
        ' 128 upper-case hex digits is the length of a SHA-512 hash.
        Assert.Matches("^[0-9A-F]{128}$", id)
        Assert.Equal(id, New SysInfoExtractor().IdUniqueComputer())
        ' The id hashes the disk serial, the board serial and the installation-date text with the
        ' OS version string and one separator character removed: Substring(length + 1) skips both.
        Assert.Equal(New HashCalculator().CalculateStringHashSHA512(extractor.HDSerialNumber() & extractor.MBSerialNumber() &
            extractor.GetInstallationDate().Substring(Environment.OSVersion.VersionString.Length + 1)), id)

        ' The ping service, /ID and the licence check may run under other languages: the id stays the same.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' es-ES and de-DE format dates and numbers differently, so an equal id shows that the
            ' culture does not enter it; Finally restores the thread's original culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
            Dim spanish = extractor.IdUniqueComputer()
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Assert.Equal(spanish, extractor.IdUniqueComputer())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub TheContainerResolvesTheExtractor()
        ' The Unity container must map ISysInfoExtractor to SysInfoExtractor.
        Assert.IsType(Of SysInfoExtractor)(Microsoft.Practices.Unity.UnityContainerExtensions.Resolve(Of ISysInfoExtractor)(MiscIoC.Container))
    End Sub
End Class

Public Class ValidationAttributeTests
    <Fact>
    Public Sub MailAcceptsAddressesAndEmpty()
        Dim mail As New MailAttribute()
        Assert.True(mail.IsValid("cliente@empresa.es"))
        Assert.True(mail.IsValid(Nothing))
        ' Nothing and the empty string pass; a domain without a dot, or a space instead of "@",
        ' fails.
        Assert.True(mail.IsValid(""))
        Assert.False(mail.IsValid("cliente@empresa"))
        Assert.False(mail.IsValid("cliente empresa.es"))
    End Sub

    <Fact>
    Public Sub DateReadsDayMonthYear()
        Dim attribute As New DateAttribute()
        Assert.True(attribute.IsValid("31/12/2020"))
        Assert.True(attribute.IsValid(New Date(2020, 1, 1)))
        Assert.True(attribute.IsValid(Nothing))
        ' Strings are read as day/month/year, so "12/31/2020" fails because there is no month 31,
        ' while a Date value is accepted as it is.
        Assert.False(attribute.IsValid("12/31/2020"))
        Assert.False(attribute.IsValid("mañana"))
    End Sub

    <Fact>
    Public Sub DateOnlyRefusesATimeOfDay()
        Dim attribute As New DateOnlyAttribute()
        Assert.True(attribute.IsValid(New Date(2020, 1, 1)))
        Assert.True(attribute.IsValid("01/02/2020"))
        ' A Date with a 10:30 time of day fails, and "32/01/2020" fails because the day does not
        ' exist.
        Assert.False(attribute.IsValid(New Date(2020, 1, 1, 10, 30, 0)))
        Assert.False(attribute.IsValid("32/01/2020"))
    End Sub

    <Fact>
    Public Sub ContractsAreValidatedThroughTheirMetadata()
        Dim client As New Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOClients With {.Mail = "no es un correo"}
        ' Registering the provider lets Validator see the attributes declared on the contract's
        ' metadata class; without it those attributes are not applied.
        ComponentModel.TypeDescriptor.AddProviderTransparent(New AssociatedMetadataTypeTypeDescriptionProvider(client.GetType()), client.GetType())
        Dim results As New List(Of ValidationResult)
        ' Passing True validates every property attribute, not only Required ones.
        Validator.TryValidateObject(client, New ValidationContext(client), results, True)
        Assert.Contains(results, Function(r) r.ErrorMessage = "No es un Email Válido")

        Dim value As New Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOClientdatavalues With {.Value = "x"}
        ComponentModel.TypeDescriptor.AddProviderTransparent(New AssociatedMetadataTypeTypeDescriptionProvider(value.GetType()), value.GetType())
        Assert.True(Validator.TryValidateObject(value, New ValidationContext(value), Nothing, True))
    End Sub

    <Fact>
    Public Sub APackageSendsItsLicencesAndItsModeOverTheContract()
        Dim package As New Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOPackage With {.NumLicenses = 5, .IdVersionProductmode = 3}
        Dim serializer As New Runtime.Serialization.DataContractSerializer(package.GetType())
        Dim wire As New IO.MemoryStream()
        serializer.WriteObject(wire, package)
        ' The stream is rewound before reading, and both fields must come back, so both cross the
        ' contract.
        wire.Position = 0
        Dim received = CType(serializer.ReadObject(wire), Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOPackage)
        Assert.Equal(5, received.NumLicenses)
        Assert.Equal(3, received.IdVersionProductmode)
    End Sub
End Class
