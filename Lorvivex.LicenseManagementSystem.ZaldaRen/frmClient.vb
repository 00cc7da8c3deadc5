''' <summary>
''' A dialog that asks how the user will license the named program: with a user name and password,
''' with an authorization key, or as a non-client who wants a demo. The two check boxes exclude each
''' other and clear and lock the credential boxes. On OK, the input is checked and copied into the
''' public properties, and DialogResult is set so the caller can read those properties after
''' ShowDialog returns. Stored credentials from the agent configuration fill the fields when the
''' form is built.
''' </summary>
Public Class frmClient

    Public Property HaveAnAuthKey As Boolean
    Public Property ClientUserName As String
    Public Property ClientPassword As String
    Public Property AuthKey As String
    Public Property NotClientButWantADemo As Boolean
    Public Property ProgramName As String

    Private Property LocalizatorHelper As New FormsLocalizatorHelper

    Public Sub New(ByVal NameOfTheProgram As String)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

        ProgramName = NameOfTheProgram

        '-- Agrego el nombre del programa al form para que sirva como
        '   mensaje para identificar el programa.
        me.Text = ProgramName & " - " & me.Text
        lblProgramName.Text = NameOfTheProgram

        ' This runs after InitializeComponent, so the text boxes already exist when the stored
        ' values are written.
        tryLoadClientData()

    End Sub

    Private Sub ChkImNotAnUser_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkImNotAnUser.CheckedChanged
        If ChkImNotAnUser.Checked Then
            TxtUserName.Text = String.Empty
            TxtPassword.Text = String.Empty
        End If
        TxtUserName.Enabled = Not ChkImNotAnUser.Checked
        TxtPassword.Enabled = Not ChkImNotAnUser.Checked
        ' Locking the key option while demo mode is checked keeps the two modes exclusive, and
        ' ChkAuthKey_CheckedChanged does the reverse.
        ChkAuthKey.Enabled = Not ChkImNotAnUser.Checked
    End Sub

    Private Sub ChkAuthKey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAuthKey.CheckedChanged
        txtProductKey.Enabled = ChkAuthKey.Checked
        If ChkAuthKey.Checked Then
            TxtUserName.Text = String.Empty
            TxtPassword.Text = String.Empty
        End If
        TxtUserName.Enabled = Not ChkAuthKey.Checked
        TxtPassword.Enabled = Not ChkAuthKey.Checked
        ChkImNotAnUser.Enabled = Not ChkAuthKey.Checked
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' A user name and password are required only when neither check box is checked, so a blank
        ' password with demo mode checked passes.
        If Not ChkImNotAnUser.Checked And Not ChkAuthKey.Checked AndAlso (String.IsNullOrEmpty(TxtUserName.Text) Or String.IsNullOrEmpty(TxtPassword.Text)) Then
            Dim message As String = LocalizatorHelper.LocalizeMessage("frmClient_USERPASSREQUIRED")
            MessageBox.Show(message)
            Exit Sub
        End If
        If ChkAuthKey.Checked And String.IsNullOrEmpty(txtProductKey.Text) Then
            Dim message As String = LocalizatorHelper.LocalizeMessage("frmClient_EMPTYSERIAL")
            MessageBox.Show(message)
            Exit Sub
        End If
        Me.HaveAnAuthKey = ChkAuthKey.Checked
        Me.ClientUserName = TxtUserName.Text.Trim()
        Me.ClientPassword = TxtPassword.Text.Trim()
        ' Hyphens are removed, so "ABCD-EFGH" becomes "ABCDEFGH". The key is not trimmed, but the
        ' user name and password are.
        Me.AuthKey = txtProductKey.Text.Replace("-", "")
        Me.NotClientButWantADemo = ChkImNotAnUser.Checked
        ' This line is reached only after both checks pass. Setting DialogResult closes the modal
        ' dialog.
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub tryLoadClientData()
        Dim data As DataClient = Main.AgentConfig.Instance.GetClientData
        ' When no data is stored, the fields stay empty.
        If IsNothing(data) Then Exit Sub
        TxtUserName.Text = data.UserName
        TxtPassword.Text = data.Password
    End Sub

    Private Sub CmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHelp.Click
        ' The query path is joined directly to InternetApplicationPath with no separator.
        Dim startItem As String = Main.AgentConfig.Instance.InternetApplicationPath & "GeneralHelp/Question?SectionName=Preguntas%20Frecuentes&QuestionPath=HowToUseALicense"
        Dim helpForm As New ShowIDUnique(startItem)
        helpForm.ShowDialog()
    End Sub

End Class
