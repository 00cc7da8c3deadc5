' Wraps the current user's certificate store for COM callers: choosing, checking and exporting
' certificates, and encrypting, decrypting, signing and verifying data as CMS messages. No public
' method lets an exception escape its own Try blocks; each returns an integer code instead. 0 is
' success, 1 to 5 index the fixed messages in Excepciones, and 500 means an exception's text was
' kept in szEx, which CasoError or UltimoError read back afterwards. The byte-array methods do the
' cryptography, while their Stream overloads buffer the input through convertirFlujoABytes, call
' the byte-array version by delegate, and write its output. Certificates are located by serial
' number, either strictly through BuscarCertificado or including invalid ones through
' BuscarCertificadoIncluidosNoValidos.
Option Explicit On

Imports System.ComponentModel
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.Xml
Imports System.IO

''' <summary>
''' The three GUIDs are the class, interface and event identifiers ComClass uses to expose the
''' public methods to COM, so callers registered against them depend on their staying the same.
''' </summary>
<ComClass("41BF7BEE-042E-414a-87E2-3EDD0433BE42", "14A4A39B-20C3-4693-AA63-D7E1809023A3", "3523E540-619D-4983-BF98-D0A03FF82D7F")> _
Public Class CertificarDoc
    ''' <summary>
    ''' These delegate shapes match the byte-array overloads, so convertirFlujoABytes can run
    ''' encryption or signing (with a serial number), decryption or extraction (without one) and
    ''' verification (Boolean result) through one routine.
    ''' </summary>
    Private Delegate Function _TipoConSerie(ByVal numSerie As String, ByVal Entrada As Byte(), ByRef Salida As Byte()) As Integer
    Private Delegate Function _TipoSinSerie(ByVal Entrada As Byte(), ByRef Salida As Byte()) As Integer
    Private Delegate Function _TipoVerificar(ByVal Entrada As Byte(), ByRef Salida As Boolean) As Integer
    ''' <summary>
    ''' Set on every error path but never cleared on success, so after a successful call it can
    ''' still describe an older failure.
    ''' </summary>
    Private szEx As String
    ''' <summary>
    ''' An entry's index equals the code returned for it: 1 empty store, 2 certificate not found, 3
    ''' bad signature, 4 export failed, 5 cancelled.
    ''' </summary>
    Private Excepciones As String() = {"OK", _
                                      "El almacén de certificados está vacío", _
                                      "No se ha encontrado el certificado especificado", _
                                      "No se ha podido verificar la firma", _
                                      "No se puede exportar el certificado seleccionado", _
                                      "Cancelado por el usuario"}

    ''' <summary>
    ''' For code 500 this returns the stored exception text; for 0 to 5 it returns the fixed
    ''' message; any other value throws IndexOutOfRangeException.
    ''' </summary>
    Function CasoError(ByVal indice As Integer) As String
        If indice = 500 Then
            Return szEx
        Else
            Return Excepciones(indice)
        End If
    End Function
    ''' <summary>
    ''' Gives the same text as CasoError(500).
    ''' </summary>
    Function UltimoError() As String
        Return szEx
    End Function

    'Nuevo método para que permita seleccionar un certificado de usuario
    ''' <summary>
    ''' Muestra el ejecutor de Seleccion de Certificado y devuelve el numero de serie que debes usar
    ''' </summary>
    ''' <param name="SerieCertificado">Si se pudo seleccionar el certificado, el numero de serie del certificado seleccionado</param>
    ''' <returns>0 si sale todo bien, excepcion en otro caso;</returns>
    ''' <remarks></remarks>
    Function SeleccionarCertificado(ByRef SerieCertificado As String) As Integer
        Dim almacen As X509Store
        Try
            ' The parameterless X509Store refers to the current user's personal (My) store.
            almacen = New X509Store

            almacen.Open(OpenFlags.ReadOnly)

            If (almacen.Certificates.Count = 0) Then
                szEx = Excepciones(1)

                Return 1
            Else


                'Mostramos la posibilidad, al usuario, de escoger el certificado
                Dim certificadosSeleccionados As X509Certificate2Collection =
                X509Certificate2UI.SelectFromCollection(almacen.Certificates,
                                                        "Certificados",
                                                        "Seleccione un certificado",
                                                        X509SelectionFlag.SingleSelection)

                ' Closing the dialog without choosing yields an empty collection, reported as code
                ' 5, and SerieCertificado then keeps the value it came in with.
                If (certificadosSeleccionados IsNot Nothing AndAlso certificadosSeleccionados.Count > 0) Then
                    'Devolvemos el numero de serie del primer certificado de la coleccion
                    SerieCertificado = certificadosSeleccionados.Item(0).SerialNumber
                Else
                    szEx = Excepciones(5)

                    Return 5
                End If

            End If

        Catch ex As Exception
            szEx = ex.Message

            Return 500
        Finally
            almacen.Close()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Behaves like the one-argument overload, but with bSoloFirmar True only certificates able to
    ''' sign are offered, so code 1 can also mean that none of them qualifies.
    ''' </summary>
    Function SeleccionarCertificado(ByRef SerieCertificado As String, ByVal bSoloFirmar As Boolean) As Integer
        Dim almacen As X509Store

        Try
            Dim listadoCert As X509Certificate2Collection
            Dim certificadosSeleccionados As X509Certificate2Collection
            Dim certificado As X509Certificate2
            Dim usos As X509KeyUsageFlags
            Dim extension As X509Extension

            almacen = New X509Store

            almacen.Open(OpenFlags.ReadOnly)

            ''Añadido version 1.0.0.2 - Admite restricción para que solo muestre certificados personales para firnar

            'Carga un listado de certificados firmantes
            If (bSoloFirmar) Then
                listadoCert = New X509Certificate2Collection
                For Each certificado In almacen.Certificates
                    ' An error while reading one certificate's extensions only drops that
                    ' certificate; the rest of the listing carries on.
                    Try
                        If certificado.Extensions.Count > 0 Then
                            For Each extension In certificado.Extensions
                                If extension.Oid.Value = "2.5.29.15" Then
                                    usos = CType(extension, X509KeyUsageExtension).KeyUsages
                                    If (usos And (X509KeyUsageFlags.DigitalSignature Or X509KeyUsageFlags.NonRepudiation)) <> X509KeyUsageFlags.None Then
                                        listadoCert.Add(certificado)
                                    End If
                                    ' The search stops at the first key usage extension found, so
                                    ' only that one is evaluated.
                                    Exit For
                                End If
                            Next
                        End If
                    Catch
                    End Try
                Next
            Else
                ' Without filtering, the dialog is given the store's whole collection.
                listadoCert = almacen.Certificates
            End If

            If (listadoCert.Count = 0) Then
                szEx = Excepciones(1)

                Return 1
            Else


                'Mostramos la posibilidad, al usuario, de escoger el certificado
                certificadosSeleccionados =
                X509Certificate2UI.SelectFromCollection(listadoCert,
                                                        "Certificados",
                                                        "Seleccione un certificado",
                                                        X509SelectionFlag.SingleSelection)

                If (certificadosSeleccionados IsNot Nothing AndAlso certificadosSeleccionados.Count > 0) Then
                    'Devolvemos el numero de serie del primer certificado de la coleccion
                    SerieCertificado = certificadosSeleccionados.Item(0).SerialNumber
                Else
                    szEx = Excepciones(5)

                    Return 5
                End If

            End If

        Catch ex As Exception
            szEx = ex.Message

            Return 500
        Finally
            almacen.Close()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Searching with validOnly False counts expired or untrusted certificates too. The code is 0
    ''' whether or not a match exists, and bExiste carries the answer.
    ''' </summary>
    Function ExisteCertificado(ByVal numSerie As String, ByRef bExiste As Boolean) As Integer
        Dim Almacen As X509Store
        Dim certificados As X509Certificate2Collection
        Try
            Almacen = New X509Store
            Almacen.Open(OpenFlags.ReadOnly)

            certificados = Almacen.Certificates.Find(X509FindType.FindBySerialNumber, numSerie, False)
            bExiste = certificados.Count > 0
        Catch ex As Exception
            szEx = ex.Message

            Return 500
        Finally
            Almacen.Close()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' rutCertificado is ByRef because the method rewrites it to the path actually used, which the
    ''' caller must read back after the call.
    ''' </summary>
    Function ExportarCertificado(ByRef rutCertificado As String) As Integer
        Dim almacen As X509Store
        Dim fichero As FileStream

        'Determinar si una ruta especificada finaliza con una letra de unidad (terminada en :\ )
        '  o un nombre de directorio
        If (Not (rutCertificado.Contains(":\") Or rutCertificado.Contains(":/"))) Then
            ' Path.Combine would treat a path starting with a single slash as rooted and return it
            ' alone, so such a path is concatenated onto the directory instead. For example,
            ' \certs\a.pfx becomes the application directory followed by \certs\a.pfx, while
            ' certs\a.pfx or ..\a.pfx go through Combine.
            If ((Not (rutCertificado.StartsWith("\") Or rutCertificado.StartsWith("/"))) Or (rutCertificado.StartsWith(".\") Or rutCertificado.StartsWith("./") Or rutCertificado.StartsWith("..\") Or rutCertificado.StartsWith("../"))) Then
                rutCertificado = System.IO.Path.Combine(My.Application.Info.DirectoryPath, rutCertificado)
            Else
                rutCertificado = My.Application.Info.DirectoryPath & rutCertificado
            End If
        End If

        'Comprobamos que el directorio exista
        If (Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(rutCertificado))) Then
            'Si no existe el directorio, cambiamos la ruta del certificado para guardarlo en el directorio de archivos temporales
            rutCertificado = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetTempFileName) & ".pfx")
        End If

        ' From here the path lies either under an existing directory or in the temp folder, with a
        ' .pfx name taken from a fresh temporary file name.
        Try
            ' StoreName.My with no location is the current user's personal store, the same store
            ' the other methods use.
            almacen = New X509Store(StoreName.My)
            almacen.Open(OpenFlags.ReadOnly)

            If (almacen.Certificates.Count = 0) Then
                szEx = Excepciones(1)
                Return 1
            Else
                Dim nuevoCertificado As X509Certificate2
                Dim certificadosSeleccionados As X509Certificate2Collection

                Try
                    ' Cancelling leaves the collection empty, so indexing item 0 throws
                    ' ArgumentOutOfRangeException, which the first Catch maps to code 5.
                    certificadosSeleccionados = X509Certificate2UI.SelectFromCollection(almacen.Certificates, _
                                                                                        "Certificados", _
                                                                                        "Seleccione un certificado", _
                                                                                        X509SelectionFlag.SingleSelection)

                    nuevoCertificado = certificadosSeleccionados(0)

                Catch ex As ArgumentOutOfRangeException
                    szEx = Excepciones(5)
                    Return 5
                Catch ex As Exception
                    szEx = ex.Message
                    Return 500
                End Try

                Dim DatosCertificado As Byte()
                ' FileMode.Create overwrites any existing file. The PFX is exported without a
                ' password, and if the export or the write fails the result is code 4.
                Try
                    'Open the file
                    fichero = New FileStream(rutCertificado, FileMode.Create)
                    'get the data from the certificate in bytes
                    DatosCertificado = nuevoCertificado.Export(X509ContentType.Pfx)
                    'write to the file.
                    fichero.Write(DatosCertificado, 0, DatosCertificado.Length)
                Catch ex As Exception
                    szEx = Excepciones(4)
                    Return 4
                Finally
                    If fichero IsNot Nothing Then
                        fichero.Close()
                    End If
                End Try

                'Verifico que se ha guardado correctamente
                Try
                    ' Reading the written file back as a certificate confirms that the bytes form
                    ' a loadable PFX; the loaded object is not used further.
                    Dim prueba As New X509Certificate2(rutCertificado)
                Catch ex As Exception
                    szEx = Excepciones(4)
                    Return 4
                End Try

            End If
        Catch ex As Exception
            szEx = ex.Message
            Return 500
        Finally
            almacen.Close()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Builds an EnvelopedCms in which the content is encrypted under a content key wrapped with
    ''' the certificate's public key, so no private key is needed here. Code 2 means
    ''' BuscarCertificado found no valid certificate with that serial number.
    ''' </summary>
    Function EncriptarDatos(ByVal numSerieCertificado As String, _
                                           ByVal flujoEntrada As Byte(), _
                                           ByRef flujoSalida As Byte()) As Integer

        Try
            Dim certificado As X509Certificate2 = BuscarCertificado(numSerieCertificado)
            'Compruebo que se trate de un usuario autorizado:
            If (certificado Is Nothing) Then
                szEx = Excepciones(2)
                Return 2
            End If

            'Encripto
            Dim entradaEncriptar As New ContentInfo(flujoEntrada)
            Dim destinatario As New CmsRecipient(certificado)
            Dim bufferEncriptado As New EnvelopedCms(entradaEncriptar)
            bufferEncriptado.Encrypt(destinatario)

            'Convierto a bytes
            flujoSalida = bufferEncriptado.Encode()
        Catch ex As Exception
            szEx = ex.Message
            Return 500
        End Try

        Return 0

    End Function

    Function EncriptarDatos(ByVal numSerieCertificado As String, _
                                   ByVal flujoEntrada As System.IO.Stream, _
                                   ByRef flujoSalida As System.IO.Stream) As Integer

        ' AddressOf EncriptarDatos resolves to the byte-array overload, because only that one
        ' matches the _TipoConSerie signature.
        Return convertirFlujoABytes(flujoEntrada, flujoSalida, numSerieCertificado, New _TipoConSerie(AddressOf EncriptarDatos))
    End Function

    ''' <summary>
    ''' Decryption needs the matching certificate, with its private key, in the current user's
    ''' personal store. Only the first RecipientInfo is tried, so a message whose first recipient is
    ''' another certificate ends in 500.
    ''' </summary>
    Function DesEncriptarDatos(ByVal flujoEntrada As Byte(), ByRef flujoSalida As Byte()) As Integer

        Try
            'recibo el mensaje encriptado y lo desencripto
            Dim contenidoEncriptado As New EnvelopedCms
            contenidoEncriptado.Decode(flujoEntrada)
            Dim almacen As New X509Store(StoreName.My, StoreLocation.CurrentUser)
            almacen.Open(OpenFlags.ReadOnly)
            contenidoEncriptado.Decrypt(contenidoEncriptado.RecipientInfos.Item(0), almacen.Certificates)
            almacen.Close()

            flujoSalida = contenidoEncriptado.ContentInfo.Content
        Catch ex As Exception
            szEx = ex.Message
            Return 500
        End Try

        Return 0

    End Function

    Function DesEncriptarDatos(ByVal flujoEntrada As System.IO.Stream, ByRef flujoSalida As System.IO.Stream) As Integer

        ' The two Nothing arguments skip numSerie and funcionConSerie, so the delegate lands in
        ' funcionSinSerie.
        Return convertirFlujoABytes(flujoEntrada, flujoSalida, Nothing, Nothing, New _TipoSinSerie(AddressOf DesEncriptarDatos))
    End Function

    ''' <summary>
    ''' SignedCms is built non-detached, so the encoded output carries the original data as well as
    ''' the signature, and ExtraerDatosFirmados relies on this to return that data. Signing needs
    ''' the certificate's private key, and code 2 means no valid certificate matched.
    ''' </summary>
    Function FirmarDatos(ByVal numSerieCertificado As String, ByVal flujoEntrada As Byte(), ByRef flujoSalida As Byte()) As Integer

        Try
            'dado el mensaje, lo firmo
            Dim certificado As X509Certificate2 = BuscarCertificado(numSerieCertificado)
            'Compruebo que se trate de un usuario autorizado:
            If (certificado Is Nothing) Then
                szEx = Excepciones(2)
                Return 2
            End If

            Dim oContentInfo As New ContentInfo(flujoEntrada)
            Dim oSignedCms As New SignedCms(oContentInfo)
            Dim oCmsSigner As New CmsSigner(certificado)
            oSignedCms.ComputeSignature(oCmsSigner)

            flujoSalida = oSignedCms.Encode()
        Catch ex As Exception
            szEx = ex.Message
            Return 500
        End Try

        Return 0

    End Function
    Function FirmarDatos(ByVal numSerieCertificado As String, ByVal flujoEntrada As System.IO.Stream, ByRef flujoSalida As System.IO.Stream) As Integer

        Return convertirFlujoABytes(flujoEntrada, flujoSalida, numSerieCertificado, New _TipoConSerie(AddressOf FirmarDatos))
    End Function

    Function VerificarFirma(ByVal flujoEntrada As Byte(), ByRef Correcta As Boolean) As Integer

        Try

            Dim verifyMsg As New SignedCms
            verifyMsg.Decode(flujoEntrada)

            ' False also builds the signer's chain and checks that it is trusted and in date.
            ' Malformed input also throws CryptographicException, so it is reported as an
            ' invalid signature with code 0, not as 500.
            verifyMsg.CheckSignature(False)

        Catch ex As CryptographicException
            'La firma no es valida
            Correcta = False
            ' Correcta is written on both paths that return 0, but the 500 path leaves it
            ' unchanged, so callers must test the code before reading it.
            Return 0
        Catch ex As Exception
            szEx = ex.Message
            Return 500
        End Try

        Correcta = True
        Return 0

    End Function

    Function VerificarFirma(ByVal flujoEntrada As System.IO.Stream, ByRef Correcta As Boolean) As Integer
        ' No output stream is passed. convertirFlujoABytes writes nothing, because verification
        ' leaves the output bytes Nothing, and Correcta travels ByRef through bCorreccion.
        Return convertirFlujoABytes(flujoEntrada, Nothing, Nothing, Nothing, Nothing, Correcta, New _TipoVerificar(AddressOf VerificarFirma))
    End Function


    ''' <summary>
    ''' Checks the signature the same way VerificarFirma does, but returns code 3 on a bad signature
    ''' and the embedded content on success.
    ''' </summary>
    Function ExtraerDatosFirmados(ByVal flujoEntrada As Byte(), ByRef flujoSalida As Byte()) As Integer
        Try

            Dim verifyMsg As New SignedCms
            ' Undecodable input throws here, outside the inner Try, so it ends in the outer Catch
            ' as 500 rather than as 3.
            verifyMsg.Decode(flujoEntrada)

            Try
                verifyMsg.CheckSignature(False)
            Catch ex As CryptographicException
                szEx = Excepciones(3)
                Return 3
            End Try

            flujoSalida = verifyMsg.ContentInfo.Content

        Catch ex As Exception
            szEx = ex.Message
            Return 500
        End Try

        Return 0
    End Function

    Function ExtraerDatosFirmados(ByVal flujoEntrada As System.IO.Stream, ByRef flujoSalida As System.IO.Stream) As Integer
        Return convertirFlujoABytes(flujoEntrada, flujoSalida, Nothing, Nothing, New _TipoSinSerie(AddressOf ExtraerDatosFirmados))
    End Function

    ''' <summary>
    ''' With validOnly True, Find returns only certificates whose chain builds and is in date, so
    ''' expired or untrusted ones count as absent. An exception is stored in szEx but still yields
    ''' Nothing, and callers then report code 2 and overwrite that message.
    ''' </summary>
    Private Function BuscarCertificado(ByVal numSerie As String) As X509Certificate2
        Dim Almacen As X509Store
        Try
            Almacen = New X509Store(StoreName.My, StoreLocation.CurrentUser)
            Almacen.Open(OpenFlags.ReadOnly)
            Dim maCert As X509Certificate2Collection = Almacen.Certificates.Find(X509FindType.FindBySerialNumber, numSerie, True)

            If maCert.Count > 0 Then
                Return maCert.Item(0)
            End If

        Catch ex As Exception
            szEx = ex.Message
        Finally
            Almacen.Close()
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Differs from BuscarCertificado only in using validOnly False, so expired or otherwise
    ''' invalid certificates are returned. The expiry check depends on this, since the strict search
    ''' could never find an expired certificate.
    ''' </summary>
    Private Function BuscarCertificadoIncluidosNoValidos(ByVal numSerie As String) As X509Certificate2
        Dim Almacen As X509Store
        Try
            Almacen = New X509Store(StoreName.My, StoreLocation.CurrentUser)
            Almacen.Open(OpenFlags.ReadOnly)
            Dim maCert As X509Certificate2Collection = Almacen.Certificates.Find(X509FindType.FindBySerialNumber, numSerie, False)

            If maCert.Count > 0 Then
                Return maCert.Item(0)
            End If

        Catch ex As Exception
            szEx = ex.Message
        Finally
            Almacen.Close()
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Exactly one of funcionConSerie, funcionSinSerie or funcionVerificar is expected, and they
    ''' are tried in that order. The result is an integer code despite the Object return type.
    ''' </summary>
    Private Function convertirFlujoABytes(ByVal flujoEntrada As IO.Stream, _
                            ByRef flujosalida As IO.Stream, _
                            Optional ByVal numSerie As String = Nothing, _
                            Optional ByVal funcionConSerie As _TipoConSerie = Nothing, _
                            Optional ByVal funcionSinSerie As _TipoSinSerie = Nothing, _
                            Optional ByRef bCorreccion As Boolean = False, _
                            Optional ByVal funcionVerificar As _TipoVerificar = Nothing) As Object

        ' The whole input, from the stream's current position to its end, is read into memory
        ' before any processing starts.
        Dim flujoBytesEntrada As Byte()
        Dim flujoBytesSalida As Byte()
        Dim nuevaSalida As Integer
        Dim buffer As Byte() = New Byte(0) {}

        Try
            ' Read's byte count converts to Boolean, so the loop ends when it returns 0. The array
            ' grows by one element per byte: for a 3-byte stream nuevaSalida goes 0, 1, 2 and the
            ' array ends with length 3. An empty stream leaves flujoBytesEntrada Nothing, and the
            ' delegate receives Nothing.
            Do While flujoEntrada.Read(buffer, 0, 1)
                If Not flujoBytesEntrada Is Nothing Then
                    nuevaSalida += 1
                Else
                    nuevaSalida = 0
                End If
                ReDim Preserve flujoBytesEntrada(nuevaSalida)
                flujoBytesEntrada(nuevaSalida) = buffer(0)
            Loop

            Dim i As Integer
            ' Whichever delegate runs fills flujoBytesSalida or, for verification, bCorreccion.
            If Not funcionConSerie Is Nothing Then
                i = funcionConSerie.Invoke(numSerie, flujoBytesEntrada, flujoBytesSalida)
            ElseIf (Not funcionSinSerie Is Nothing) Then
                i = funcionSinSerie.Invoke(flujoBytesEntrada, flujoBytesSalida)
            Else
                i = funcionVerificar.Invoke(flujoBytesEntrada, bCorreccion)
            End If

            ' A nonzero code from the byte-array method is passed back unchanged, and nothing is
            ' written.
            If i > 0 Then
                Return i
            End If

            ' Output is written at the output stream's current position. The stream is neither
            ' rewound nor closed, so the caller must position it before reading.
            If Not flujoBytesSalida Is Nothing Then
                flujosalida.Write(flujoBytesSalida, 0, flujoBytesSalida.Length)
            End If
        Catch ex As Exception
            szEx = ex.Message
            Return 500
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Expiry is judged by the local clock. GetExpirationDateString gives NotAfter as local-time
    ''' text in the current culture, and DateTime.Parse reads it back with that same culture.
    ''' </summary>
    Public Function CertificadoCaducadoX509(ByVal cert As X509Certificate2, ByRef caducado As Boolean) As Integer
        Try
            Dim fechaCaducidadTexto As String = cert.GetExpirationDateString()
            Dim fechaCaducidad As DateTime = DateTime.Parse(fechaCaducidadTexto)
            ' Compare returns 0 at the exact expiry instant, so a certificate counts as expired
            ' from that moment on.
            If (DateTime.Compare(DateTime.Now, fechaCaducidad) >= 0) Then
                caducado = True
            Else
                caducado = False
            End If
        Catch ex As Exception
            szEx = ex.Message
            Return 500
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' A missing certificate is reported as 500 with a custom message rather than as code 2, so
    ''' CasoError(500) shows the serial number searched.
    ''' </summary>
    Public Function CertificadoCaducadoNumeroSerie(ByVal numeroDeSerieDelCertificado As String, ByRef caducado As Boolean) As Integer
        Dim Cert As X509Certificate2 = BuscarCertificadoIncluidosNoValidos(numeroDeSerieDelCertificado)
        If Cert Is Nothing Then
            szEx = "No se ha encontrado en el almacén de certificados el certificado con el número de serie: " & numeroDeSerieDelCertificado
            Return 500
        End If

        Return CertificadoCaducadoX509(Cert, caducado)
    End Function

    Public Function CertificadoCaducadoArchivo(ByVal archivoDelCertificado As String, ByRef caducado As Boolean) As Integer
        Try
            ' Any certificate file the constructor can load without a password is accepted; a
            ' missing or unreadable file ends in 500.
            Dim Cert As X509Certificate2 = New X509Certificate2(archivoDelCertificado)
            Return CertificadoCaducadoX509(Cert, caducado)
        Catch ex As Exception
            szEx = ex.Message
            Return 500
        End Try

    End Function

End Class
