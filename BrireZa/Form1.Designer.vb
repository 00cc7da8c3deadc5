<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.AxFiScn1 = New AxFiScnLib.AxFiScn()
        CType(Me.AxFiScn1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxFiScn1
        '
        Me.AxFiScn1.Enabled = True
        Me.AxFiScn1.Location = New System.Drawing.Point(34, 27)
        Me.AxFiScn1.Name = "AxFiScn1"
        Me.AxFiScn1.OcxState = CType(resources.GetObject("AxFiScn1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFiScn1.Size = New System.Drawing.Size(48, 48)
        Me.AxFiScn1.TabIndex = 0
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(623, 295)
        Me.Controls.Add(Me.AxFiScn1)
        Me.Name = "Form1"
        CType(Me.AxFiScn1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AxFiScn1 As AxFiScnLib.AxFiScn

End Class
