Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports Xunit
Imports LorroRa

''' <summary>
''' Certificates made in the test host's HOME (make-certificates.sh): serial 1234 valid with its key, 1235 expired, and
''' a self-signed one in a file.
''' </summary>
Public Class CertificatesFixture
    ''' <summary>
    ''' A unique folder per fixture for the certificate files.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "Certificados" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' The script fills the folder; a non-zero exit fails the fixture before any test runs.
        Using script = Process.Start(New ProcessStartInfo("bash", "make-certificates.sh " & Folder) With {.UseShellExecute = False})
            script.WaitForExit()
            Assert.Equal(0, script.ExitCode)
        End Using
    End Sub
End Class

''' <summary>
''' In the "LicenseServer" collection, so it never runs in parallel with the others that share HOME.
''' </summary>
<Collection("LicenseServer")>
Public Class CertificarDocTests
    Implements IClassFixture(Of CertificatesFixture)

    Private ReadOnly _Certificates As CertificatesFixture
    Private ReadOnly _Doc As New CertificarDoc()
    ''' <summary>
    ''' FirmarDatos embeds these bytes in the signature, so the tamper test can find and change
    ''' them.
    ''' </summary>
    Private ReadOnly _Data As Byte() = Text.Encoding.UTF8.GetBytes("Contrato de prueba")

    Public Sub New(certificates As CertificatesFixture)
        _Certificates = certificates
    End Sub

    <Fact>
    Public Sub ExisteCertificadoLooksInTheUsersStore()
        Dim exists As Boolean
        ' A missing serial still returns 0; only the ByRef flag tells whether it exists.
        Assert.Equal(0, _Doc.ExisteCertificado("1234", exists))
        Assert.True(exists)
        Assert.Equal(0, _Doc.ExisteCertificado("ABCD", exists))
        Assert.False(exists)
    End Sub

    <Fact>
    Public Sub CertificadoCaducadoChecksTheExpiryDate()
        Dim expired As Boolean
        ' Returns 0 for any certificate found, with the expiry in the flag; 1235 is expired.
        Assert.Equal(0, _Doc.CertificadoCaducadoNumeroSerie("1234", expired))
        Assert.False(expired)
        Assert.Equal(0, _Doc.CertificadoCaducadoNumeroSerie("1235", expired))
        Assert.True(expired)
        Assert.Equal(0, _Doc.CertificadoCaducadoArchivo(Path.Combine(_Certificates.Folder, "caducado.cer"), expired))
        Assert.True(expired)
        Assert.Equal(0, _Doc.CertificadoCaducadoX509(New X509Certificate2(Path.Combine(_Certificates.Folder, "firmante.pem")), expired))
        Assert.False(expired)
        ' An unknown serial or a missing file gives 500, and CasoError(500) then includes the
        ' serial.
        Assert.Equal(500, _Doc.CertificadoCaducadoNumeroSerie("ABCD", expired))
        Assert.Contains("ABCD", _Doc.CasoError(500))
        Assert.Equal(500, _Doc.CertificadoCaducadoArchivo(Path.Combine(_Certificates.Folder, "ninguno.cer"), expired))
    End Sub

    <Fact>
    Public Sub FirmarDatosThenVerificarFirmaAndExtraerDatosFirmados()
        Dim signed As Byte() = Nothing
        Assert.Equal(0, _Doc.FirmarDatos("1234", _Data, signed))
        Dim correct As Boolean
        Assert.Equal(0, _Doc.VerificarFirma(signed, correct))
        Assert.True(correct)
        Dim content As Byte() = Nothing
        Assert.Equal(0, _Doc.ExtraerDatosFirmados(signed, content))
        Assert.Equal(_Data, content)

        ' The content is embedded, so changing one byte still leaves a parsable signature: the "C"
        ' of "Contrato" becomes "c".
        Dim forged = signed.ToArray()
        Dim at = IndexOf(forged, _Data)
        forged(at) = AscW("c"c)
        Assert.Equal(0, _Doc.VerificarFirma(forged, correct))
        Assert.False(correct)
        ' Extraction refuses a signature that does not verify, returning 3 with the text shown.
        Assert.Equal(3, _Doc.ExtraerDatosFirmados(forged, content))
        Assert.Equal("No se ha podido verificar la firma", _Doc.UltimoError())

        ' Only a valid certificate signs: the expired one is not found.
        Assert.Equal(2, _Doc.FirmarDatos("1235", _Data, signed))

        ' A signature whose signer nobody trusts is not correct.
        Dim own As New Security.Cryptography.Pkcs.SignedCms(New Security.Cryptography.Pkcs.ContentInfo(_Data))
        ' Signed with a self-signed key from a password-protected file; VerificarFirma still
        ' returns 0 but reports it as not correct.
        own.ComputeSignature(New Security.Cryptography.Pkcs.CmsSigner(New X509Certificate2(Path.Combine(_Certificates.Folder, "propio.pfx"), "clave")))
        Assert.Equal(0, _Doc.VerificarFirma(own.Encode(), correct))
        Assert.False(correct)
        Assert.Equal(3, _Doc.ExtraerDatosFirmados(own.Encode(), content))
    End Sub

    <Fact>
    Public Sub TheStreamFormsSignAndExtract()
        Dim signed As New MemoryStream()
        ' The CType to Stream selects the stream overload, which writes the signature into signed.
        Assert.Equal(0, _Doc.FirmarDatos("1234", New MemoryStream(_Data), CType(signed, Stream)))
        Dim correct As Boolean
        Assert.Equal(0, _Doc.VerificarFirma(New MemoryStream(signed.ToArray()), correct))
        Assert.True(correct)
        Dim content As New MemoryStream()
        Assert.Equal(0, _Doc.ExtraerDatosFirmados(New MemoryStream(signed.ToArray()), CType(content, Stream)))
        Assert.Equal(_Data, content.ToArray())
    End Sub

    <Fact>
    Public Sub EncriptarDatosEnvelopesForTheCertificatesKey()
        Dim encrypted As Byte() = Nothing
        Dim decrypted As Byte() = Nothing
        ' Encrypts for the certificate with serial 1234; DesEncriptarDatos finds its private key
        ' to recover the data.
        Assert.Equal(0, _Doc.EncriptarDatos("1234", _Data, encrypted))
        Assert.Equal(0, _Doc.DesEncriptarDatos(encrypted, decrypted))
        Assert.Equal(_Data, decrypted)
        ' The expired certificate is not found (2); bytes that are not an encrypted message give
        ' 500.
        Assert.Equal(2, _Doc.EncriptarDatos("1235", _Data, encrypted))
        Assert.Equal(500, _Doc.DesEncriptarDatos(_Data, decrypted))
    End Sub

    <Fact>
    Public Sub AnEmptyStoreHasNothingToPick()
        ' The current user's personal certificate store, held under HOME.
        Dim store = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".config", ".mono", "certs", "My")
        Dim aside = Path.Combine(_Certificates.Folder, "aside")
        ' The store is moved aside and replaced by an empty folder; the Finally removes that
        ' folder and moves the original back even if an assertion fails.
        Directory.Move(store, aside)
        Directory.CreateDirectory(store)
        Try
            Dim serial = ""
            ' An empty store gives 1 to both picking and exporting.
            Assert.Equal(1, _Doc.SeleccionarCertificado(serial))
            Assert.Equal("El almacén de certificados está vacío", _Doc.UltimoError())
            Assert.Equal(1, _Doc.ExportarCertificado(Path.Combine(_Certificates.Folder, "exportado.pfx")))
        Finally
            Directory.Delete(store)
            Directory.Move(aside, store)
        End Try
    End Sub

    <Fact>
    Public Sub ThePickerIsNotHereAndErrorCodesHaveTheirTexts()
        Dim serial = ""
        ' Picking, in either mode, and exporting give 500 here.
        Assert.Equal(500, _Doc.SeleccionarCertificado(serial))
        Assert.Equal(500, _Doc.SeleccionarCertificado(serial, True))
        Dim file = Path.Combine(_Certificates.Folder, "exportado.pfx")
        Assert.Equal(500, _Doc.ExportarCertificado(file))
        ' After a failure UltimoError holds the same text that CasoError gives for that code.
        Assert.Equal(_Doc.UltimoError(), _Doc.CasoError(500))
        ' Codes 0 to 5 each have a fixed text.
        Assert.Equal({"OK", "El almacén de certificados está vacío", "No se ha encontrado el certificado especificado",
                      "No se ha podido verificar la firma", "No se puede exportar el certificado seleccionado", "Cancelado por el usuario"},
                     Enumerable.Range(0, 6).Select(Function(i) _Doc.CasoError(i)))
    End Sub

    ''' <summary>
    ''' Returns the first index where part occurs in data, or -1 when it never does.
    ''' </summary>
    Private Shared Function IndexOf(ByVal data As Byte(), ByVal part As Byte()) As Integer
        For i = 0 To data.Length - part.Length
            If data.Skip(i).Take(part.Length).SequenceEqual(part) Then Return i
        Next
        Return -1
    End Function
End Class
