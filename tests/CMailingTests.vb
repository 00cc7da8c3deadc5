Imports System.IO
Imports Xunit
Imports CalvoRa

''' <summary>
''' A local SMTP server (Debian's aiosmtpd, its Mailbox handler) that keeps each message it receives as a file, with
''' the envelope's sender and recipients (X-MailFrom, X-RcptTo).
''' </summary>
Public Class SmtpServerFixture
    Implements IDisposable

    ''' <summary>
    ''' CargarConfiguracion is given this port in the tests.
    ''' </summary>
    Public Const Port As Integer = 2526
    ''' <summary>
    ''' A unique mail folder per fixture, so messages from earlier runs are never read.
    ''' </summary>
    Public ReadOnly Maildir As String = Path.Combine(Path.GetTempPath(), "Maildir" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _Server As Process

    Public Sub New()
        ' Listens only on the loopback address, and the Mailbox handler writes each message as a
        ' file under Maildir.
        _Server = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & Port & " -c aiosmtpd.handlers.Mailbox " & Maildir) With {.UseShellExecute = False})
        Dim waited = 0
        ' The handler creates the "new" subfolder; waiting stops when it appears or after about
        ' ten seconds (at most 101 sleeps of 100 ms).
        Do Until Directory.Exists(Path.Combine(Maildir, "new")) OrElse waited > 100
            Threading.Thread.Sleep(100)
            waited += 1
        Loop
        ' A further pause after the folder appears, before any test connects.
        Threading.Thread.Sleep(300)
    End Sub

    Public Function Received() As String()
        ' Returns every message received so far, so callers must pick theirs, for example by
        ' subject.
        Return Directory.GetFiles(Path.Combine(Maildir, "new")).Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills the server when the class's tests are done.
        _Server.Kill()
    End Sub
End Class

Public Class CMailingTests
    Implements IClassFixture(Of SmtpServerFixture)

    Private ReadOnly _Server As SmtpServerFixture
    ''' <summary>
    ''' A new mailer per test, so a configuration set in one test never reaches another.
    ''' </summary>
    Private ReadOnly _Mailer As New CMailing()

    Public Sub New(server As SmtpServerFixture)
        _Server = server
    End Sub

    <Fact>
    Public Sub EnviarMensajeSendsToEveryRecipientWithTheAttachment()
        Dim attachment = Path.GetTempFileName()
        File.WriteAllText(attachment, "factura adjunta")
        ' Arguments are host, port, user, password and whether to use SSL.
        Assert.True(_Mailer.CargarConfiguracion("127.0.0.1", SmtpServerFixture.Port, "usuario", "clave", False))
        ' Several To addresses are separated by semicolons.
        Assert.True(CBool(_Mailer.EnviarMensaje("ana@empresa.es;luis@empresa.es", "envios@empresa.es", "copia@empresa.es", "oculta@empresa.es",
                                                attachment, "Factura 17", "Adjuntamos la factura.")))
        ' Chosen by subject because messages from other tests in the class accumulate in the same
        ' folder.
        Dim message = _Server.Received().Single(Function(m) m.Contains("Subject: Factura 17"))
        Assert.Contains("X-MailFrom: envios@empresa.es", message)
        ' The envelope lists To, then Cc, then Bcc recipients.
        Assert.Contains("X-RcptTo: ana@empresa.es, luis@empresa.es, copia@empresa.es, oculta@empresa.es", message)
        Assert.Contains("To: ana@empresa.es, luis@empresa.es", message)
        Assert.Contains("Cc: copia@empresa.es", message)
        ' The Bcc address is only in the envelope, never in the headers.
        Assert.DoesNotContain("Bcc:", message)
        Assert.Contains("Adjuntamos la factura.", message)
        Assert.Contains(Path.GetFileName(attachment), message)
        ' The attachment is carried base64-encoded.
        Assert.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("factura adjunta")), message)
        ' The attachment's file is released once the message is sent.
        File.Open(attachment, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
    End Sub

    <Fact>
    Public Sub EnviarMensajeRefusesWhatIsMissingWithItsCode()
        ' Sending before any configuration fails; UltimaExcepcion is then empty text, which
        ' CasoExcepcion maps to 4.
        Assert.False(CBool(_Mailer.EnviarMensaje("ana@empresa.es", "envios@empresa.es", "", "", "", "Asunto", "Cuerpo")))
        Assert.Equal(4, _Mailer.CasoExcepcion(_Mailer.UltimaExcepcion))
        Assert.Equal("", _Mailer.UltimaExcepcion)
        _Mailer.CargarConfiguracion("127.0.0.1", SmtpServerFixture.Port, "", "", False)
        ' Each entry is (to, from, subject, body) with its code: empty To gives 5, empty subject
        ' 6, empty body 7, empty sender 8.
        Dim cases = {({"", "envios@empresa.es", "Asunto", "Cuerpo"}, 5), ({"ana@empresa.es", "envios@empresa.es", "", "Cuerpo"}, 6),
                     ({"ana@empresa.es", "envios@empresa.es", "Asunto", ""}, 7), ({"ana@empresa.es", "", "Asunto", "Cuerpo"}, 8)}
        For Each refused In cases
            Dim values = refused.Item1
            Assert.False(CBool(_Mailer.EnviarMensaje(values(0), values(1), "", "", "", values(2), values(3))))
            Dim text = _Mailer.UltimaExcepcion
            ' CasoExcepcion maps both ways: the text to its code and the code back to the same
            ' text.
            Assert.Equal(refused.Item2, _Mailer.CasoExcepcion(text))
            Assert.Equal(text, _Mailer.CasoExcepcion(refused.Item2))
        Next
    End Sub

    <Fact>
    Public Sub CargarConfiguracionNeedsAServerAndTakesPortZeroAs25()
        ' An empty server name is refused with code 2.
        Assert.False(_Mailer.CargarConfiguracion("", 587, "", "", False))
        Assert.Equal(2, _Mailer.CasoExcepcion(_Mailer.UltimaExcepcion))
        Assert.True(_Mailer.CargarConfiguracion("127.0.0.1", 0, "", "", False))
        ' ClienteSMTP is private, so its value is read through reflection.
        Dim client = CType(GetType(CMailing).GetField("ClienteSMTP", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(_Mailer), Net.Mail.SmtpClient)
        ' Port 0 is taken as 25.
        Assert.Equal(25, client.Port)
    End Sub

    <Fact>
    Public Sub SslAgainstAServerWithoutItFailsWithCode500()
        ' Configuration succeeds with SSL on; only the send against this plain server fails.
        Assert.True(_Mailer.CargarConfiguracion("127.0.0.1", SmtpServerFixture.Port, "", "", True))
        Assert.False(CBool(_Mailer.EnviarMensaje("ana@empresa.es", "envios@empresa.es", "", "", "", "Seguro", "Cuerpo")))
        Dim text = _Mailer.UltimaExcepcion
        ' 500 is the code for an exception outside the listed cases; its text names the exception
        ' type.
        Assert.Equal(500, _Mailer.CasoExcepcion(text))
        Assert.Equal(text, _Mailer.CasoExcepcion(500))
        Assert.Contains("SmtpException", text)
    End Sub
End Class
