' Runs one agent cycle for the service and holds the helpers the service uses. A cycle builds a
' ping from the system values that the configuration's current profile asks for. It sends the ping
' to the master licenses web service, runs the actions in the configuration the server returns and
' stores that configuration. It then tries an agent update. The helpers load the stored
' configuration through Actions, write to the Windows event log under source "brileVel", append
' lines to a text file and pick random numbers from one shared Random.
Imports Lorvivex.LicenseManagementSystem.ServiceProxy
Imports Lorvivex.LicenseManagementSystem.Misc
Imports Lorvivex.LicenseManagementSystem.Misc.CryptoHelper
Imports System.Xml.Serialization
Imports System.IO
Imports Microsoft.Practices.Unity

Public Class Controller

#Region "Atributos"
    ''' <summary>
    ''' Both constructors set Source before any WriteEntry call can happen, so every entry is
    ''' written under the same source.
    ''' </summary>
    Private ReadOnly _Log As New System.Diagnostics.EventLog
    ''' <summary>
    ''' The seed is the current millisecond, so it is one of only 1000 values (0 to 999);
    ''' RandomNumber draws every value from this instance.
    ''' </summary>
    Private ReadOnly _Random As New Random(DateTime.Now.Millisecond)

    ''' <summary>
    ''' Supplies each value and the machine's unique ID that go into a ping.
    ''' </summary>
    Private ReadOnly _InfoExtractor As ISysInfoExtractor

    Public ReadOnly Actions As New Actions
    Public ReadOnly CommandsExecuter As New CommandsExecuter


    Private ReadOnly _AgentUpdater As New AgentUpdater

#End Region


#Region "Contructores"
    Public Sub New()
        _Log.Source = "brileVel"
        ' The extractor is resolved from the Unity container held by MiscIoC; the other
        ' constructor receives it from the caller instead.
        _InfoExtractor = MiscIoC.Container.Resolve(Of ISysInfoExtractor)()
    End Sub
    Public Sub New(ByVal serializer As ISerializer, ByVal InfoExtractor As ISysInfoExtractor)
        _Log.Source = "brileVel"
        _InfoExtractor = InfoExtractor
    End Sub
#End Region

    Public Function DoWork(config As ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.AgentServiceConfiguration) As Boolean

        ' The factory creates the web service client; CloseAndDispose below runs whether or not
        ' the ping succeeded, and webservice is still Nothing if building the ping or creating the
        ' client threw.
        Dim factory As New ServiceFactory
        Dim newConfiguration As ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.AgentServiceConfiguration
        Dim myCurrentInfo As ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.Ping
        Dim returnVal As Boolean = True
        Dim webservice As IMasterLicensesWebservice = Nothing
        Try
            myCurrentInfo = GetActualPingInformation(config)
            webservice = factory.CreateMasterLicensesWebservice()

            ' The server answers the ping with the configuration that replaces the current one.
            newConfiguration = webservice.Ping(myCurrentInfo)

            ProcessNewConfiguration(newConfiguration)
            ' The configuration is saved only after its commands ran; if ExecuteCommands throws,
            ' the old configuration stays stored and DoWork reports False, as it does when the
            ' new one can't be saved.
            If Not Actions.SaveNewConfiguration(newConfiguration) Then returnVal = False
        Catch
            ' Any exception from building the ping, calling the service, running commands or
            ' saving lands here unlogged and only marks the cycle as failed.
            returnVal = False
        End Try

        factory.CloseAndDispose(webservice)

        Try
            ' The update attempt runs even after a failed ping; DoWork returns False when either failed.
            returnVal = _AgentUpdater.TryUpdate() AndAlso returnVal
        Catch ex As Exception
            returnVal = False
        End Try

        Return returnVal

    End Function


    Public Function LoadConfiguration() As ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.AgentServiceConfiguration
        Return Actions.LoadConfiguration
    End Function
    Private Sub ProcessNewConfiguration(myNewConfiguration As ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.AgentServiceConfiguration)
        ' The profile's ExecuteActions array is copied to a list for CommandsExecuter; anything it
        ' throws reaches the Catch in DoWork.
        CommandsExecuter.ExecuteCommands(myNewConfiguration._CurrentProfile._ExecuteActions.ToList)
    End Sub

    Public Sub Log(message As String, type As System.Diagnostics.EventLogEntryType)
        _Log.WriteEntry(message, type)
    End Sub
    Public Sub Log(ByVal message As String)
        Log(message, System.Diagnostics.EventLogEntryType.Information)
    End Sub

    Public Sub Log(e As Exception)
        ' The message and the stack trace go into one Error entry, separated by a line break.
        Log(e.Message & Environment.NewLine & e.StackTrace, EventLogEntryType.Error)
    End Sub

    Public Sub LogToFile(path As String, message As String)
        ' Opens in append mode, creating the file if it is missing; each call adds one line of the
        ' form "<local time>-<message>".
        Dim file As New StreamWriter(path, True)
        file.Write(DateTime.Now.ToString + "-" + message + Environment.NewLine)
        file.Close()
    End Sub


    Public Function RandomNumber(MinNumber As Integer, MaxNumber As Integer) As Integer
        If MinNumber > MaxNumber Then
            Throw New ArgumentOutOfRangeException("MinNumber", "MinNumber can't be greater that MaxNumber")
        End If

        ' The upper bound is exclusive: (10, 20) yields 10 to 19, and (5, 5) yields 5.
        Return _Random.Next(MinNumber, MaxNumber)
    End Function


    Private Function GetActualPingInformation(config As ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.AgentServiceConfiguration) As ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.Ping

        'Create the ping without the certificate for now
        Dim ping As New ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts.Ping
        ' This is an upper bound, not a count: with 3 required items it is 2, so both arrays get
        ' indices 0 to 2; with no items it is -1, the arrays are empty and the loop doesn't run.
        Dim length = (config._CurrentProfile._RequiredInformation.Length - 1)
        ReDim ping.InformationTypes(length)
        ReDim ping.Values(length)

        For i As Integer = 0 To length
            Dim info = config._CurrentProfile._RequiredInformation(i)
            ' InformationTypes and Values are parallel arrays: index i holds a type and the value
            ' extracted for that type.
            ping.InformationTypes(i) = CType(info, SysInfoEnum)
            ping.Values(i) = _InfoExtractor.GetSysInfo(CType(info, SysInfoEnum))
        Next


        ping.IdUnique = _InfoExtractor.IdUniqueComputer

        If config._DoLog Then
            LogToFile(config._LogFilePath, "Información extraida con éxito")
        End If

        Return ping

    End Function

End Class
