Imports Lorvivex.LicenseManagementSystem.ServiceProxy

''' <summary>
''' Every public method fetches the latest agent release from the master licenses web service and
''' compares its LaunchDate with the locally read release date. The release counts as new only when
''' the local date is empty or strictly earlier.
''' </summary>
Public Class WSNewVersionChecker
    Private Property _CurrentVersionReader As New CurrentVersionReader
    ''' <summary>
    ''' Returns True only when the service returned a release and it is newer. An unreachable
    ''' service, no release, an unparsable local date, or an equal or later local date all give
    ''' False.
    ''' </summary>
    Public Function CheckNewVersion() As Boolean
        Dim CurrentReleaseDateText As String
        Dim CurrentReleaseDate As Date
        Dim LastAgentUpdate As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOAgentupdates

        CurrentReleaseDateText = _CurrentVersionReader.ReadReleaseDate

        Try
            LastAgentUpdate = GetPocoAgentUpdate()
        Catch ex As Exception
            Console.WriteLine("No ha sido posible contactar con el servicio web que informa de las nuevas versiones")
            Return False
        End Try

        If IsNothing(LastAgentUpdate) Then
            Return False
        End If

        ' An empty or missing local date is treated as an unknown version, so any release from the
        ' service counts as new.
        If Not String.IsNullOrEmpty(CurrentReleaseDateText) Then
            If Not Date.TryParse(CurrentReleaseDateText, CurrentReleaseDate) Then
                Return False
            Else
                ' The same day on both sides counts as up to date, so nothing newer is reported.
                If CurrentReleaseDate >= LastAgentUpdate.LaunchDate Then
                    'La actual es mas reciente o igual a la última liberada
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Uses the same decision as CheckNewVersion, but writes a console message for each outcome and
    ''' the full release details when one is newer. Here the local date is read only after the
    ''' service has answered.
    ''' </summary>
    Public Function PrintNewVersionInfo() As Boolean
        Dim CurrentReleaseDateText As String
        Dim CurrentReleaseDate As Date
        Dim LastAgentUpdate As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOAgentupdates


        Try
            LastAgentUpdate = GetPocoAgentUpdate()
        Catch ex As Exception
            Console.WriteLine("No ha sido posible contactar con el servicio web que informa de las nuevas versiones")
            Return False
        End Try

        If IsNothing(LastAgentUpdate) Then
            Console.WriteLine("No existe una nueva versión para el agente de licencias de Lorvivex")
            Return False
        End If
        CurrentReleaseDateText = _CurrentVersionReader.ReadReleaseDate
        ' An empty local date skips the comparison and goes straight to printing the new release.
        If Not String.IsNullOrEmpty(CurrentReleaseDateText) Then
            If Not Date.TryParse(CurrentReleaseDateText, CurrentReleaseDate) Then
                Console.WriteLine("No se pudo comprobar la versión actual del agente")
                Return False
            Else
                If CurrentReleaseDate >= LastAgentUpdate.LaunchDate Then
                    Console.WriteLine("Su versión del agente está actualizada")
                    Console.WriteLine("La versión actual del agente fué lanzada el " & CurrentReleaseDate)
                    Console.WriteLine("La Última versión disponible es del " & LastAgentUpdate.LaunchDate)
                    Return False
                End If
            End If
        End If
        Console.WriteLine("Existe una nueva versión del agente de licencias de Lorvivex")
        Console.WriteLine("Recomendamos su actualización")
        Console.WriteLine("Datos de la nueva versión")
        Console.WriteLine("ID:" & LastAgentUpdate.Id)
        Console.WriteLine("Fecha de Lanzamiento:" & LastAgentUpdate.LaunchDate)
        Console.WriteLine("Código de actualización:" & LastAgentUpdate.UpdateCode)
        Console.WriteLine("Notas:" & LastAgentUpdate.Notes)
        Console.WriteLine("URL de descarga:" & LastAgentUpdate.Url)
        Return True
    End Function
    ''' <summary>
    ''' Opens a service client through ServiceFactory on each call, asks for the last agent update
    ''' and closes the client. Any exception raised inside is rethrown as
    ''' WebServiceUnreachableException, so callers only see that one type.
    ''' </summary>
    Private Function GetPocoAgentUpdate() As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOAgentupdates
        Try
            Dim oServiceFactory As New ServiceFactory
            Dim oMasterLicenseWS As IMasterLicensesWebservice = oServiceFactory.CreateMasterLicensesWebservice
            Dim LastAgentUpdate As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOAgentupdates
            LastAgentUpdate = oMasterLicenseWS.GetLastUpdateAgent
            oServiceFactory.CloseAndDispose(oMasterLicenseWS)
            Return LastAgentUpdate
        Catch ex As Exception
            Throw New WebServiceUnreachableException("No ha sido posible contactar con el servicio web que informa de las nuevas versiones")
        End Try

    End Function
    ''' <summary>
    ''' Same decision as CheckNewVersion, but returns the release record instead of True, and
    ''' Nothing for every negative case; MakeUpdateCommand downloads from the record's Url.
    ''' </summary>
    Public Function GetNewVersionData() As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOAgentupdates
        Dim CurrentReleaseDateText As String
        Dim CurrentReleaseDate As Date
        Dim LastAgentUpdate As Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.POCOAgentupdates

        CurrentReleaseDateText = _CurrentVersionReader.ReadReleaseDate()

        Try
            LastAgentUpdate = GetPocoAgentUpdate()
        Catch ex As Exception
            Console.WriteLine("No ha sido posible contactar con el servicio web que informa de las nuevas versiones")
            Return Nothing
        End Try

        If IsNothing(LastAgentUpdate) Then
            Return Nothing
        End If

        ' An empty local date means the release is returned without comparison.
        If Not String.IsNullOrEmpty(CurrentReleaseDateText) Then
            If Not Date.TryParse(CurrentReleaseDateText, CurrentReleaseDate) Then
                Return Nothing
            Else
                If CurrentReleaseDate >= LastAgentUpdate.LaunchDate Then
                    'La actual es mas reciente o igual a la última liberada
                    Return Nothing
                End If
            End If
        End If
        Return LastAgentUpdate
    End Function
End Class
