' Signs a PDF with a certificate's private key and chain through iTextSharp's PdfStamper, writing
' the result to a new file. Callers set the public fields (certification level, reason, contact,
' location, image path, stamp and multiple-signature flags) before calling SignPdf, which reads
' them during the call. Metadata from the PdfMetaData object is written into both the Info
' dictionary and the XMP stream of the output. SignPdf reports failure by returning False with a
' message in sLastError rather than throwing.
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Public Class PdfSigner
    ''' <summary>
    ''' Values equal iTextSharp's certification constants, so the field can be assigned directly to
    ''' CertificationLevel.
    ''' </summary>
    Public Enum enumCertification
        NOT_CERTIFIED = 0
        CERTIFIED_NO_CHANGES_ALLOWED = PdfSignatureAppearance.CERTIFIED_NO_CHANGES_ALLOWED
        CERTIFIED_FORM_FILLING = PdfSignatureAppearance.CERTIFIED_FORM_FILLING
        CERTIFIED_FORM_FILLING_AND_ANNOTATIONS = PdfSignatureAppearance.CERTIFIED_FORM_FILLING_AND_ANNOTATIONS
    End Enum

    Public Structure structSigMetaData
        Public sReason As String
        Public sContact As String
        Public sLocation As String
    End Structure

    Protected pdfMetaData As PdfMetaData
    Protected certificate As Certificate

    ''' <summary>
    ''' Holds the message from the last failed SignPdf; a success leaves the old text in place.
    ''' </summary>
    Public sLastError As String = ""

    'properties
    Public bMultipleSignatures As Boolean = False
    Public bSignatureStamp As Boolean = False
    Public Certification As enumCertification = enumCertification.CERTIFIED_NO_CHANGES_ALLOWED
    Public SignatureMetaData As structSigMetaData
    Public sSigImageFile As String = ""

    ''' <summary>
    ''' Uses an already loaded Certificate; when no metadata object is given, an empty one is
    ''' created.
    ''' </summary>
    Public Sub New(ByVal certificate As Certificate, Optional ByVal sPassword As String = "", Optional ByVal PdfMetaData As PdfMetaData = Nothing)
        If IsNothing(PdfMetaData) Then PdfMetaData = New PdfMetaData()
        Me.pdfMetaData = PdfMetaData
        Me.certificate = certificate
        SignatureMetaData.sReason = ""
        SignatureMetaData.sContact = ""
        SignatureMetaData.sLocation = ""
    End Sub

    ''' <summary>
    ''' Loads the certificate from a file; errors from LoadCertificate reach the caller, since no
    ''' Try surrounds it.
    ''' </summary>
    Public Sub New(ByVal sCertificateFile As String, Optional ByVal sPassword As String = "", Optional ByVal PdfMetaData As PdfMetaData = Nothing)
        If IsNothing(PdfMetaData) Then PdfMetaData = New PdfMetaData()
        Me.pdfMetaData = PdfMetaData
        Me.certificate = New Certificate()
        Me.certificate.LoadCertificate(sCertificateFile, sPassword)
        SignatureMetaData.sReason = ""
        SignatureMetaData.sContact = ""
        SignatureMetaData.sLocation = ""
    End Sub

    Public Function SignPdf(ByVal sInFile As String, ByVal sOutFile As String) As Boolean
        Dim oPdfStamper As PdfStamper
        Dim sigImageWidth As Integer = 150
        Dim sigImageHeight As Integer = 150

        Try
            'test if input file exists
            If Not IO.File.Exists(sInFile) Then
                sLastError = "The input file " & sInFile & " does not exist"
                Return False
            End If

            Dim oPdfReader As PdfReader = New PdfReader(sInFile)
            Dim oFileStream As System.IO.FileStream = New System.IO.FileStream(sOutFile, IO.FileMode.Create, IO.FileAccess.Write)
            If bMultipleSignatures Then
                ' The final True turns on append mode, so the original bytes stay intact and
                ' earlier signatures remain valid; New Char() passes a null version character,
                ' keeping the input's PDF version.
                oPdfStamper = PdfStamper.CreateSignature(oPdfReader, oFileStream, New Char(), Nothing, True)
            Else
                oPdfStamper = PdfStamper.CreateSignature(oPdfReader, oFileStream, New Char())
            End If

            oPdfStamper.MoreInfo = pdfMetaData.MetaData
            ' Both metadata forms must be set before the stamper closes, since closing writes the
            ' file.
            oPdfStamper.XmpMetadata = pdfMetaData.GetMetaDataXmp()


            Dim oSignatureAppearance As PdfSignatureAppearance = oPdfStamper.SignatureAppearance
            oSignatureAppearance.CertificationLevel = Certification
            ' The private key and chain come from the Certificate object; no CRLs are passed.
            oSignatureAppearance.SetCrypto(certificate.akp, certificate.chain, Nothing, PdfSignatureAppearance.WincerSigned)

            'set sgnature Meta Data
            oSignatureAppearance.Reason = SignatureMetaData.sReason
            oSignatureAppearance.Contact = SignatureMetaData.sContact
            oSignatureAppearance.Location = SignatureMetaData.sLocation

            'stamp signature
            If sSigImageFile <> "" Then
                If Not IO.File.Exists(sSigImageFile) Then
                    sLastError = "The image file " & sSigImageFile & " does not exist"
                    Return False
                End If
                Dim oImageBitmap As System.Drawing.Image = System.Drawing.Image.FromFile(sSigImageFile)
                oSignatureAppearance.Image = Image.GetInstance(sSigImageFile)
                sigImageWidth = oImageBitmap.Width
                sigImageHeight = oImageBitmap.Height
                oImageBitmap.Dispose()
            End If

            If bSignatureStamp Then
                ' Only this call makes the signature visible on page 1; e.g. a 200 by 80 image
                ' gives the rectangle (100,100) to (300,180). A Nothing field name leaves the
                ' field name to iTextSharp.
                oSignatureAppearance.SetVisibleSignature(New Rectangle(100, 100, 100 + sigImageWidth, 100 + sigImageHeight), 1, Nothing)
            End If

            ' The signature is computed and written when the stamper closes; a failure there is a failed signature.
            oPdfStamper.Close()
            ' Clearing the reference keeps the Finally block from closing the stamper a second
            ' time.
            oPdfStamper = Nothing
            oFileStream.Close()
            Return True
        Catch ex As Exception
            sLastError = ex.Message
            Return False
        Finally
            'close pdfStamper
            Try
                ' Runs on every path; errors from this close are swallowed so the message already
                ' in sLastError stands.
                If Not IsNothing(oPdfStamper) Then oPdfStamper.Close()
            Catch ex2 As Exception

            End Try
        End Try

    End Function
End Class
