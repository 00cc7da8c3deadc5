''' <summary>
''' Shows a page of the licence web application (frmClient's help) in a browser of its own.
''' </summary>
Public Class ShowIDUnique
    Inherits System.Windows.Forms.Form

    Private ReadOnly _Browser As New System.Windows.Forms.WebBrowser

    Public Sub New(ByVal url As String)
        Me.Text = "Ayuda"
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        _Browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(_Browser)
        _Browser.Navigate(url)
    End Sub
End Class
