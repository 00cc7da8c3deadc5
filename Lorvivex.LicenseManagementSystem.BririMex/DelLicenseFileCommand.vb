' Deletes each existing file among the license destination paths from the agent configuration and
' reports success or failure per file. Nonexistent paths are passed over without output.
Imports System.IO
Imports Lorvivex.LicenseManagementSystem.ZaldaRen.Main


Public Class DelLicenseFileCommand
    Inherits BaseCommand

    Public Sub New()
        Me.CommandName = "DelLicFile"
        Me.MinOptions = 0
    End Sub

    Public Overrides Function Execute() As Boolean
        Dim fileList As List(Of String) = AgentConfig.Instance.LicenseFileDestinationPathList

        Console.WriteLine(Environment.NewLine)
        For Each filePath As String In fileList

            If File.Exists(filePath) Then
                Console.WriteLine("Se intentará borrar el archivo->" & filePath)
                Try
                    ' Any exception, such as a locked file or a missing permission, is caught per
                    ' file, so the remaining paths are still processed.
                    File.Delete(filePath)
                    Console.WriteLine(ControlChars.Tab & "Archivo borrado correctamente")

                Catch ex As Exception
                    Console.WriteLine(ControlChars.Tab & "No puedo borrarse el archivo")
                    Console.WriteLine(ControlChars.Tab & "Verifique que no está en uso y que cuenta con los permisos adecuados")
                End Try
            End If

        Next

        ' The result is True however many deletions failed.
        Return True
    End Function


End Class
