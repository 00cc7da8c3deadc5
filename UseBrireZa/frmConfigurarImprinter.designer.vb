<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfigurarImprinter
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConfigurarImprinter))
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.txt_String = New System.Windows.Forms.TextBox()
        Me.txt_InitCount = New System.Windows.Forms.TextBox()
        Me.txt_YOffset = New System.Windows.Forms.TextBox()
        Me.txt_XOffset = New System.Windows.Forms.TextBox()
        Me.btn_Write = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chk_Digital = New System.Windows.Forms.CheckBox()
        Me.chk_sync = New System.Windows.Forms.CheckBox()
        Me.chk_Endorser = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cbUnits = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboEndorserCountDirection = New System.Windows.Forms.ComboBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.cboEndorserCountStep = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LbNomEscaner = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbModoImagen = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbResolucion = New System.Windows.Forms.ComboBox()
        Me.chkReiniciarContador = New System.Windows.Forms.CheckBox()
        Me.cmdayuda = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(112, 307)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(301, 21)
        Me.ComboBox1.TabIndex = 16
        '
        'txt_String
        '
        Me.txt_String.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_String.Location = New System.Drawing.Point(12, 334)
        Me.txt_String.Name = "txt_String"
        Me.txt_String.Size = New System.Drawing.Size(400, 20)
        Me.txt_String.TabIndex = 17
        '
        'txt_InitCount
        '
        Me.txt_InitCount.Location = New System.Drawing.Point(111, 226)
        Me.txt_InitCount.Name = "txt_InitCount"
        Me.txt_InitCount.Size = New System.Drawing.Size(301, 20)
        Me.txt_InitCount.TabIndex = 10
        '
        'txt_YOffset
        '
        Me.txt_YOffset.Location = New System.Drawing.Point(111, 200)
        Me.txt_YOffset.Name = "txt_YOffset"
        Me.txt_YOffset.Size = New System.Drawing.Size(302, 20)
        Me.txt_YOffset.TabIndex = 7
        '
        'txt_XOffset
        '
        Me.txt_XOffset.Location = New System.Drawing.Point(111, 174)
        Me.txt_XOffset.Name = "txt_XOffset"
        Me.txt_XOffset.Size = New System.Drawing.Size(302, 20)
        Me.txt_XOffset.TabIndex = 5
        '
        'btn_Write
        '
        Me.btn_Write.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Write.Location = New System.Drawing.Point(11, 360)
        Me.btn_Write.Name = "btn_Write"
        Me.btn_Write.Size = New System.Drawing.Size(155, 25)
        Me.btn_Write.TabIndex = 18
        Me.btn_Write.Text = "&Aceptar"
        Me.btn_Write.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 226)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Contador Inicial"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 203)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Margen Superior Y"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 174)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Margen Izquierdo X"
        '
        'chk_Digital
        '
        Me.chk_Digital.AutoSize = True
        Me.chk_Digital.Location = New System.Drawing.Point(10, 113)
        Me.chk_Digital.Name = "chk_Digital"
        Me.chk_Digital.Size = New System.Drawing.Size(136, 17)
        Me.chk_Digital.TabIndex = 1
        Me.chk_Digital.Text = "Activar Digital Endorser"
        Me.chk_Digital.UseVisualStyleBackColor = True
        '
        'chk_sync
        '
        Me.chk_sync.AutoSize = True
        Me.chk_sync.Location = New System.Drawing.Point(226, 103)
        Me.chk_sync.Name = "chk_sync"
        Me.chk_sync.Size = New System.Drawing.Size(186, 17)
        Me.chk_sync.TabIndex = 2
        Me.chk_sync.Text = "Sincronizar Endorser con imprinter"
        Me.chk_sync.UseVisualStyleBackColor = True
        Me.chk_sync.Visible = False
        '
        'chk_Endorser
        '
        Me.chk_Endorser.AutoSize = True
        Me.chk_Endorser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.chk_Endorser.Location = New System.Drawing.Point(10, 90)
        Me.chk_Endorser.Name = "chk_Endorser"
        Me.chk_Endorser.Size = New System.Drawing.Size(102, 17)
        Me.chk_Endorser.TabIndex = 0
        Me.chk_Endorser.Text = "Activar &Imprinter"
        Me.chk_Endorser.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(294, 360)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(119, 25)
        Me.Button2.TabIndex = 19
        Me.Button2.Text = "&Cancelar"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cbUnits
        '
        Me.cbUnits.FormattingEnabled = True
        Me.cbUnits.Items.AddRange(New Object() {"Milímetros", "Pixels", "Pulgadas"})
        Me.cbUnits.Location = New System.Drawing.Point(111, 147)
        Me.cbUnits.Name = "cbUnits"
        Me.cbUnits.Size = New System.Drawing.Size(302, 21)
        Me.cbUnits.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 147)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(94, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Unidad de Medida"
        '
        'cboEndorserCountDirection
        '
        Me.cboEndorserCountDirection.Items.AddRange(New Object() {"Incrementar", "Decrementar"})
        Me.cboEndorserCountDirection.Location = New System.Drawing.Point(112, 280)
        Me.cboEndorserCountDirection.Name = "cboEndorserCountDirection"
        Me.cboEndorserCountDirection.Size = New System.Drawing.Size(301, 21)
        Me.cboEndorserCountDirection.TabIndex = 14
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(9, 275)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(94, 19)
        Me.Label62.TabIndex = 13
        Me.Label62.Text = "Modo Incremento"
        '
        'cboEndorserCountStep
        '
        Me.cboEndorserCountStep.Items.AddRange(New Object() {"Sin Incremento", "De uno en uno", "De dos en dos"})
        Me.cboEndorserCountStep.Location = New System.Drawing.Point(112, 252)
        Me.cboEndorserCountStep.Name = "cboEndorserCountStep"
        Me.cboEndorserCountStep.Size = New System.Drawing.Size(302, 21)
        Me.cboEndorserCountStep.TabIndex = 12
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(8, 252)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(95, 11)
        Me.Label61.TabIndex = 11
        Me.Label61.Text = "Incremento"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 307)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "&Texto a Imprimir"
        '
        'LbNomEscaner
        '
        Me.LbNomEscaner.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LbNomEscaner.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.LbNomEscaner.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbNomEscaner.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LbNomEscaner.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbNomEscaner.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbNomEscaner.Location = New System.Drawing.Point(6, 6)
        Me.LbNomEscaner.Name = "LbNomEscaner"
        Me.LbNomEscaner.Size = New System.Drawing.Size(412, 27)
        Me.LbNomEscaner.TabIndex = 25
        Me.LbNomEscaner.Text = "Escáner: "
        Me.LbNomEscaner.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LbNomEscaner.UseCompatibleTextRendering = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Modo Imagen"
        '
        'CbModoImagen
        '
        Me.CbModoImagen.FormattingEnabled = True
        Me.CbModoImagen.Items.AddRange(New Object() {"Blanco y Negro", "Escala de Grises", "Color"})
        Me.CbModoImagen.Location = New System.Drawing.Point(110, 36)
        Me.CbModoImagen.Name = "CbModoImagen"
        Me.CbModoImagen.Size = New System.Drawing.Size(302, 21)
        Me.CbModoImagen.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Resolución"
        '
        'cbResolucion
        '
        Me.cbResolucion.FormattingEnabled = True
        Me.cbResolucion.Items.AddRange(New Object() {"200x200 dpi", "240x240dpi", "300x300dpi", "400x400dpi", "600x600 dpi", "700x700 dpi", "800x800 dpi"})
        Me.cbResolucion.Location = New System.Drawing.Point(110, 63)
        Me.cbResolucion.Name = "cbResolucion"
        Me.cbResolucion.Size = New System.Drawing.Size(302, 21)
        Me.cbResolucion.TabIndex = 29
        '
        'chkReiniciarContador
        '
        Me.chkReiniciarContador.AutoSize = True
        Me.chkReiniciarContador.Location = New System.Drawing.Point(226, 126)
        Me.chkReiniciarContador.Name = "chkReiniciarContador"
        Me.chkReiniciarContador.Size = New System.Drawing.Size(113, 17)
        Me.chkReiniciarContador.TabIndex = 30
        Me.chkReiniciarContador.Text = "&Reiniciar Contador"
        Me.chkReiniciarContador.UseVisualStyleBackColor = True
        Me.chkReiniciarContador.Visible = False
        '
        'cmdayuda
        '
        Me.cmdayuda.Location = New System.Drawing.Point(172, 360)
        Me.cmdayuda.Name = "cmdayuda"
        Me.cmdayuda.Size = New System.Drawing.Size(116, 25)
        Me.cmdayuda.TabIndex = 19
        Me.cmdayuda.Text = "A&yuda"
        Me.cmdayuda.UseVisualStyleBackColor = True
        '
        'FrmConfigurarImprinter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(421, 397)
        Me.Controls.Add(Me.cmdayuda)
        Me.Controls.Add(Me.chkReiniciarContador)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cbResolucion)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CbModoImagen)
        Me.Controls.Add(Me.LbNomEscaner)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cboEndorserCountDirection)
        Me.Controls.Add(Me.Label62)
        Me.Controls.Add(Me.cboEndorserCountStep)
        Me.Controls.Add(Me.Label61)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cbUnits)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.chk_Endorser)
        Me.Controls.Add(Me.chk_sync)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.txt_String)
        Me.Controls.Add(Me.txt_InitCount)
        Me.Controls.Add(Me.txt_YOffset)
        Me.Controls.Add(Me.txt_XOffset)
        Me.Controls.Add(Me.btn_Write)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chk_Digital)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmConfigurarImprinter"
        Me.Tag = "º"
        Me.Text = "DigiGen Pro.  Configuración Imprinter - Endorser Fujitsu"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_String As System.Windows.Forms.TextBox
    Friend WithEvents txt_InitCount As System.Windows.Forms.TextBox
    Friend WithEvents txt_YOffset As System.Windows.Forms.TextBox
    Friend WithEvents txt_XOffset As System.Windows.Forms.TextBox
    Friend WithEvents btn_Write As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chk_Digital As System.Windows.Forms.CheckBox
    Friend WithEvents chk_sync As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Endorser As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cbUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboEndorserCountDirection As System.Windows.Forms.ComboBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents cboEndorserCountStep As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LbNomEscaner As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CbModoImagen As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbResolucion As System.Windows.Forms.ComboBox
    Friend WithEvents chkReiniciarContador As System.Windows.Forms.CheckBox
    Friend WithEvents cmdayuda As System.Windows.Forms.Button

End Class
