Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports Lorvivex.LicenseManagementSystem.Misc.Main
Imports Lorvivex.LicenseManagementSystem.QuaveNor.Main
Imports Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts
Imports Lorvivex.LicenseManagementSystem.ZaldaRen

''' <summary>
''' The agent as a COM host reaches it, through AgentWrapper20. Its dialog is answered from the test (an X display is
''' needed: .ci/run starts Xvfb).
''' </summary>
<Collection("LicenseServer")>
Public Class AgentTests
    Private ReadOnly _Server As LicenseServerFixture
    ''' <summary>
    ''' The licence file lives in the folder that LicensesFolder gives for ALLUSERSPROFILE. The
    ''' tests write and delete it there.
    ''' </summary>
    Private ReadOnly _LicenseFile As String = Path.Combine(LicensesFolder("ALLUSERSPROFILE"), "License.lic")

    ''' <summary>
    ''' xUnit builds a new instance for every test. So before each test this calls Reset on the
    ''' shared fixture and deletes the licence file and each Client.bin in the two folders. The
    ''' LicenseServer collection keeps these tests from running in parallel.
    ''' </summary>
    Public Sub New(server As LicenseServerFixture)
        _Server = server
        _Server.Reset()
        File.Delete(_LicenseFile)
        ' GetFiles with this pattern searches only the top directory of each folder, not its
        ' subfolders.
        For Each client In Directory.GetFiles(LicensesFolder("ALLUSERSPROFILE"), "Client.bin").Concat(Directory.GetFiles(LicensesFolder("APPDATA"), "Client.bin"))
            File.Delete(client)
        Next
    End Sub

    <Fact>
    Public Sub TheWrapperListsTheAgentsFunctionsAndRefusesOthers()
        Dim wrapper As New AgentWrapper20()
        ' Exactly these two names must be listed, in this order.
        Assert.Equal({"CheckForExecuteVersion", "MainRequestAgent"}, wrapper.ImplementedFunctions())
        ' A function that is not listed must throw, and the exception message must name it.
        Dim failure = Assert.ThrowsAny(Of Exception)(Function() wrapper.InvokeFunction("GetLicenseFile", {}))
        Assert.Contains("GetLicenseFile", failure.Message)
    End Sub

    <Fact>
    Public Sub CheckForExecuteVersionFindsNoLicence()
        Dim wrapper As New AgentWrapper20()
        ' This case must give Nothing three times: with no licence file, with another machine's
        ' file, and with this machine's expired licence.
        Dim params = {"Gestor", "3", "1"}
        Assert.Null(wrapper.InvokeFunction("CheckForExecuteVersion", params))

        ' A licence file of another machine.
        Dim license As New LicenseFile()
        ' The node matches Gestor, version 3, mode 1 and expires a year ahead. Only the machine id
        ' differs, so that id alone must cause the refusal.
        license.RootNode.UniqueIdComputer = "OTRO-EQUIPO"
        license.DataNodes.Add(New LicenseFileDataNode With {.ProgramName = "Gestor", .CompleteVersion = "3.0.0", .IdProductMode = 1,
                                                            .CaducityDate = Date.Today.AddYears(1)})
        license.XMLSerializeToDisk(_LicenseFile)
        Assert.Null(wrapper.InvokeFunction("CheckForExecuteVersion", params))

        ' This machine's, with an expired licence.
        license.RootNode.UniqueIdComputer = New SysInfoExtractor().IdUniqueComputer()
        ' Now the id is this machine's, and only the date fails: the licence expired yesterday.
        license.DataNodes(0).CaducityDate = Date.Today.AddDays(-1)
        license.XMLSerializeToDisk(_LicenseFile)
        Assert.Null(wrapper.InvokeFunction("CheckForExecuteVersion", params))
    End Sub

    <Fact>
    Public Sub MainRequestAgentSendsTheDialogsAnswersAndReturnsTheRefusal()
        Dim wrapper As New AgentWrapper20()
        ' The first lambda works the frmClient dialog. The second is the call that opens the
        ' dialog and whose result is returned.
        Dim answer = Answering(Of frmClient)(Sub(dialog)
                                   Assert.Equal("Gestor", Find(Of Label)(dialog, "lblProgramName").Text)
                                   Find(Of TextBox)(dialog, "TxtUserName").Text = " cliente1 "
                                   Find(Of TextBox)(dialog, "TxtPassword").Text = "secreto"
                                   Find(Of Button)(dialog, "CmdOk").PerformClick()
                               End Sub, Function() wrapper.InvokeFunction("MainRequestAgent", {"Gestor", "12", "2", "1"}))
        Assert.False(answer.HasBeenAcepted)
        Assert.Equal("Solicitud rechazada", answer.ShortDescription)
        ' Single requires this request to be the only one the server holds. That relies on the
        ' Reset done in the constructor.
        Dim request = LicenseServer.LicenseServer.Received.OfType(Of RequestFromAgentInformation)().Single()
        Assert.Equal("cliente1", request.ClientUsername)
        Assert.Equal("secreto", request.ClientPassword)
        Assert.True(request.ImAClient)
        Assert.False(request.IHaveAnAuthKey)
        ' The string parameters "12", "2", "1" map in order to IdVersion, IdLicenseType and
        ' IdMode.
        Assert.Equal({12, 2, 1}, {request.IdVersion, request.IdLicenseType, request.IdMode})
        Assert.Equal(New SysInfoExtractor().IdUniqueComputer(), request.IdUniqueComputer)
        Assert.Equal(Environment.MachineName, request.ComputerName)
        Assert.Equal(Environment.UserName, request.ComputerUserName)

        answer = Answering(Of frmClient)(Sub(dialog)
                               ' Checking the auth key clears and disables the user name, as
                               ' TheDialogsRules shows. So this request carries only the key.
                               Find(Of CheckBox)(dialog, "ChkAuthKey").Checked = True
                               Find(Of TextBox)(dialog, "txtProductKey").Text = "AB-12-CD"
                               Find(Of Button)(dialog, "CmdOk").PerformClick()
                           End Sub, Function() wrapper.InvokeFunction("MainRequestAgent", {"Gestor", "12", "2", "1"}))
        request = LicenseServer.LicenseServer.Received.OfType(Of RequestFromAgentInformation)().Last()
        Assert.True(request.IHaveAnAuthKey)
        ' The key typed as "AB-12-CD" reaches the server with its dashes removed.
        Assert.Equal("AB12CD", request.AuthKey)
        Assert.False(answer.HasBeenAcepted)

        ' Closing the dialog without OK makes the call return Nothing and sends nothing.
        Assert.Null(Answering(Of frmClient)(Sub(dialog) dialog.Close(), Function() wrapper.InvokeFunction("MainRequestAgent", {"Gestor", "12", "2", "1"})))
    End Sub

    <Fact>
    Public Sub TheDialogsRules()
        Using dialog As New frmClient("Gestor")
            ' Show is not modal, so each PerformClick below runs its handler directly on this
            ' thread.
            dialog.Show()
            Dim user = Find(Of TextBox)(dialog, "TxtUserName")
            Dim password = Find(Of TextBox)(dialog, "TxtPassword")
            Dim authKey = Find(Of CheckBox)(dialog, "ChkAuthKey")
            Dim productKey = Find(Of TextBox)(dialog, "txtProductKey")
            Dim notAClient = Find(Of CheckBox)(dialog, "ChkImNotAnUser")
            Dim ok = Find(Of Button)(dialog, "CmdOk")
            Assert.True(password.UseSystemPasswordChar)
            Assert.False(productKey.Enabled)

            ' Each refusal shows a message: close it as soon as it is open.
            Dim messages = 0
            ' A refusal opens a modal message that blocks PerformClick. This WinForms timer ticks
            ' on the message loop that the message pumps, so it can close the message. Without it
            ' the test would hang.
            Dim closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        ' ToList copies the open forms first, because closing a
                                        ' form changes Application.OpenForms during the loop.
                                        For Each message In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot dialog).ToList()
                                            messages += 1
                                            message.Close()
                                        Next
                                    End Sub
            closer.Start()

            user.Text = "cliente1"
            ' A user name with no password is refused. One message appears and DialogResult stays
            ' None.
            ok.PerformClick()
            Assert.Equal(1, messages)
            Assert.Equal(DialogResult.None, dialog.DialogResult)

            authKey.Checked = True
            Assert.True(productKey.Enabled)
            Assert.False(user.Enabled)
            Assert.Equal("", user.Text)
            Assert.False(notAClient.Enabled)
            ' With the auth key checked and the product key left empty, the dialog refuses again,
            ' which brings the count to 2.
            ok.PerformClick()
            Assert.Equal(2, messages)
            Assert.Equal(DialogResult.None, dialog.DialogResult)

            authKey.Checked = False
            notAClient.Checked = True
            Assert.False(authKey.Enabled)
            Assert.False(password.Enabled)
            ' A non-client needs neither credentials nor a key. So OK is accepted with no new
            ' message, DialogResult becomes OK and NotClientButWantADemo is set.
            ok.PerformClick()
            ' The timer is stopped before the asserts, so a late tick cannot change the count.
            closer.Stop()
            Assert.Equal(2, messages)
            Assert.Equal(DialogResult.OK, dialog.DialogResult)
            Assert.True(dialog.NotClientButWantADemo)
        End Using
    End Sub

    <Fact>
    Public Sub TheDialogRemembersTheClient()
        Using stream = File.Create(Path.Combine(LicensesFolder("APPDATA"), "Client.bin"))
            ' This writes the remembered client the way the dialog reads it: a
            ' BinaryFormatter-serialized DataClient in the APPDATA folder.
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(stream, New DataClient With {.UserName = "recordado", .Password = "clave"})
        End Using
        ' The dialog is never shown. Building it is enough to fill the user name and password from
        ' Client.bin.
        Using dialog As New frmClient("Gestor")
            Assert.Equal("recordado", Find(Of TextBox)(dialog, "TxtUserName").Text)
            Assert.Equal("clave", Find(Of TextBox)(dialog, "TxtPassword").Text)
        End Using
    End Sub
End Class
