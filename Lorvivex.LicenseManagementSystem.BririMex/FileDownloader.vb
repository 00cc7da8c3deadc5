Public Class FileDownloader
    Public Property SourcePath As String

    Public Property DestinationPath As String

    Public Function DownloadFile() As Boolean
        Dim SourceUrl As Uri
        Try
            SourceUrl = New Uri(SourcePath)
            'Descargamos aparte, para no perder el archivo anterior si la descarga falla
            My.Computer.Network.DownloadFile(SourceUrl, DestinationPath & ".tmp", "", "", False, 100000, True)
            If IO.File.Exists(DestinationPath) Then
                'Borramos el archivo anterior si ya existe
                IO.File.Delete(DestinationPath)
            End If
            IO.File.Move(DestinationPath & ".tmp", DestinationPath)
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function
End Class
