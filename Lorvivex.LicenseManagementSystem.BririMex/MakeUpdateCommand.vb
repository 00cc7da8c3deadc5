Imports Lorvivex.LicenseManagementSystem.ServiceProxy
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts

''' <summary>
''' Fetches the newest agent release from the web service, downloads its installer into the shared
''' updates folder and starts it. It does this only when the service reports a release newer than
''' the installed one.
''' </summary>
Public Class MakeUpdateCommand
    Inherits BaseCommand
    Private Property _FileDownloader As New FileDownloader
    Private Property _CheckUpdate As New WSNewVersionChecker
    Public Sub New()
        CommandName = "MakeUpdate"
        MinOptions = 0

    End Sub
    ''' <summary>
    ''' Returns False at the first failed step. Returns True once the installer process is started,
    ''' without waiting for it to finish.
    ''' </summary>
    Public Overrides Function Execute() As Boolean
        Dim WebserviceResponse As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOAgentupdates
        Dim UpdateFolder As String
        'recuperamos los datos de la ultima actualizacion
        WebserviceResponse = _CheckUpdate.GetNewVersionData()

        ' Nothing here covers every negative outcome of GetNewVersionData: an unreachable service,
        ' no update, an unreadable local date, or an agent that is already current.
        If IsNothing(WebserviceResponse) Then
            Console.WriteLine("No se realizará la actualización")
            Return False
        End If

        ' The folder must exist before the download writes into it.
        If Not CreateUpdateFolder() Then
            Console.WriteLine("No se ha podido crear la carpeta para almacenar las actualizaciones")
            Console.WriteLine("Confirme que cuenta con los permisos adecuados")
            Return False
        End If

        ' Must match the path built in CreateUpdateFolder; change both together.
        UpdateFolder = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Lorvivex\Licenses\Updates"

        _FileDownloader.SourcePath = WebserviceResponse.Url
        ' The file name is the launch date's short form with slashes turned into dashes, so a
        ' day/month/year form becomes day-month-year.exe. The form depends on the current culture.
        _FileDownloader.DestinationPath = UpdateFolder & "\" & WebserviceResponse.LaunchDate.ToShortDateString.Replace("/", "-") & ".exe"

        If Not _FileDownloader.DownloadFile() Then
            Console.WriteLine("No se ha podido descargar la actualización")
            Return False
        End If
        'Ahora lanzamos el archivo
        Console.WriteLine("Se va a lanzar la actualización " & WebserviceResponse.LaunchDate)
        Process.Start(_FileDownloader.DestinationPath)
        Return True
    End Function
    ''' <summary>
    ''' Returns True when the folder already exists or was created; any exception, such as denied
    ''' access, gives False.
    ''' </summary>
    Private Function CreateUpdateFolder() As Boolean
        Dim UpdateFoldersPath As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Lorvivex\Licenses\Updates"

        Try
            If Not IO.Directory.Exists(UpdateFoldersPath) Then
                IO.Directory.CreateDirectory(UpdateFoldersPath)
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
End Class
