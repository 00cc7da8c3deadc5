Namespace Global.Lorvivex.LicenseManagementSystem.ServiceLayerContract
''' <summary>
''' The ping service's configuration, as the server sends it and as the service stores it (BinaryFormatter).
''' Serializable: its wire names are the backing fields (_AutoClose, _CurrentProfile, ...). Intervals and retry
''' times are minutes, Lapse is days.
''' </summary>
<Serializable()>
Public Class AgentServiceConfiguration
    Public Property AutoClose As Boolean
    Public Property DoLog As Boolean
    Public Property EndInterval As Integer
    Public Property ForcePing As Boolean
    Public Property Lapse As Integer
    Public Property LastPing As Date
    Public Property LogFilePath As String
    Public Property Retries As Integer
    Public Property RetryTime As Integer
    Public Property StartInterval As Integer
    Public Property CurrentProfile As New Contracts.Profile
End Class
End Namespace
