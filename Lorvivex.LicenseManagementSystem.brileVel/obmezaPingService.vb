' Windows service that loads the stored agent configuration on start and schedules a
' System.Threading.Timer that calls Controller.DoWork. The service stops itself after a run
' succeeds, when no ping is due or when retries run out. The first tick comes after 5 seconds in
' force mode; otherwise it comes after a random number of minutes between the configured start and
' end interval. Later ticks come every RetryTime minutes. OnStart sets _Config and _ForceMode, and
' each tick reads them and updates _Retries.
Imports Lorvivex.LicenseManagementSystem.Misc
Imports Lorvivex.LicenseManagementSystem.Misc.CryptoHelper
Imports System.ServiceProcess
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class obmezaPingService
    Inherits System.ServiceProcess.ServiceBase

    'UserService reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Punto de entrada principal del proceso
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New obmezaPingService}
        ' ServiceBase.Run blocks for as long as the service runs.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Requerido por el Diseñador de componentes
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CanPauseAndContinue = True
        Me.CanShutdown = True
        Me.ServiceName = "Lorvivex Servicio Licencias"
    End Sub

#Region "Atributos"
    Private ReadOnly _Controller As Controller
    Private _Config As ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.AgentServiceConfiguration
    Private _Timer As Timer
    ''' <summary>
    ''' Counts failed DoWork runs in this process; nothing in this class resets it.
    ''' </summary>
    Private _Retries As Integer = 0
    Private _ForceMode As Boolean
    Private _ForceModeStatus As New ForceModeStatus
#End Region

#Region "Constructores"
    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        _Controller = New Controller
        ' _Config starts as an empty configuration so LogToFile can read _DoLog before the stored
        ' configuration is loaded.
        _Config = New ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.AgentServiceConfiguration
    End Sub
#End Region

#Region "Eventos"

    ''' <summary>
    ''' Carga el archivo de configuración, si no se puede cargar, detiene el servicio
    ''' si se carga configura el timer para la ejecucion de los trabajos
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' OnStart blocks for ten seconds before it loads the configuration or creates the timer.
        Threading.Thread.Sleep(10000)

        Try
            _Config = _Controller.LoadConfiguration()
        Catch
            ' A non-zero ExitCode followed by Stop ends the service and reports the start as
            ' failed.
            ExitCode = 1
            _Controller.Log("Error leyendo el archivo de configuración en ", EventLogEntryType.Error)
            Me.Stop()
            Exit Sub
        End Try
        LogToFile("Archivo de Configuración cargado con éxito")

        Dim autoEvent As TimerCallback
        Dim firstExecution As Integer

        Try
            ' Force mode is read once; _ForceMode stays True for the whole run even after
            ' DisableForceMode is called, so every tick skips the lapse check.
            _ForceMode = _ForceModeStatus.CheckForceMode()
            autoEvent = AddressOf Me.OnTimedEvent

            If _ForceMode Then
                LogToFile("Modo Forzado Activado")
                ' The period is in milliseconds: a RetryTime of 30 gives 30 * 1000 * 60 =
                ' 1,800,000.
                _Timer = New System.Threading.Timer(autoEvent, Nothing, 5000, _Config._RetryTime * 1000 * 60)
                _ForceModeStatus.DisableForceMode()
            Else
                LogToFile("Modo Forzado NO Activado")
                ' Example: StartInterval 10 and EndInterval 20 draw 10 to 19, and a draw of 15
                ' puts the first tick at 900,000 ms.
                Dim Start As Integer = _Controller.RandomNumber(_Config._StartInterval, _Config._EndInterval)
                'Minutes In Milliseconds
                firstExecution = Start * 1000 * 60
                _Timer = New System.Threading.Timer(autoEvent, Nothing, firstExecution, _Config._RetryTime * 1000 * 60)
            End If

            LogToFile("Inicialización terminada")

        Catch ex As Exception
            ExitCode = 1
            _Controller.Log("Durante la inicialización", EventLogEntryType.Error)
            Me.Stop()
        End Try

    End Sub


    Private Sub OnTimedEvent()

        If Not _ForceMode Then
            ' Only the date of the last ping counts: a ping at 18:00 on day D with Lapse 7 stops
            ' the service at every tick until midnight at the start of day D+7. ForcePing
            ' overrides this check.
            If _Config._LastPing.Date.AddDays(_Config._Lapse) > DateTime.Now AndAlso Not _Config._ForcePing Then
                LogToFile("No hay acciones planificadas")
                Me.Stop()
                Exit Sub
            End If
        End If

        ' With a configured Retries of 3, three failed runs are allowed and the fourth tick stops
        ' the service; with 0, the first tick stops it without doing any work.
        If _Retries >= _Config._Retries Then
            LogToFile("Máximos reintentos alcanzados")
            _Controller.Log("Error leyendo el archivo de configuración", EventLogEntryType.Warning)
            Me.Stop()
            Exit Sub
        End If

        If Not _Controller.DoWork(_Config) Then
            LogToFile("Se encontró un problema al realizar las acciones")
            _Retries += 1
        Else
            LogToFile("Acciones realizadas con éxito")
            ' One successful run is enough; stopping the service ends the timer.
            Me.Stop()
        End If

    End Sub

    ''' <summary>
    ''' Any error while writing the file goes to the event log as a warning, so it never reaches
    ''' OnStart or the timer callback.
    ''' </summary>
    Private Sub LogToFile(message As String)
        Try
            If _Config._DoLog Then
                _Controller.LogToFile(_Config._LogFilePath, message)
            End If
        Catch
            _Controller.Log("Failig to log to file", EventLogEntryType.Warning)
        End Try
    End Sub

#End Region

End Class
