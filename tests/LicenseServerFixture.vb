Imports System.Configuration
Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Configuration
Imports System.Xml.Serialization
Imports LicenseServer
Imports Xunit

''' <summary>
''' Starts the licence server stand-in in this process, at the address the tests' configuration names, over a copy of
''' its data file that each test may rewrite.
''' </summary>
Public Class LicenseServerFixture
    Implements IDisposable

    ''' <summary>
    ''' A unique folder per fixture, holding the data file and the Updates folder.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "LicenseServer" & Guid.NewGuid().ToString("N"))
    Public ReadOnly DataFile As String = Path.Combine(Folder, "LicenseServerData.xml")
    Private ReadOnly _Host As ServiceHost

    Public Sub New()
        ' The port is read from the client configuration, so the server listens where the clients
        ' connect.
        Dim client = CType(ConfigurationManager.GetSection("system.serviceModel/client"), ClientSection)
        ' Runs before Start so the data file exists when the server starts.
        Reset()
        _Host = LicenseServer.LicenseServer.Start(DataFile, client.Endpoints(0).Address.Port)
    End Sub

    Public Sub Reset()
        Directory.CreateDirectory(Path.Combine(Folder, "Updates"))
        ' Overwrites any test's changes with the data file and installer from the test output
        ' folder.
        File.Copy("LicenseServerData.xml", DataFile, True)
        File.Copy("Updates/ObmezaAgentSetup.exe", Path.Combine(Folder, "Updates", "ObmezaAgentSetup.exe"), True)
        ' Locked while clearing because the server adds to Received from its own threads.
        SyncLock LicenseServer.LicenseServer.Received
            LicenseServer.LicenseServer.Received.Clear()
        End SyncLock
    End Sub

    Public Function Data() As LicenseServerData
        Using reader = File.OpenRead(DataFile)
            ' Reads the file as it is now, including a test's changes made through Save.
            Return CType(New XmlSerializer(GetType(LicenseServerData)).Deserialize(reader), LicenseServerData)
        End Using
    End Function

    Public Sub Save(ByVal data As LicenseServerData)
        Using writer = File.Create(DataFile)
            Call New XmlSerializer(GetType(LicenseServerData)).Serialize(writer, data)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes the host once the whole collection has finished.
        _Host.Close()
    End Sub
End Class

''' <summary>
''' One fixture is shared by every class in the "LicenseServer" collection, and xUnit runs those
''' classes one at a time.
''' </summary>
<CollectionDefinition("LicenseServer")>
Public Class LicenseServerCollection
    Implements ICollectionFixture(Of LicenseServerFixture)
End Class
