' Edits and applies the endorser/imprinter settings of a TWAIN scanner through BrireZa.ComClass1,
' and keeps image mode, resolution and a counter-reset flag in ObmezaImprinter.ini beside the
' executable. Form load, Scanear and DeshabilitarImprinter each create a fresh ComClass1 in
' fjscan, attach its four events, call CheckScan to get the source name into twainds, read the
' current settings with readData, then detach the events and drop the object. The event handlers
' report problems by filling strmenserror and setting DialogResult, and the running method tests
' strmenserror to stop early. RutaIniTwainFujitsu and ObtenerDEndorse read the driver's own
' FJTW0*.INI files to recover an endorser count.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class FrmConfigurarImprinter
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Created anew by each operation and set to Nothing at its end; events are attached only while
    ''' a method holds it, so the handlers below run only inside that window.
    ''' </summary>
    Dim fjscan As BrireZa.ComClass1
    ''' <summary>
    ''' TWAIN source name from the last CheckScan; readData and writeData take it to pick the
    ''' settings they read or write.
    ''' </summary>
    Dim twainds As String
    ''' <summary>
    ''' Buffer size for the EndorseString read in ObtenerDEndorse.
    ''' </summary>
    Public Const MAX_PATH As Integer = 260
    ''' <summary>
    ''' ANSI profile API calls; GetPrivateProfileInt yields nDefault when the section or key is
    ''' absent, which the callers rely on for first-run values.
    ''' </summary>
    Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' strArch is the output path without extension that Scanear gives the scanner object;
    ''' strmenserror holds the last error text, and an empty string means no error so far.
    ''' </summary>
    Public strArch, strmenserror As String
    ''' <summary>
    ''' vmostrartwain is passed as the last Scan argument in Scanear; the other two snapshot the
    ''' check boxes when the form loads.
    ''' </summary>
    Public vmostrartwain, vactivadoant, vactivadoantImpr As Boolean
    Private mstrcadenasDigigen, mstrCadenaNombreDigigen As String

    ''' <summary>
    ''' Replaces the %IdExp token in the endorser text when Scanear builds the printed string.
    ''' </summary>
    Public Property StrIdExpImprinter() As String
        Get
            Return mstrcadenasDigigen
        End Get
        Set(ByVal value As String)
            mstrcadenasDigigen = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the %NomDoc token in the endorser text in Scanear.
    ''' </summary>
    Public Property strNomExpImprinter() As String
        Get
            Return mstrCadenaNombreDigigen
        End Get
        Set(ByVal value As String)
            mstrCadenaNombreDigigen = value
        End Set
    End Property

    ''' <summary>
    ''' Raised by the scanner object on completion; on a modally shown form, setting DialogResult
    ''' also closes it.
    ''' </summary>
    Private Sub EscaneoCompleto()
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Each error handler shows the message, keeps the same text in strmenserror so the running
    ''' method stops at its next check, and sets DialogResult to No.
    ''' </summary>
    Private Sub Escanernoconectado()
        MsgBox("Por favor compruebe que el escáner está conectado y en funcionamiento")
        strmenserror = "Por favor compruebe que el escáner está conectado y en funcionamiento"
        DialogResult = Windows.Forms.DialogResult.No
    End Sub
    ''' <summary>
    ''' spath comes from the event and appears only in the message box; strmenserror gets the text
    ''' without it.
    ''' </summary>
    Private Sub FujitsuIniNoEncontrado(ByVal spath As Object)
        MsgBox("Archivo de configuración fujitsu no encontrado" & vbCr & spath.ToString)
        strmenserror = "Archivo de configuración fujitsu no encontrado"
        DialogResult = Windows.Forms.DialogResult.No
    End Sub
    Private Sub Escanernosoportado()
        MsgBox("Este escáner no está soportado por la aplicación")
        strmenserror = "Este escáner no está soportado por la aplicación"
        DialogResult = Windows.Forms.DialogResult.No
    End Sub
    Private Sub DocumentoFirmado()
        MsgBox("Documento Firmado")
    End Sub
    Private Sub btn_Write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Write.Click
        ' This is a fresh instance and CheckScan is not called, so twainds must already hold the
        ' source name found in frmConfigurarImprinter_Load.
        fjscan = New BrireZa.ComClass1
        ' vdigit and viacepta turn the two check boxes into the 1/0 flags that writeData expects;
        ' chk_Digital is the first flag and chk_Endorser the second, in the same order
        ' frmConfigurarImprinter_Load reads them.
        Dim vdigit, viacepta As Integer
        Dim sDRECportada, sArg, sArgintro, sArgDirectorio, strArchIni As String
        Dim ires As Integer
        If chk_Digital.Checked Then
            vdigit = 1
        Else
            vdigit = 0
        End If
        If chk_Endorser.Checked Then
            viacepta = 1
        Else
            viacepta = 0
        End If

        ' Me. is needed because this local hides the strArchIni function. The locals then swap
        ' roles, strArchIni and sArg alternating between section name and file path, but every
        ' WritePrivateProfileString call still gets section, key, value, file in that order.
        strArchIni = Me.strArchIni
        sArg = "Digitalizacion"
        sArgintro = "ModoImagen"
        ' This is stored as a list index, not a value. frmConfigurarImprinter_Load assigns it back to
        ' SelectedIndex, so a stored value outside -1 to 2 throws there. With no selection, -1 is
        ' written.
        sArgDirectorio = CbModoImagen.SelectedIndex.ToString
        ires = WritePrivateProfileString(sArg, sArgintro, sArgDirectorio, strArchIni)
        strArchIni = "Digitalizacion"
        sArgintro = "Resolucion"
        sArgDirectorio = cbResolucion.SelectedIndex.ToString
        sArg = Me.strArchIni
        ires = WritePrivateProfileString(strArchIni, sArgintro, sArgDirectorio, sArg)
        ' The INI value and the last writeData argument are opposite: unchecked stores 0 and sends
        ' "1", checked stores 1 and sends "0". Load reads the INI value back, 0 giving unchecked.
        If chkReiniciarContador.CheckState = CheckState.Unchecked Then
            sDRECportada = "1"
            strArchIni = "Imprinter"
            sArgintro = "ReiniciarContador"
            sArgDirectorio = 0
            sArg = Me.strArchIni
            ires = WritePrivateProfileString(strArchIni, sArgintro, sArgDirectorio, sArg)
        Else
            sDRECportada = "0"
            strArchIni = "Imprinter"
            sArgintro = "ReiniciarContador"
            sArgDirectorio = 1
            sArg = Me.strArchIni
            ires = WritePrivateProfileString(strArchIni, sArgintro, sArgDirectorio, sArg)
        End If

        ' CLng and CInt throw InvalidCastException for text that is not a number, such as an empty
        ' offset box; the INI values above are already written by then.
        fjscan.writeData(twainds, txt_String.Text, vdigit, viacepta, CLng(txt_XOffset.Text), _
                         CLng(txt_YOffset.Text), CLng(txt_InitCount.Text), cboEndorserCountStep.SelectedIndex, _
                         cboEndorserCountDirection.SelectedIndex, cbUnits.SelectedIndex, sDRECportada)
        ' True only when the endorser box was checked at load and both boxes are now clear, that
        ' is, the endorser was just switched off; Scan then gets 0 as its first argument and 1 as
        ' its last.
        If vactivadoantImpr And vdigit = 0 And viacepta = 0 Then
            fjscan.Scan(0, txt_String.Text, 1, cboEndorserCountDirection.SelectedIndex, CInt(txt_InitCount.Text), cboEndorserCountStep.SelectedIndex, 1)
        End If
        ' No events were attached to this instance, so nothing needs removing before it is
        ' dropped.
        fjscan = Nothing
        Me.Close()

    End Sub
    Private Sub frmConfigurarImprinter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim sDREString As String
        Dim sDRECportada, vDREOffsetY As String
        Dim sDREOffsetX As Long
        Dim iDREIncrementarDespues, iDREIncrementarAntes As Integer
        Dim sMostrarTwain As String
        Dim iDREIncrementarStep, iDREIncrementarDir, iDREUnit As Long
        Dim sProp, sAux1, sAux2 As String
        Dim ires As Integer
        Try
            ' Cleared so that only messages raised during this load stop it.
            fjscan = New BrireZa.ComClass1
            strmenserror = ""
            AddHandler fjscan.EscanerCompleted, AddressOf EscaneoCompleto
            AddHandler fjscan.Escanernoconectado, AddressOf Escanernoconectado
            AddHandler fjscan.EscanerNoSoportado, AddressOf Escanernosoportado
            AddHandler fjscan.FileNotExist, AddressOf FujitsuIniNoEncontrado
            ' Item positions must match avalues indexes one for one, because
            ' ComboBox1_SelectedIndexChanged appends avalues at the picked index.
            With ComboBox1
                .Items.Add(" ")
                .Items.Add("IdExpediente DigiGen")
                .Items.Add("Nombre Documento DigiGen")
                .Items.Add("Año 4 dígitos (2009, 2010...)")
                .Items.Add("Año 2 dígitos (09, 10...)")
                .Items.Add("Mes 1 dígito (1, 2...)")
                .Items.Add("Mes 2 dígitos (01, 02...)")
                .Items.Add("Mes CADENA (ENERO, FEBRERO...)")
                .Items.Add("Dia 1 dígito (1, 2...)")
                .Items.Add("Dia 2 dígitos (01, 02...)")
                .Items.Add("Hora 1 dígito (1, 2...)")
                .Items.Add("Hora 2 dígitos (01, 02...)")
                .Items.Add("Minuto 1 dígito (1, 2...)")
                .Items.Add("Minuto 2 dígitos (01, 02...)")
                .Items.Add("Separador ',' ")
                .Items.Add("Separador '/' ")
                .Items.Add("Separador '.' ")
                .Items.Add("Separador ':' ")
                .Items.Add("Contador (123)")
                .Items.Add("Contador (1234)")
                .Items.Add("Contador (12345)")
                .Items.Add("Contador (123456)")
                .Items.Add("Contador (1234567)")
                .Items.Add("Contador (12345678)")
            End With
            ' Tokens for the endorser text; Scanear replaces %IdExp and %NomDoc, and the rest
            ' reach the scanner as written.
            avalues(0) = ""
            avalues(1) = "%IdExp"
            avalues(2) = "%NomDoc"
            avalues(3) = "%YYYY"
            avalues(4) = "%YY"
            avalues(5) = "%M"
            avalues(6) = "%MM"
            avalues(7) = "%MMM"
            avalues(8) = "%D"
            avalues(9) = "%DD"
            avalues(10) = "%H"
            avalues(11) = "%HH"
            avalues(12) = "%N"
            avalues(13) = "%NN"
            avalues(14) = ","
            avalues(15) = "/"
            avalues(16) = "."
            avalues(17) = ":"
            avalues(18) = "%03ud"
            avalues(19) = "%04ud"
            avalues(20) = "%05ud"
            avalues(21) = "%06ud"
            avalues(22) = "%07ud"
            avalues(23) = "%08ud"
            ' These are the values the controls receive if readData does not change them.
            sDREString = ""
            iDREIncrementarDespues = 0
            sDRECportada = 0
            vDREOffsetY = 0
            sDREOffsetX = 0
            iDREIncrementarDir = 0
            iDREIncrementarStep = 0
            iDREUnit = 0
            sMostrarTwain = "0"
            iDREIncrementarAntes = 0
            ' Any error event raised while these run fills strmenserror, which is tested right
            ' after.
            fjscan.CheckScan()
            twainds = fjscan.twainds
            LbNomEscaner.Text &= " " & twainds
            fjscan.readData(twainds, sDREString, iDREIncrementarDespues, iDREIncrementarAntes, sDRECportada, vDREOffsetY, sDREOffsetX, iDREIncrementarStep, iDREIncrementarDir, iDREUnit, sMostrarTwain)
            ' On a reported error the form closes without filling the controls; Exit Sub skips the
            ' clean-up after the Try, so the events are detached here instead.
            If strmenserror <> "" Then
                RemoveHandler fjscan.EscanerCompleted, AddressOf EscaneoCompleto
                RemoveHandler fjscan.Escanernoconectado, AddressOf Escanernoconectado
                RemoveHandler fjscan.EscanerNoSoportado, AddressOf Escanernosoportado
                RemoveHandler fjscan.FileNotExist, AddressOf FujitsuIniNoEncontrado
                fjscan = Nothing
                Me.Close()
                Exit Sub
            End If
            If iDREIncrementarDespues = 0 Then
                chk_Digital.CheckState = CheckState.Unchecked
            Else
                chk_Digital.CheckState = CheckState.Checked
            End If
            If iDREIncrementarAntes = 0 Then
                chk_Endorser.CheckState = CheckState.Unchecked
            Else
                chk_Endorser.CheckState = CheckState.Checked
            End If
            ' readData's fifth to seventh values go to the X offset, Y offset and initial count
            ' boxes in that order, matching the positions btn_Write sends to writeData; the local
            ' names do not describe them.
            txt_XOffset.Text = sDRECportada
            txt_YOffset.Text = vDREOffsetY
            txt_InitCount.Text = sDREOffsetX
            ' SelectedIndex throws ArgumentOutOfRangeException for a value outside the list, which
            ' lands in the Catch below.
            cboEndorserCountDirection.SelectedIndex = iDREIncrementarDir
            cboEndorserCountStep.SelectedIndex = iDREIncrementarStep
            txt_String.Text = sDREString
            cbUnits.SelectedIndex = iDREUnit
            sProp = "Digitalizacion"
            sAux1 = "ModoImagen"
            sAux2 = Me.strArchIni
            ' An absent key gives 0, selecting the first item.
            CbModoImagen.SelectedIndex = GetPrivateProfileInt(sProp, sAux1, 0, sAux2)
            sProp = "Digitalizacion"
            sAux1 = "Resolucion"
            sAux2 = Me.strArchIni
            cbResolucion.SelectedIndex = GetPrivateProfileInt(sProp, sAux1, 0, sAux2)
            sProp = "Imprinter"
            sAux1 = "ReiniciarContador"
            sAux2 = Me.strArchIni
            ires = GetPrivateProfileInt(sProp, sAux1, 0, sAux2)
            If ires = 0 Then
                chkReiniciarContador.CheckState = CheckState.Unchecked
            Else
                chkReiniciarContador.CheckState = CheckState.Checked
            End If
            ' vactivadoantImpr lets btn_Write detect that the endorser was switched off since
            ' load.
            vactivadoant = (chk_Digital.CheckState = CheckState.Checked) Or (chk_Endorser.CheckState = CheckState.Checked)
            vactivadoantImpr = (chk_Endorser.CheckState = CheckState.Checked)
        Catch ex As Exception
            MsgBox(ex.Message)
            strmenserror = ex.Message
        End Try
        ' Reached on success and after a caught exception, not after the early close above.
        RemoveHandler fjscan.EscanerCompleted, AddressOf EscaneoCompleto
        RemoveHandler fjscan.Escanernoconectado, AddressOf Escanernoconectado
        RemoveHandler fjscan.EscanerNoSoportado, AddressOf Escanernosoportado
        RemoveHandler fjscan.FileNotExist, AddressOf FujitsuIniNoEncontrado
        fjscan = Nothing
    End Sub
    Dim avalues(23) As String
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' Example: with "A-" in the box, picking "Año 4 dígitos" (index 3) gives "A-%YYYY".
        txt_String.Text = txt_String.Text & avalues(ComboBox1.SelectedIndex)
        ' Setting index 0 fires this handler again, which appends avalues(0), an empty string, and
        ' leaves the blank item shown so the same token can be picked twice in a row.
        ComboBox1.SelectedIndex = 0
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Leaves the INI file and the scanner settings unchanged.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Scans one document with the stored endorser settings, substituting the document placeholders
    ''' for this scan only; it reads strArch, StrIdExpImprinter and strNomExpImprinter, so they must
    ''' be set before the call. True means the writeData, Scan, writeData sequence ran; errors
    ''' raised as events during Scan stay in strmenserror and DialogResult, not in the return value.
    ''' </summary>
    Public Function Scanear() As Boolean
        Dim sDREString, sDREStringACept As String
        Dim sDRECportada, vDREOffsetY As String
        Dim sDREOffsetX As Long
        Dim iDREIncrementarDespues, iDREIncrementarAntes As Integer
        Dim sMostrarTwain As String
        Dim iDREIncrementarStep, iDREIncrementarDir, iDREUnit As Long
        Dim sProp, sAux1, sAux2 As String
        Dim bescaneado As Boolean
        Try
            Scanear = False
            fjscan = New BrireZa.ComClass1
            strmenserror = ""
            AddHandler fjscan.EscanerCompleted, AddressOf EscaneoCompleto
            AddHandler fjscan.Escanernoconectado, AddressOf Escanernoconectado
            AddHandler fjscan.EscanerNoSoportado, AddressOf Escanernosoportado
            AddHandler fjscan.FileNotExist, AddressOf FujitsuIniNoEncontrado

            sDREString = ""
            iDREIncrementarDespues = 0
            sDRECportada = 0
            vDREOffsetY = 0
            sDREOffsetX = 0
            iDREIncrementarDir = 0
            iDREIncrementarStep = 0
            iDREUnit = 0
            sMostrarTwain = "0"
            iDREIncrementarAntes = 0

            fjscan.CheckScan()
            twainds = fjscan.twainds
            bescaneado = False
            fjscan.readData(twainds, sDREString, iDREIncrementarDespues, iDREIncrementarAntes, sDRECportada, vDREOffsetY, sDREOffsetX, iDREIncrementarStep, iDREIncrementarDir, iDREUnit, sMostrarTwain)
            If strmenserror = "" Then
                ' Only a flag equal to 1 counts as on; with both off the printed text is emptied
                ' and the first flag forced to 0 before writing.
                If iDREIncrementarDespues = 1 Or iDREIncrementarAntes = 1 Then
                    ' bescaneado, the first Scan argument, follows the second flag alone.
                    If iDREIncrementarAntes = 1 Then
                        bescaneado = True
                    End If
                    ' Example: template "%IdExp/%03ud" with StrIdExpImprinter "77" gives
                    ' "77/%03ud"; the counter token is left for the scanner.
                    If sDREString.Contains("%IdExp") Then
                        sDREStringACept = Replace(sDREString, "%IdExp", StrIdExpImprinter)
                    Else
                        sDREStringACept = sDREString
                    End If
                    ' The test is on the template but the replace works on the already substituted
                    ' copy, so both placeholders end up in the same string.
                    If sDREString.Contains("%NomDoc") Then
                        sDREStringACept = Replace(sDREStringACept, "%NomDoc", Me.strNomExpImprinter)
                    End If
                Else
                    iDREIncrementarDespues = 0
                    sDREStringACept = ""
                End If

                ' Both possible output names are deleted first, so no earlier output remains under
                ' either name.
                fjscan.FileName = strArch

                If IO.File.Exists(strArch & "001.pdf") Then
                    IO.File.Delete(strArch & "001.pdf")
                End If
                If IO.File.Exists(strArch & ".pdf") Then
                    IO.File.Delete(strArch & ".pdf")
                End If

                sProp = "Digitalizacion"
                sAux1 = "ModoImagen"
                sAux2 = Me.strArchIni
                ' The list indexes saved by the form are sent as they are; an absent key gives 0.
                fjscan.PixelType = GetPrivateProfileInt(sProp, sAux1, 0, sAux2)
                sProp = "Digitalizacion"
                sAux1 = "Resolucion"
                sAux2 = strArchIni()
                fjscan.Resolution = GetPrivateProfileInt(sProp, sAux1, 0, sAux2)
                ' Checked again after FileName, PixelType and Resolution were set on the scanner
                ' object.
                If strmenserror = "" Then
                    ' The substituted text is written only for this scan; the third call writes
                    ' the template back so the placeholders are there for the next document.
                    fjscan.writeData(twainds, sDREStringACept, iDREIncrementarDespues, iDREIncrementarAntes, CLng(sDRECportada), CLng(vDREOffsetY), sDREOffsetX, iDREIncrementarStep, iDREIncrementarDir, iDREUnit, "1")
                    fjscan.Scan(bescaneado, sDREStringACept, 1, CInt(iDREIncrementarDir), CInt(sDREOffsetX), CInt(iDREIncrementarStep), vmostrartwain)
                    fjscan.writeData(twainds, sDREString, iDREIncrementarDespues, iDREIncrementarAntes, CLng(sDRECportada), CLng(vDREOffsetY), sDREOffsetX, iDREIncrementarStep, iDREIncrementarDir, iDREUnit, "1")
                    Scanear = True
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            strmenserror = ex.Message
            DialogResult = Windows.Forms.DialogResult.No
        End Try
        ' Runs whether or not the scan took place.
        RemoveHandler fjscan.EscanerCompleted, AddressOf EscaneoCompleto
        RemoveHandler fjscan.Escanernoconectado, AddressOf Escanernoconectado
        RemoveHandler fjscan.EscanerNoSoportado, AddressOf Escanernosoportado
        RemoveHandler fjscan.FileNotExist, AddressOf FujitsuIniNoEncontrado
        fjscan = Nothing
    End Function
    'Function almacena imprinterini
    Public Function strArchIni() As String
        Dim strArchexec As String
        Dim strCadena As String
        strCadena = ""
        ' ObmezaImprinter.ini in the program's folder; an empty string when ExecutablePath is empty or reading it throws.
        Try
            strArchexec = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)
            If Not String.IsNullOrEmpty(strArchexec) Then
                ' The separator is added only when missing: "C:\App" gives
                ' "C:\App\ObmezaImprinter.ini", while a root folder "C:\" already ends in one.
                ' Each call recomputes the path, and a failure shows a message each time.
                If strArchexec.Last() <> "\" Then
                    strArchexec &= "\"
                End If
                strCadena = strArchexec & "ObmezaImprinter.ini"
            End If
        Catch Excepc As Exception
            MsgBox(Excepc.Message)
            strmenserror = Excepc.Message
        End Try
        strArchIni = strCadena
    End Function
    ''' <summary>
    ''' vdes True saves the current flags under Imprinter as EndorserAnt and ImprinterAnt and turns
    ''' both off in the scanner; False reads them back and restores them. The result is True unless
    ''' an error event or exception sets DialogResult to No.
    ''' </summary>
    Public Function DeshabilitarImprinter(ByVal vdes As Boolean) As Boolean
        Dim sDREString As String
        Dim sDRECportada, vDREOffsetY As String
        Dim sDREOffsetX As Long
        Dim iDREIncrementarDespues, iDREIncrementarAntes As Integer
        Dim sMostrarTwain As String
        Dim iDREIncrementarStep, iDREIncrementarDir, iDREUnit As Long
        Dim vnprimerconteo, vnsegundoconteo As String
        Dim sSeccion, sArchivoIni As String
        Dim ires As Integer
        Try
            fjscan = New BrireZa.ComClass1
            AddHandler fjscan.EscanerCompleted, AddressOf EscaneoCompleto
            AddHandler fjscan.Escanernoconectado, AddressOf Escanernoconectado
            AddHandler fjscan.EscanerNoSoportado, AddressOf Escanernosoportado
            AddHandler fjscan.FileNotExist, AddressOf FujitsuIniNoEncontrado
            sDREString = ""
            iDREIncrementarDespues = 0
            sDRECportada = 0
            vDREOffsetY = 0
            sDREOffsetX = 0
            iDREIncrementarDir = 0
            iDREIncrementarStep = 0
            iDREUnit = 0
            sMostrarTwain = "0"
            iDREIncrementarAntes = 0
            ' Set before the scanner calls so that only an error handler or the Catch can turn the
            ' result into False.
            DialogResult = Windows.Forms.DialogResult.OK
            fjscan.CheckScan()
            twainds = fjscan.twainds
            fjscan.readData(twainds, sDREString, iDREIncrementarDespues, iDREIncrementarAntes, sDRECportada, vDREOffsetY, sDREOffsetX, iDREIncrementarStep, iDREIncrementarDir, iDREUnit, sMostrarTwain)
            ' strmenserror is not cleared at the start here, so text left by an earlier call also
            ' skips both branches.
            If strmenserror = "" Then
                If vdes Then
                    sSeccion = "Imprinter"
                    vnprimerconteo = "EndorserAnt"
                    ' vnprimerconteo and vnsegundoconteo swap between key name and value from one
                    ' write to the next; each call still passes section, key, value, file, and the
                    ' integers become strings by implicit conversion.
                    vnsegundoconteo = iDREIncrementarDespues
                    sArchivoIni = Me.strArchIni
                    ires = WritePrivateProfileString(sSeccion, vnprimerconteo, vnsegundoconteo, sArchivoIni)
                    vnsegundoconteo = "ImprinterAnt"
                    sSeccion = "Imprinter"
                    vnprimerconteo = iDREIncrementarAntes
                    sArchivoIni = Me.strArchIni
                    ires = WritePrivateProfileString(sSeccion, vnsegundoconteo, vnprimerconteo, sArchivoIni)
                    ' Only the two flags change; every other value goes back as readData returned
                    ' it, including sMostrarTwain.
                    fjscan.writeData(twainds, sDREString, 0, 0, CLng(sDRECportada), CLng(vDREOffsetY), sDREOffsetX, iDREIncrementarStep, iDREIncrementarDir, iDREUnit, sMostrarTwain)
                Else
                    vnsegundoconteo = "EndorserAnt"
                    sSeccion = "Imprinter"
                    vnprimerconteo = 1
                    sArchivoIni = Me.strArchIni
                    ' With no saved value the default 1 turns the flag on, so enabling without an
                    ' earlier disable switches both on.
                    iDREIncrementarDespues = GetPrivateProfileInt(sSeccion, vnsegundoconteo, vnprimerconteo, sArchivoIni)
                    vnsegundoconteo = "ImprinterAnt"
                    sSeccion = "Imprinter"
                    vnprimerconteo = 1
                    sArchivoIni = Me.strArchIni
                    iDREIncrementarAntes = GetPrivateProfileInt(sSeccion, vnsegundoconteo, vnprimerconteo, sArchivoIni)
                    fjscan.writeData(twainds, sDREString, iDREIncrementarDespues, iDREIncrementarAntes, CLng(sDRECportada), CLng(vDREOffsetY), sDREOffsetX, iDREIncrementarStep, iDREIncrementarDir, iDREUnit, sMostrarTwain)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            strmenserror = ex.Message
            DialogResult = Windows.Forms.DialogResult.No
        End Try
        RemoveHandler fjscan.EscanerCompleted, AddressOf EscaneoCompleto
        RemoveHandler fjscan.Escanernoconectado, AddressOf Escanernoconectado
        RemoveHandler fjscan.EscanerNoSoportado, AddressOf Escanernosoportado
        RemoveHandler fjscan.FileNotExist, AddressOf FujitsuIniNoEncontrado
        fjscan = Nothing
        DeshabilitarImprinter = (DialogResult = Windows.Forms.DialogResult.OK)
    End Function
    ''' <summary>
    ''' Lists the driver's FJTW0*.INI files last written on the most recent day, or returns Nothing
    ''' when none is found or an exception occurs.
    ''' </summary>
    Public Function RutaIniTwainFujitsu() As String()
        Dim sdirfujitsu As String
        Dim vfiles As String()
        Dim nrecorrido As Integer
        Dim ffichero As String
        Dim finfichero As IO.FileInfo
        Dim fdatestupdate, fapxini As DateTime
        Dim bestainst As Boolean
        vfiles = Nothing
        Try
            bestainst = False
            ' First choice is the roaming application data folder, for example
            ' ...\AppData\Roaming\Fujitsu\Fjtwain\.
            sdirfujitsu = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            If Not String.IsNullOrEmpty(sdirfujitsu) Then
                If sdirfujitsu.Last() <> "\" Then
                    sdirfujitsu &= "\"
                End If
                sdirfujitsu &= "Fujitsu\Fjtwain\"
                If Directory.GetFiles(sdirfujitsu, "FJTW0*.INI").Count > 0 Then
                    bestainst = True
                End If
            End If
            If Not bestainst Then
                ' Fallback sits beside the system folder: for C:\Windows\System32 the parent
                ' C:\Windows gives C:\Windows\Twain_32\Fjscan32\.
                sdirfujitsu = Directory.GetParent(Environment.GetFolderPath(Environment.SpecialFolder.System)).ToString
                If Not String.IsNullOrEmpty(sdirfujitsu) Then
                    If sdirfujitsu.Last() <> "\" Then
                        sdirfujitsu &= "\"
                    End If
                    sdirfujitsu &= "Twain_32\Fjscan32\"
                    If Directory.GetFiles(sdirfujitsu, "FJTW0*.INI").Count > 0 Then
                        bestainst = True
                    End If
                End If
            End If
            If Not bestainst Then
                Exit Function
            End If
            ' Only the day counts: ToShortDateString followed by CDate drops the time, so files
            ' written at different hours on the same day tie.
            fdatestupdate = CDate("01/01/1900")
            nrecorrido = 0
            ReDim Preserve vfiles(0)
            ' First pass: vfiles(0) gets the first file found on the latest day and nrecorrido
            ' counts files on that day; a later day resets the count to 1.
            For Each ffichero In Directory.GetFiles(sdirfujitsu, "FJTW0*.INI")
                finfichero = New IO.FileInfo(ffichero)
                If nrecorrido = 0 Then
                    fdatestupdate = CDate(finfichero.LastWriteTime.ToShortDateString)
                    fapxini = finfichero.LastWriteTime
                    vfiles(0) = ffichero
                    nrecorrido = 1
                ElseIf CDate(finfichero.LastWriteTime.ToShortDateString) > fdatestupdate Then
                    fdatestupdate = CDate(finfichero.LastWriteTime.ToShortDateString)
                    fapxini = finfichero.LastWriteTime
                    vfiles(0) = ffichero
                    nrecorrido = 1
                ElseIf CDate(finfichero.LastWriteTime.ToShortDateString) = fdatestupdate Then
                    nrecorrido += 1
                End If
            Next
            ' Second pass appends the other files from that day. Example: A on day 1, then B and C
            ' on day 5, found in that order, give nrecorrido 2 and the result {B, C}.
            If nrecorrido > 1 Then
                nrecorrido = 1
                For Each ffichero In Directory.GetFiles(sdirfujitsu, "FJTW0*.INI")
                    If ffichero <> vfiles(0) Then
                        finfichero = New IO.FileInfo(ffichero)
                        If CDate(finfichero.LastWriteTime.ToShortDateString) = fdatestupdate Then
                            ReDim Preserve vfiles(nrecorrido)
                            vfiles(nrecorrido) = ffichero
                            nrecorrido += 1
                        End If
                    End If
                Next
            End If
        Catch Excepc As Exception
            MsgBox(Excepc.Message)
            strmenserror = Excepc.Message
            vfiles = Nothing
        End Try
        Return vfiles
    End Function
    ''' <summary>
    ''' Picks the driver INI that matches strCadena and returns its Common DEndoCount; -1 means the
    ''' key was absent, and 0 comes back when no file was found or an exception occurred.
    ''' </summary>
    Public Function ObtenerDEndorse(ByVal strCadena As String) As Long
        Dim vfiles As String()
        Dim nrecorrido As Integer
        Dim sRutaIni, sCadena As String
        vfiles = Nothing
        Try
            ObtenerDEndorse = 0
            vfiles = RutaIniTwainFujitsu()
            If IsNothing(vfiles) Then
                Exit Function
            End If
            ' With a single file its DEndoCount is returned without any matching.
            If vfiles.Count = 1 Then
                sRutaIni = vfiles(0)
                sCadena = ""
                ObtenerDEndorse = GetPrivateProfileInt("Common", "DEndoCount", -1, sRutaIni)
                Exit Function
            End If
            For nrecorrido = 0 To vfiles.Count - 1
                sCadena = Space(MAX_PATH)
                sRutaIni = vfiles(nrecorrido)
                ' A file with EndorseSync present gives its DEndoCount at once unless that is
                ' negative, in which case the loop moves on.
                ObtenerDEndorse = GetPrivateProfileInt("Common", "EndorseSync", -1, sRutaIni)
                If ObtenerDEndorse <> -1 Then
                    ObtenerDEndorse = GetPrivateProfileInt("Common", "DEndoCount", -1, sRutaIni)
                    If ObtenerDEndorse < 0 Then
                        Continue For
                    End If
                    Exit Function
                End If
                ' The API returns the number of characters copied, used to cut the 260-space
                ' buffer down to the stored text.
                ObtenerDEndorse = GetPrivateProfileString("Common", "EndorseString", "", sCadena, MAX_PATH, sRutaIni)
                sCadena = sCadena.Substring(0, CInt(ObtenerDEndorse))
                ' The first file whose EndorseString matches gives its DEndoCount.
                If sCadena = strCadena Then
                    ObtenerDEndorse = GetPrivateProfileInt("Common", "DEndoCount", -1, sRutaIni)
                    Exit Function
                End If
            Next
            ' After the loop the value is what the last file left: its EndorseString length or a
            ' negative DEndoCount, so the first file is used only when that length was 0.
            If ObtenerDEndorse = 0 Then
                sRutaIni = vfiles(0)
                ObtenerDEndorse = GetPrivateProfileInt("Common", "DEndoCount", -1, sRutaIni)
            End If
        Catch Excepc As Exception
            MsgBox(Excepc.Message)
            ObtenerDEndorse = 0
        Finally
        End Try
    End Function

    Private Sub cmdayuda_Click(sender As Object, e As EventArgs) Handles cmdayuda.Click
        Try
            ' Passes this form's window handle with the help topic; any exception from the call is
            ' ignored.
            BasApiChmNET.AyudaHtml(Me.Handle, BasApiChmNET.enuHelpContents.imprinterendorser)
        Catch exc As Exception
        End Try
    End Sub
End Class
