''' <summary>
''' CalvoRa: the COM host's part. Sends a message with an attachment through the SMTP server given: Examples calvora 127.0.0.1 2525
''' </summary>
Module CalvoRaExample
    Sub Run(ByVal server As String, ByVal port As Integer)
        Dim mailer As New CalvoRa.CMailing()
        Dim attachment = IO.Path.Combine(IO.Path.GetTempPath(), "factura.txt")
        IO.File.WriteAllText(attachment, "Factura 17: 100 EUR")
        If Not mailer.CargarConfiguracion(server, port, "usuario", "clave", False) Then
            Console.WriteLine("Configuration refused: " & mailer.UltimaExcepcion)
            Return
        End If
        Dim sent = CBool(mailer.EnviarMensaje("ana@empresa.es;luis@empresa.es", "envios@empresa.es", "copia@empresa.es", "",
                                              attachment, "Factura 17", "Adjuntamos la factura."))
        Dim failure = mailer.UltimaExcepcion
        Console.WriteLine("Sent: " & sent & If(sent, "", " (" & mailer.CasoExcepcion(failure) & ") " & failure))
    End Sub
End Module
