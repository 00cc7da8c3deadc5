' The whole command is delegated to the version checker, and that checker's Boolean result becomes
' the command's result.
Imports Microsoft.Win32

Public Class CheckUpdateCommand
    Inherits BaseCommand

    Private _Ws As New WSNewVersionChecker

    Public Sub New()
        Me.CommandName = "CheckUpdate"
        Me.MinOptions = 0

    End Sub


    Public Overrides Function Execute() As Boolean
        Return _Ws.PrintNewVersionInfo
    End Function

End Class
