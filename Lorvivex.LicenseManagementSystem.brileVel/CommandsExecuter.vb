Imports Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts
Imports Lorvivex.LicenseManagementSystem.BririMex
Imports Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.Misc


''' <summary>
''' Runs a batch of agent service actions through CommandFactory.
''' </summary>
Public Class CommandsExecuter
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Runs every valid command even when one fails; the last failure is thrown once all have run.
    ''' </summary>
    Public Sub ExecuteCommands(agentServiceActionList As List(Of AgentServiceAction))
        Dim command As BaseCommand
        Dim failure As Exception = Nothing
        For Each agentServiceAction In agentServiceActionList
            ' The factory returns Nothing for an action command it does not know, and that action
            ' is skipped without error.
            command = CommandFactory.GetCommand(agentServiceAction._ActionCommand)
            If Not IsNothing(command) Then
                ' An empty Validate result means the command may run; any other text skips it
                ' silently.
                If command.Validate = String.Empty Then
                    Try
                        command.Execute()
                    Catch ex As Exception
                        ' A later failure replaces an earlier one, so only the last is kept.
                        failure = ex
                    End Try
                End If
            End If
        Next
        If failure IsNot Nothing Then Throw failure
    End Sub


End Class
