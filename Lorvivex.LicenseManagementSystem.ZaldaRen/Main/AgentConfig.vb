Imports System.IO
Imports Lorvivex.LicenseManagementSystem.Misc

Namespace Main
''' <summary>
''' The agent's settings: where the client, distributor and licence files are kept (the same folders the ping service
''' uses: ALLUSERSPROFILE, CommonApplicationData and APPDATA, each with \Lorvivex\Licenses\), and the address of the
''' licence web application.
''' </summary>
Public Class AgentConfig
    Public Shared ReadOnly Instance As New AgentConfig

    Private Const ClientFileName As String = "Client.bin"
    Private Const DistributorFileName As String = "Distributor.bin"
    Private Const LicenseFileName As String = "License.lic"

    Private Function PathList(ByVal fileName As String) As List(Of String)
        Return New List(Of String) From {
            Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Lorvivex\Licenses\" & fileName,
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Lorvivex\Licenses\" & fileName,
            Environment.GetEnvironmentVariable("APPDATA") & "\Lorvivex\Licenses\" & fileName}
    End Function

    Public ReadOnly Property ClientFilePathList As List(Of String)
        Get
            Return PathList(ClientFileName)
        End Get
    End Property

    Public ReadOnly Property DistributorFilePathList As List(Of String)
        Get
            Return PathList(DistributorFileName)
        End Get
    End Property

    Public ReadOnly Property LicenseFileDestinationPathList As List(Of String)
        Get
            Return PathList(LicenseFileName)
        End Get
    End Property

    ''' <summary>
    ''' The licence web application's base address, ending in "/" (setting InternetApplicationPath).
    ''' </summary>
    Public ReadOnly Property InternetApplicationPath As String
        Get
            Return My.Settings.InternetApplicationPath
        End Get
    End Property

    ''' <summary>
    ''' The remembered client from the newest client file, or Nothing when there is none or it can't be read.
    ''' </summary>
    Public Function GetClientData() As DataClient
        Try
            Dim newest = ClientFilePathList.Where(Function(p) File.Exists(p)).OrderByDescending(Function(p) File.GetLastWriteTime(p)).FirstOrDefault()
            If newest Is Nothing Then Return Nothing
            Return New Serializer().BinaryDeserializeFromByteArray(Of DataClient)(File.ReadAllBytes(newest))
        Catch
            Return Nothing
        End Try
    End Function
End Class
End Namespace
