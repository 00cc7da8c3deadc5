''' <summary>
''' BrireZa: the COM host's part. Checks the scanner, reads the endorser settings, scans with the endorser and signs the
''' scanned PDF with the PFX given: Examples brireza file.pfx password
''' </summary>
Module BrireZaExample
    Sub Run(ByVal pfx As String, ByVal password As String)
        Dim scanner As New BrireZa.ComClass1()
        AddHandler scanner.EscanerCompleted, Sub() Console.WriteLine("Scan completed")
        AddHandler scanner.DocumentoFirmado, Sub() Console.WriteLine("Document signed")
        Console.WriteLine("CheckScan: " & scanner.CheckScan() & " (" & scanner.twainds & ")")

        Dim twainds = scanner.twainds, text = "", sync = ""
        Dim endorser, imprinter As Integer
        Dim xoff, yoff, count, mode, incr, units As Long
        scanner.readData(twainds, text, endorser, imprinter, xoff, yoff, count, mode, incr, units, sync)
        Console.WriteLine("Endorser text '" & text & "', counter from " & count & ", offsets " & xoff & "," & yoff)

        scanner.FileName = IO.Path.Combine(IO.Path.GetTempPath(), "escaneo")
        scanner.Scan(True, "Expediente 1", True, 0, CInt(count), CInt(incr))
        Dim signed = IO.Path.Combine(IO.Path.GetTempPath(), "escaneo-firmado.pdf")
        scanner.SignPDF(scanner.FileName & "001.pdf", signed, pfx, password)
        Console.WriteLine("Signed PDF: " & signed)
    End Sub
End Module
