' Reports whether the agent Windows service can be queried on this machine. The command prints a
' heading and then the message AgentServiceChecker builds, and it returns True whether or not the
' service was found.
Imports System.ServiceProcess

Public Class CheckAgentServiceCommand
    Inherits BaseCommand


    Public Sub New()
        Me.CommandName = "CheckAgentService"
        Me.MinOptions = 0
    End Sub


    Public Overrides Function Execute() As Boolean
        Console.WriteLine("Se procede a buscar el servicio Servicio Agente (ObmezaPingServer)")

        Console.Write(AgentServiceChecker.DoIt)

        Return True
    End Function

    Private Property AgentServiceChecker As New AgentServiceChecker

End Class

Public Class AgentServiceChecker

    Public Function DoIt() As String
        Dim asc As ServiceController = GetServiceController("ObmezaPingServer")

        If IsNothing(asc) Then
            Return "No se ha ha encontrado el Servicio Agente (ObmezaPingServer). " & _
                   Environment.NewLine & "Puede que no esté instalado o que Ud. No tenga los permisos adecuados para realizar la consulta"

        End If
        ' The controller is only used to prove the service exists, so it is released before the
        ' success text is returned.
        asc.Dispose()

        Return "Se ha ha encontrado el Servicio Agente (ObmezaPingServer)"
    End Function

    Private Function GetServiceController(ByVal serviceName As String) As ServiceController
        Dim sc As ServiceController = Nothing
        Try
            sc = New ServiceController(serviceName)
            ' Constructing a ServiceController does not contact the service control manager, but
            ' reading Status does. Status throws InvalidOperationException when the service is
            ' absent or cannot be queried, and that becomes a Nothing result.
            Dim st As ServiceControllerStatus = sc.Status

        Catch ex As InvalidOperationException
            sc.Dispose()
            Return Nothing
        End Try

        Return sc

    End Function

End Class
