' Deletes every existing file among the configured distributor paths and prints the outcome of
' each attempt; missing paths produce no output.
Imports System.IO
Imports Lorvivex.LicenseManagementSystem.ZaldaRen.Main


Public Class DelDistribFileCommand
    Inherits BaseCommand

    Public Sub New()
        Me.CommandName = "DelDisFile"
        Me.MinOptions = 0

    End Sub

    Public Overrides Function Execute() As Boolean
        Dim fileList As List(Of String) = AgentConfig.Instance.DistributorFilePathList

        Console.WriteLine(Environment.NewLine)
        ' A path listed twice is deleted on its first pass and skipped by File.Exists on the
        ' second.
        For Each filePath As String In fileList

            If File.Exists(filePath) Then
                Console.WriteLine("Se intentará borrar el archivo->" & filePath)
                Try
                    File.Delete(filePath)
                    Console.WriteLine(ControlChars.Tab & "Archivo borrado correctamente")

                Catch ex As Exception
                    Console.WriteLine(ControlChars.Tab & "No puedo borrarse el archivo")
                    Console.WriteLine(ControlChars.Tab & "Verifique que no está en uso y que cuenta con los permisos adecuados")
                End Try
            End If

        Next

        ' True is returned even when some deletions failed, and those failures appear only in the
        ' console output.
        Return True

    End Function


End Class
