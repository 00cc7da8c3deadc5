' Deletes every existing file among the configured client paths and reports each attempt. Paths
' that do not exist are skipped silently, and a failed delete is reported without stopping the
' loop.
Imports System.IO
Imports Lorvivex.LicenseManagementSystem.ZaldaRen.Main


Public Class DelClientFileCommand
    Inherits BaseCommand

    Public Sub New()
        Me.CommandName = "DelCliFile"
        Me.MinOptions = 0


    End Sub


    Public Overrides Function Execute() As Boolean
        Dim fileList As List(Of String) = AgentConfig.Instance.ClientFilePathList

        ' Distinct uses case-sensitive string comparison, so each exact path is visited once,
        ' while paths differing only in case are still tried separately.
        Dim filePerDistinctList = fileList.Distinct

        Console.WriteLine(Environment.NewLine)
        For Each filePath As String In filePerDistinctList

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

        Return True
    End Function


End Class
