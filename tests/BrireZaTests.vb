Imports System.IO
Imports Microsoft.Win32
Imports Org.BouncyCastle.Asn1.X509
Imports Org.BouncyCastle.Crypto.Generators
Imports Org.BouncyCastle.Crypto.Operators
Imports Org.BouncyCastle.Math
Imports Org.BouncyCastle.Pkcs
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.X509
Imports Xunit
Imports BrireZa

''' <summary>
''' The scanner driver's data (the stand-in's, stubs/AxFiScnLib/DriverData) laid into the test host's HOME and SystemRoot.
''' </summary>
Public Module Driver
    ''' <summary>
    ''' Seed deletes this folder before copying the driver data, so anything Ini later reads from it
    ''' comes only from that copy or from the test itself.
    ''' </summary>
    Public ReadOnly Fjtwain As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Fujitsu", "Fjtwain")

    Public Sub Seed()
        ' Clearing the registry tree and the folder first means every test starts from the copied
        ' data alone; the False argument makes an absent key no error.
        Registry.CurrentUser.DeleteSubKeyTree("Software\Fujitsu", False)
        If Directory.Exists(Fjtwain) Then Directory.Delete(Fjtwain, True)
        ' Climbs four levels from the test's output folder to the repository's stubs folder, so
        ' this path depends on the build output layout.
        Dim data = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "AxFiScnLib", "DriverData")
        ' The data's "home" tree mirrors HOME and its "Windows" tree mirrors SystemRoot; files
        ' already there are overwritten.
        Copy(Path.Combine(data, "home"), Environment.GetEnvironmentVariable("HOME"))
        Copy(Path.Combine(data, "Windows"), Environment.GetEnvironmentVariable("SystemRoot"))
    End Sub

    Private Sub Copy(ByVal source As String, ByVal target As String)
        For Each file In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            ' The relative part drops the source path and one separator: with source "/d/home" and
            ' file "/d/home/a/b.ini" it is "a/b.ini", placed under target.
            Dim destination = Path.Combine(target, file.Substring(source.Length + 1))
            ' File.Copy does not create folders, so each nested folder is made first.
            Directory.CreateDirectory(Path.GetDirectoryName(destination))
            IO.File.Copy(file, destination, True)
        Next
    End Sub

    Public Function Ini(ByVal name As String) As String
        ' Reads the whole file and throws if it is absent, which the tests use to fail on a
        ' missing INI.
        Return File.ReadAllText(Path.Combine(Fjtwain, name))
    End Function
End Module

''' <summary>
''' Joining the "LicenseServer" collection keeps these tests from running in parallel with the other
''' classes in it, which share HOME, the registry and the licence server.
''' </summary>
<Collection("LicenseServer")>
Public Class BrireZaTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own temporary folder.
    ''' </summary>
    Private ReadOnly _Folder As String = Path.Combine(Path.GetTempPath(), "BrireZa" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_Folder)
        ' Runs once per test, so each test sees freshly seeded driver files and registry.
        Seed()
    End Sub

    ''' <summary>
    ''' A one-page PDF holding the word "Contrato".
    ''' </summary>
    Private Function MakePdf() As String
        Dim file = Path.Combine(_Folder, "documento.pdf")
        Dim document As New iTextSharp.text.Document()
        Using output = IO.File.Create(file)
            iTextSharp.text.pdf.PdfWriter.GetInstance(document, output)
            document.Open()
            document.Add(New iTextSharp.text.Paragraph("Contrato"))
            ' Closing the document inside the Using flushes the writer before the file stream
            ' closes.
            document.Close()
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Makes a self-signed RSA certificate (issuer equals subject) and saves it with its private
    ''' key as a PKCS#12 file protected by the given password.
    ''' </summary>
    Private Function MakePfx(ByVal password As String) As String
        Dim keys As New RsaKeyPairGenerator()
        keys.Init(New Org.BouncyCastle.Crypto.KeyGenerationParameters(New SecureRandom(), 2048))
        Dim pair = keys.GenerateKeyPair()
        Dim generator As New X509V3CertificateGenerator()
        Dim name As New X509Name("CN=Firmante de prueba")
        generator.SetSerialNumber(BigInteger.ValueOf(7))
        generator.SetIssuerDN(name)
        generator.SetSubjectDN(name)
        ' Starting validity a day back keeps a small clock difference from making the certificate
        ' not yet valid.
        generator.SetNotBefore(Date.UtcNow.AddDays(-1))
        generator.SetNotAfter(Date.UtcNow.AddYears(1))
        generator.SetPublicKey(pair.Public)
        Dim certificate = generator.Generate(New Asn1SignatureFactory("SHA256WITHRSA", pair.Private))
        Dim store = New Pkcs12StoreBuilder().Build()
        ' The key entry carries a chain of just this one certificate.
        store.SetKeyEntry("firmante", New AsymmetricKeyEntry(pair.Private), {New X509CertificateEntry(certificate)})
        Dim file = Path.Combine(_Folder, "firmante.pfx")
        Using output = IO.File.Create(file)
            store.Save(output, password.ToCharArray(), New SecureRandom())
        End Using
        Return file
    End Function

    <Fact>
    Public Sub SignPDFMakesASignatureThatVerifiesAndFailsWithAWrongPassword()
        Dim scanner As New ComClass1()
        Dim signed = 0
        ' Signing success is measured by counting this event, one per signed output.
        AddHandler scanner.DocumentoFirmado, Sub() signed += 1
        Dim pdf = MakePdf()
        Dim pfx = MakePfx("clave")
        Dim output = Path.Combine(_Folder, "firmado.pdf")
        scanner.SignPDF(pdf, output, pfx, "clave")
        Assert.Equal(1, signed)
        Dim reader As New iTextSharp.text.pdf.PdfReader(output)
        ' Single asserts that the output holds exactly one signature.
        Dim name = reader.AcroFields.GetSignatureNames().Cast(Of String)().Single()
        Assert.True(reader.AcroFields.VerifySignature(name).Verify())
        Assert.Equal("Example Company", reader.Info("Author"))

        ' A wrong password produces no event and no exception reaches the test, so the count stays
        ' at 1.
        scanner.SignPDF(pdf, Path.Combine(_Folder, "mal.pdf"), pfx, "otra")
        Assert.Equal(1, signed)

        ' A certificate given without its password takes the password from Config.ini beside the program.
        Dim config = Path.Combine(Windows.Forms.Application.StartupPath, "Config.ini")
        ' The file holds a [Common] section whose sign key gives the password.
        File.WriteAllText(config, "[Common]" & vbCrLf & "sign=clave" & vbCrLf)
        scanner.SignPDF(pdf, Path.Combine(_Folder, "firmado2.pdf"), pfx, "")
        ' Deleted before the assertion, so a wrong count still leaves no Config.ini behind for
        ' later tests.
        File.Delete(config)
        Assert.Equal(2, signed)
    End Sub

    <Fact>
    Public Sub CheckScanOpensTheFujitsuScanner()
        Dim scanner As New ComClass1()
        ' CheckScan returns 0 on success and fills twainds with the device name.
        Assert.Equal(0, scanner.CheckScan())
        Assert.Contains("fi-6130", scanner.twainds)
        ' Opening the scanner also writes IsNoSharp=1 into the INI under SystemRoot.
        Assert.Contains("IsNoSharp=1", File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("SystemRoot"), "FJTWSTI.INI")))
    End Sub

    <Fact>
    Public Sub ScanWritesThePdfWithAndWithoutTheEndorser()
        Dim scanner As New ComClass1()
        Dim completed = 0
        AddHandler scanner.EscanerCompleted, Sub() completed += 1
        scanner.FileName = Path.Combine(_Folder, "plain")
        ' The output name is FileName followed by "001.pdf".
        scanner.Scan(False)
        Assert.Equal(1, completed)
        Assert.True(File.Exists(scanner.FileName & "001.pdf"))

        scanner.FileName = Path.Combine(_Folder, "endorsed")
        ' With the endorser on, the page carries the text followed by a space and the counter,
        ' here "Expediente 7 41".
        scanner.Scan(True, "Expediente 7", True, 0, 41, 1)
        Assert.Equal(2, completed)
        ' Code page 28591 (ISO-8859-1) maps each byte to one character, so the raw page content
        ' stream becomes searchable text.
        Dim page = Text.Encoding.GetEncoding(28591).GetString(New iTextSharp.text.pdf.PdfReader(scanner.FileName & "001.pdf").GetPageContent(1))
        Assert.Contains("Expediente 7 41", page)
    End Sub

    <Fact>
    Public Sub ReadDataAndWriteDataRoundTripThroughTheRegistryAndTheIniFiles()
        Dim scanner As New ComClass1()
        Dim twainds = "FUJITSU fi-6130dj", cadena = "", sincr = ""
        Dim endorser, imprinter As Integer
        Dim xoff, yoff, count, mode, incr, units As Long
        ' All values after twainds are filled ByRef from the seeded registry and INI files.
        scanner.readData(twainds, cadena, endorser, imprinter, xoff, yoff, count, mode, incr, units, sincr)
        Assert.Equal("Registro %05d", cadena)
        Assert.Equal({10L, 20L, 1L, 0L, 1L}, {xoff, yoff, count, mode, incr})
        Assert.Equal(0, endorser)

        ' Arguments follow readData's order: endorser 1, imprinter 1, offsets 15 and 25, count
        ' 100, mode 1, step 2, units 0, sincr "1".
        scanner.writeData(twainds, "Entrada %03d", 1, 1, 15, 25, 100, 1, 2, 0, "1")
        scanner.readData(twainds, cadena, endorser, imprinter, xoff, yoff, count, mode, incr, units, sincr)
        Assert.Equal("Entrada %03d", cadena)
        Assert.Equal({15L, 25L, 100L, 1L, 2L}, {xoff, yoff, count, mode, incr})
        Assert.Equal(1, endorser)
        Assert.Equal(1, imprinter)
        Assert.Equal("1", sincr)
        Assert.Equal("Endorser=1", Registry.CurrentUser.OpenSubKey("Software\Fujitsu\FUJITSU TWAIN32\FilterInfo").GetValue("Filter1"))
        ' In FJTW0400.INI the step comes from incr (2) and the mode from mode (1).
        Assert.Contains("DEndoStep=2" & vbLf & "DEndoMode=1", Ini("FJTW0400.INI"))
    End Sub

    <Fact>
    Public Sub WriteDataTouchesOnlyExistingVariantsAndSwapsStepAndModeInFjtw0000()
        ' Leaves FJTW0000.INI with only an empty [Common] section.
        File.WriteAllText(Path.Combine(Fjtwain, "FJTW0000.INI"), "[Common]" & vbLf)
        Dim scanner As New ComClass1()
        ' Here mode is 4 and incr is 5, yet FJTW0000.INI gets DEndoStep=4 and DEndoMode=5, the
        ' reverse of FJTW0400.INI's mapping.
        scanner.writeData("FUJITSU fi-4120C2", "Caja", 0, 0, 1, 2, 3, 4, 5, 0)
        Assert.Contains("DEndoStep=4" & vbLf & "DEndoMode=5", Ini("FJTW0000.INI"))
        ' No CounterStep key is added to a file that lacked one.
        Assert.DoesNotContain("CounterStep", Ini("FJTW0000.INI"))
        ' Only INI files already present are written; none is created.
        Assert.False(File.Exists(Path.Combine(Fjtwain, "FJTW0001.INI")))
        ' FJTW0400.INI keeps its seeded string.
        Assert.Contains("DEndoString=Registro %05d", Ini("FJTW0400.INI"))
    End Sub

    <Fact>
    Public Sub HexStringPadsToEightDigits()
        ' HexString is a private instance method, reached through reflection.
        Dim hexString = GetType(ComClass1).GetMethod("HexString", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim scanner As New ComClass1()
        ' Pads to eight hex digits: 255 gives "0x000000FF".
        Assert.Equal("0x000000FF", hexString.Invoke(scanner, {255}))
        Assert.Equal("0x01234567", hexString.Invoke(scanner, {&H1234567}))
        ' -1 gives "0xFFFFFFFF", the 32-bit two's-complement pattern.
        Assert.Equal("0xFFFFFFFF", hexString.Invoke(scanner, {-1}))
        Assert.Equal("Esto es una cadena", scanner.cadena())
    End Sub
End Class
