' Downloads the file at URL to DestFilePath through a single WebClient created in the constructor,
' optionally setting network credentials on it first.
Imports System.Net

Public Class FileDownloader
    Private WithEvents _WebClient As WebClient

    Public Property DestFilePath As String
    Public Property URL As String


    Public Sub New()
        _WebClient = New WebClient()
    End Sub

    Public Sub New(DestFilePath As String, URL As String)
        Me.New()

        Me.DestFilePath = DestFilePath
        Me.URL = URL
    End Sub

    Public Sub DownloadFile(username As String, pwd As String)
        ' Both properties must be set; otherwise a NoNullAllowedException is thrown before
        ' credentials are applied.
        If String.IsNullOrEmpty(DestFilePath) Or String.IsNullOrEmpty(URL) Then
            Throw New NoNullAllowedException("You must stablish DestFilePath ans URL properties before starting the download")
        End If
        ' The credentials stay on the shared WebClient, so later calls to the parameterless
        ' DownloadFile reuse them.
        _WebClient.Credentials = New NetworkCredential(username, pwd)

        DownloadFile()
    End Sub

    Public Sub DownloadFile()
        _WebClient.DownloadFile(URL, DestFilePath)
    End Sub

End Class
