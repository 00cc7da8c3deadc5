Imports System.IO
Imports System.Runtime.InteropServices
Imports Lorvivex.LicenseManagementSystem.Misc
Imports Lorvivex.LicenseManagementSystem.Misc.Main
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Main
Imports Lorvivex.LicenseManagementSystem.ServiceProxy

Namespace Main
''' <summary>
''' The licence agent that programs reach through COM (QuaveNor's AgentWrapper20 creates one for each call, so it keeps
''' no state). InvokeFunction hands each function on to the member of its name.
''' </summary>
<ComVisible(True), ProgId("Lorvivex.LicenseManagementSystem.ZaldaRen.Main.Agent")>
Public Class Agent

    Public Function ImplementedFunctions() As String()
        Return {"CheckForExecuteVersion", "MainRequestAgent"}
    End Function

    ''' <summary>
    ''' CheckForExecuteVersion: product name, major version, mode id. MainRequestAgent: program name, version id,
    ''' licence type id, mode id. Another name throws ArgumentException.
    ''' </summary>
    Public Function InvokeFunction(ByVal FunctionName As String, ByRef params() As String) As Object
        Select Case FunctionName
            Case "CheckForExecuteVersion"
                Return CheckForExecuteVersion(params(0), CInt(params(1)), CInt(params(2)))
            Case "MainRequestAgent"
                Return MainRequestAgent(params(0), CInt(params(1)), CInt(params(2)), CInt(params(3)))
        End Select
        Throw New ArgumentException("El agente no implementa la función " & FunctionName, "FunctionName")
    End Function

    ''' <summary>
    ''' The licence this machine's licence file holds for the product; Nothing when there is no file, the file belongs
    ''' to another machine, or no licence fits.
    ''' </summary>
    Public Function CheckForExecuteVersion(ByVal ProductName As String, ByVal MayorVersion As Integer, ByVal IdMode As Integer) As LicenseCheckExecuteVersionInfo
        Dim path = AgentConfig.Instance.LicenseFileDestinationPathList.FirstOrDefault(Function(p) File.Exists(p))
        If path Is Nothing Then Return Nothing
        Dim license As New LicenseFile()
        license.XMLDeSerializeFromDisk(path)
        If Not license.CheckIdUnique(New SysInfoExtractor().IdUniqueComputer()) Then Return Nothing
        Return license.CheckForExecuteVersion(ProductName, MayorVersion, IdMode)
    End Function

    ''' <summary>
    ''' Asks the client for the program's licence (frmClient) and sends the request with this machine's data to the
    ''' licence server. Returns the server's answer, or Nothing when the dialog is cancelled.
    ''' </summary>
    Public Function MainRequestAgent(ByVal ProgramName As String, ByVal IdVersion As Integer, ByVal IdLicenseType As Integer, ByVal IdMode As Integer) As POCOResponseToRequest
        Dim request As RequestFromAgentInformation
        Using form As New frmClient(ProgramName)
            If form.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return Nothing
            request = New RequestFromAgentInformation With {
                .IdUniqueComputer = New SysInfoExtractor().IdUniqueComputer(), .ComputerName = Environment.MachineName,
                .ComputerUserName = Environment.UserName, .IdVersion = IdVersion, .IdLicenseType = IdLicenseType, .IdMode = IdMode,
                .ImAClient = Not form.NotClientButWantADemo, .ClientUsername = form.ClientUserName, .ClientPassword = form.ClientPassword,
                .IHaveAnAuthKey = form.HaveAnAuthKey, .AuthKey = form.AuthKey}
        End Using
        Dim factory As New ServiceFactory()
        Dim ws = factory.CreateMasterLicensesWebservice()
        Try
            Return ws.MainRequestAgent(request, Nothing)
        Finally
            factory.CloseAndDispose(ws)
        End Try
    End Function
End Class
End Namespace
