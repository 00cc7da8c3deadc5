' Forwards each call to a new late-bound COM object created from the stored ProgId, and returns
' that object's InvokeFunction or ImplementedFunctions result unchanged.
Imports System.Runtime.InteropServices

<Guid("8AEC1D66-E1EB-4A82-A481-EBD84F119E82")> _
Public Class AgentWrapper20
    Private Property _ProgId As String = "Lorvivex.LicenseManagementSystem.ZaldaRen.Main.Agent"

    Public Function InvokeFunction(ByVal FunctionName As String, ByRef params() As String) As Object
        ' This wrapper keeps no instance between calls; each call creates its own object.
        Dim obj As Object = CreateObject(_ProgId)
        Return obj.InvokeFunction(FunctionName, params)
    End Function

    Public Function ImplementedFunctions() As String()
        Dim obj As Object = CreateObject(_ProgId)
        Return obj.ImplementedFunctions()
    End Function

End Class
