Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit
Imports UseBrireZa

''' <summary>
''' ClsObmezaUseBrireZa as a COM host calls it, over the scanner stand-in and the driver's data; its dialog is answered
''' from the test.
''' </summary>
<Collection("LicenseServer")>
Public Class UseBrireZaTests
    ''' <summary>
    ''' Each test gets a fresh COM class instance; the constructor asks a temporary form for its own
    ''' ini path and deletes that file, so every test starts without saved dialog settings.
    ''' </summary>
    Private ReadOnly _Imprinter As New ClsObmezaUseBrireZa()
    Private ReadOnly _ImprinterIni As String

    Public Sub New()
        Seed()
        Using form As New FrmConfigurarImprinter()
            _ImprinterIni = form.strArchIni()
        End Using
        File.Delete(_ImprinterIni)
    End Sub

    Private Function Configure(ByVal answer As Action(Of Form)) As Boolean
        Dim message = ""
        ' Configure opens the dialog through the COM method while the given action works the form;
        ' the message must stay empty, and the returned value is converted to Boolean.
        Dim result = CBool(Answering(Of FrmConfigurarImprinter)(answer, Function() _Imprinter.AbrirConfiguradorImprinterObmeza(message)))
        Assert.Equal("", message)
        Return result
    End Function

    Private Shared Function Setting(ByVal name As String) As Object
        ' Reads one value from the current user's endorser settings key of the scanner driver.
        Return Registry.CurrentUser.OpenSubKey("Software\Fujitsu\FTIP\Filter\Endorser\Setting").GetValue(name)
    End Function

    <Fact>
    Public Sub TheDialogShowsTheSettingsAndSavesWhatIsAccepted()
        ' Accepting the dialog saves to three places: the driver ini (EnableEndorse=1, DEndoX=30),
        ' the registry XOffset ("30") and the form's own ini (Resolucion=2).
        Assert.True(Configure(Sub(dialog)
                                  Assert.Contains("fi-6130", Find(Of Label)(dialog, "LbNomEscaner").Text)
                                  Assert.Equal("10", Find(Of TextBox)(dialog, "txt_XOffset").Text)
                                  Assert.Equal("Registro %05d", Find(Of TextBox)(dialog, "txt_String").Text)
                                  Find(Of CheckBox)(dialog, "chk_Endorser").Checked = True
                                  Find(Of TextBox)(dialog, "txt_XOffset").Text = "30"
                                  Find(Of ComboBox)(dialog, "cbResolucion").SelectedIndex = 2
                                  Find(Of Button)(dialog, "btn_Write").PerformClick()
                              End Sub))
        Assert.Contains("EnableEndorse=1", Ini("FJTW0400.INI"))
        Assert.Contains("DEndoX=30", Ini("FJTW0400.INI"))
        Assert.Equal("30", Setting("XOffset"))
        Assert.Contains("Resolucion=2", File.ReadAllText(_ImprinterIni))

        ' The second run sees the saved check; clearing it and writing returns False and stores
        ' EnableEndorse=0, so the result follows the endorser checkbox as saved.
        Assert.False(Configure(Sub(dialog)
                                   Assert.True(Find(Of CheckBox)(dialog, "chk_Endorser").Checked)
                                   Find(Of CheckBox)(dialog, "chk_Endorser").Checked = False
                                   Find(Of Button)(dialog, "btn_Write").PerformClick()
                               End Sub))
        Assert.Contains("EnableEndorse=0", Ini("FJTW0400.INI"))
    End Sub

    <Fact>
    Public Sub ACancelledDialogReturnsTheEarlierStateAndChangesNothing()
        Dim before = Ini("FJTW0400.INI")
        ' Button2 closes without saving: the digital check is discarded, and the driver ini stays
        ' byte for byte the same.
        Assert.False(Configure(Sub(dialog)
                                   Find(Of CheckBox)(dialog, "chk_Digital").Checked = True
                                   Find(Of Button)(dialog, "Button2").PerformClick()
                               End Sub))
        Assert.Equal(before, Ini("FJTW0400.INI"))
    End Sub

    <Fact>
    Public Sub TheDialogNeedsItsNumericBoxes()
        Using dialog As New FrmConfigurarImprinter()
            dialog.Show()
            Find(Of TextBox)(dialog, "txt_XOffset").Text = ""
            ' An empty X offset cannot be converted to a number and raises InvalidCastException;
            ' the registry keeps "10", so nothing is written before that conversion.
            Assert.Throws(Of InvalidCastException)(Sub() Find(Of Button)(dialog, "btn_Write").PerformClick())
            Assert.Equal("10", Setting("XOffset"))
        End Using
    End Sub

    <Fact>
    Public Sub AbrirDigitalizarFillsTheTemplateScansAndRenames()
        ' The template switches the endorser on with %IdExp/%NomDoc placeholders.
        File.WriteAllText(Path.Combine(Fjtwain, "FJTW0400.INI"), Ini("FJTW0400.INI").Replace("EnableEndorse=0", "EnableEndorse=1").Replace("DEndoString=Registro %05d", "DEndoString=%IdExp/%NomDoc"))
        Dim folder = Path.Combine(Path.GetTempPath(), "UseBrireZa" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        For Each expedient In {"E17", "E18"}
            Dim file = Path.Combine(folder, expedient)
            Dim message = ""
            Assert.True(_Imprinter.AbrirDigitalizar(expedient, "Factura", file, False, message), message)
            Assert.False(IO.File.Exists(file & "001.pdf"))
            ' Code page 28591 maps each byte to one character, so the raw page content can be
            ' searched as text; the expedient and the document name must replace the placeholders.
            Dim page = Text.Encoding.GetEncoding(28591).GetString(New iTextSharp.text.pdf.PdfReader(file & ".pdf").GetPageContent(1))
            Assert.Contains(expedient & "/Factura", page)
        Next
        ' Afterwards the ini still holds the placeholders, so the substitution is undone after
        ' each scan.
        Assert.Contains("DEndoString=%IdExp/%NomDoc", Ini("FJTW0400.INI"))
    End Sub

    <Fact>
    Public Sub DeshabilitarImprinterSavesClearsAndRestoresTheFlags()
        File.WriteAllText(Path.Combine(Fjtwain, "FJTW0400.INI"), Ini("FJTW0400.INI").Replace("EnableEndorse=0", "EnableEndorse=1"))
        Dim message = ""
        ' True turns the endorser off and records its previous state as ImprinterAnt=1; False
        ' restores EnableEndorse=1 and leaves DigitalEndorser=0.
        Assert.True(_Imprinter.DeshabilitarImprinter(True, message), message)
        Assert.Contains("EnableEndorse=0", Ini("FJTW0400.INI"))
        Assert.Contains("ImprinterAnt=1", File.ReadAllText(_ImprinterIni))
        Assert.True(_Imprinter.DeshabilitarImprinter(False, message), message)
        Assert.Contains("EnableEndorse=1", Ini("FJTW0400.INI"))
        Assert.Contains("DigitalEndorser=0", Ini("FJTW0400.INI"))
    End Sub

    <Fact>
    Public Sub ObtenerDEndorseTakesTheCounterOfTheIniWhoseStringMatches()
        For Each name In Directory.GetFiles(Fjtwain, "FJTW0*.INI")
            ' Deleting every FJTW0*.INI first leaves exactly the two files written below.
            File.Delete(name)
        Next
        File.WriteAllText(Path.Combine(Fjtwain, "FJTW0400.INI"), "[Common]" & vbLf & "EndorseString=Uno" & vbLf & "DEndoCount=41" & vbLf)
        File.WriteAllText(Path.Combine(Fjtwain, "FJTW0401.INI"), "[Common]" & vbLf & "EndorseString=Dos" & vbLf & "DEndoCount=42" & vbLf)
        ' Whatever order the folder lists them in, each string finds its own file's counter.
        Using form As New FrmConfigurarImprinter()
            ' ObtenerDEndorse returns, as a Long, the DEndoCount of the ini whose EndorseString
            ' matches the argument.
            Assert.Equal(41L, form.ObtenerDEndorse("Uno"))
            Assert.Equal(42L, form.ObtenerDEndorse("Dos"))
        End Using
    End Sub
End Class
