''' <summary>
''' UseBrireZa: the COM host's part. Opens the imprinter configuration dialog, scans an expedient with the imprinter,
''' then disables the imprinter and enables it again.
''' </summary>
Module UseBrireZaExample
    Sub Run()
        Dim imprinter As New UseBrireZa.ClsObmezaUseBrireZa()
        Dim message = ""
        Console.WriteLine("Imprinter on after the dialog: " & imprinter.AbrirConfiguradorImprinterObmeza(message) & " " & message)
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "expediente17")
        Console.WriteLine("Scanned: " & imprinter.AbrirDigitalizar("E17", "Factura 2", file, False, message) & " " & file & ".pdf " & message)
        Console.WriteLine("Disabled: " & imprinter.DeshabilitarImprinter(True, message) & ", enabled again: " & imprinter.DeshabilitarImprinter(False, message))
    End Sub
End Module
