''' <summary>
''' LorroRa: the COM host's part, with the certificate of the serial given in the user's store: Examples lorrora 1234
''' </summary>
Module LorroRaExample
    Sub Run(ByVal serial As String)
        Dim doc As New LorroRa.CertificarDoc()
        Dim exists, expired, correct As Boolean
        ' These library calls report through ByRef Boolean arguments, not return values.
        doc.ExisteCertificado(serial, exists)
        doc.CertificadoCaducadoNumeroSerie(serial, expired)
        Console.WriteLine("Certificate " & serial & ": in the store " & exists & ", expired " & expired)

        Dim data = Text.Encoding.UTF8.GetBytes("Contrato de prueba")
        Dim signed As Byte() = Nothing, content As Byte() = Nothing, encrypted As Byte() = Nothing
        ' Code 0 is treated as success. Only in that case is signed filled and used below.
        Dim code = doc.FirmarDatos(serial, data, signed)
        Console.WriteLine("FirmarDatos: " & code & " " & doc.CasoError(If(code = 0, 0, code)))
        If code = 0 Then
            ' Verification and extraction each take only the signed bytes. The serial is not
            ' passed again.
            doc.VerificarFirma(signed, correct)
            doc.ExtraerDatosFirmados(signed, content)
            Console.WriteLine("Signature correct: " & correct & ", content: " & Text.Encoding.UTF8.GetString(content))
        End If
        code = doc.EncriptarDatos(serial, data, encrypted)
        ' The If operator evaluates only the branch it picks, so encrypted.Length is read only
        ' when code is 0. On any other code encrypted is still Nothing.
        Console.WriteLine("EncriptarDatos: " & code & If(code = 0, " (" & encrypted.Length & " bytes)", " " & doc.CasoError(code)))
        If code = 0 Then
            ' Decryption gets only the encrypted bytes, not the serial. The content variable from
            ' the signing step is reused for its output.
            code = doc.DesEncriptarDatos(encrypted, content)
            Console.WriteLine("DesEncriptarDatos: " & code & " " & If(code = 0, Text.Encoding.UTF8.GetString(content), doc.UltimoError()))
        End If
    End Sub
End Module
