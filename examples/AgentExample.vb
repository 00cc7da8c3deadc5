Imports Lorvivex.LicenseManagementSystem.QuaveNor.Main

''' <summary>
''' QuaveNor: the COM host's part. Lists the agent's functions through AgentWrapper20, asks for a product's licence,
''' then requests one (the dialog opens; answer it, and the licence server answers).
''' </summary>
Module AgentExample
    Sub Run()
        Dim wrapper As New AgentWrapper20()
        Console.WriteLine("Agent functions: " & String.Join(", ", wrapper.ImplementedFunctions()))
        Dim licence = wrapper.InvokeFunction("CheckForExecuteVersion", {"Gestor", "1", "1"})
        Console.WriteLine("Licence of Gestor 1: " & If(licence Is Nothing, "none on this machine", licence.LicenseType))
        Dim answer = wrapper.InvokeFunction("MainRequestAgent", {"Gestor", "1", "1", "1"})
        If answer Is Nothing Then
            Console.WriteLine("Request cancelled")
        Else
            Console.WriteLine("Request accepted: " & answer.HasBeenAcepted & " - " & answer.ShortDescription & ": " & answer.LongDescription)
        End If
    End Sub
End Module
