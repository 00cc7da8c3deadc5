Imports Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts
Imports Lorvivex.LicenseManagementSystem.BririMex
Imports Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.Misc


Public Class CommandsExecuter
    Public Sub New()
    End Sub

    Public Sub ExecuteCommands(agentServiceActionList As List(Of AgentServiceAction))
        Dim command As BaseCommand
        For Each agentServiceAction In agentServiceActionList
            command = CommandFactory.GetCommand(agentServiceAction._ActionCommand)
            If Not IsNothing(command) Then
                If command.Validate = String.Empty Then
                    Try
                        command.Execute()
                    Catch
                    End Try
                End If
            End If
        Next
    End Sub


End Class
