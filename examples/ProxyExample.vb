Imports Lorvivex.LicenseManagementSystem.ServiceProxy
Imports Proxy = Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem

''' <summary>
''' ServiceProxy: ping the licence server named in Examples.exe.config and ask for the newest agent update.
''' </summary>
Module ProxyExample
    Sub Run()
        Dim factory As New ServiceFactory()
        ' The service address comes from the configuration that the factory reads.
        Dim ws = factory.CreateMasterLicensesWebservice()
        ' The Ping carries this computer's unique id.
        Dim id = New Lorvivex.LicenseManagementSystem.Misc.Main.SysInfoExtractor().IdUniqueComputer()
        ' InformationTypes and Values are parallel arrays. Here there is one entry: NetBIOSName
        ' paired with the machine name.
        Dim config = ws.Ping(New Proxy.ServiceLayerContract.Contracts.Ping With {.IdUnique = id,
            .InformationTypes = {Proxy.Misc.SysInfoEnum.NetBIOSName}, .Values = {Environment.MachineName}})
        ' The configuration returned gives the current profile and the interval in which the next
        ' ping falls.
        Console.WriteLine("Profile " & config._CurrentProfile._ProfileName & ", next ping in " & config._StartInterval & " to " & config._EndInterval & " minutes")
        For Each action In config._CurrentProfile._ExecuteActions
            Console.WriteLine("Action: " & action._ActionCommand & " (" & action._Description & ")")
        Next
        ' This is a second call on the same client, made before it is closed.
        Dim update = ws.GetLastUpdateAgent()
        Console.WriteLine("Newest agent update: " & update.Notes & " of " & update.LaunchDate.ToShortDateString() & " at " & update.Url)
        ' The service client is closed only after both calls have returned.
        factory.CloseAndDispose(ws)
    End Sub
End Module
