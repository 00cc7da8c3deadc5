Imports Org.BouncyCastle.Pkcs
Imports Org.BouncyCastle.X509
Imports Org.BouncyCastle.Crypto
Imports System.IO
Public Class Certificate
    Protected sPath As String = ""
    Protected sPassword As String = ""
    Public akp As AsymmetricKeyParameter
    Public chain() As X509Certificate
    ''' <summary>
    ''' Only written on failure; a successful load leaves the previous message in place.
    ''' </summary>
    Public sLastError As String = ""

    ''' <summary>
    ''' Load a certificate. It can be accessed with the variables akp and chain
    ''' </summary>
    ''' <param name="sPath">The path to the certificate file</param>
    ''' <param name="sPassword">The password</param>
    ''' <returns>Whether or not the certificate being loaded was successful</returns>
    Public Function LoadCertificate(ByVal sPath As String, ByVal sPassword As String) As Boolean
        Try
            'set the paths and the password
            Me.sPath = sPath
            Me.sPassword = sPassword

            If (File.Exists(sPath) = False) Then
                sLastError = "The file " & sPath & " does not exist"
                Return False
            End If

            Dim aName As String = Nothing
            'A Pkcs12Store object containing the .PFX file
            Dim store As Pkcs12Store = New Pkcs12StoreBuilder().Build()
            store.Load(New FileStream(sPath, FileMode.Open, FileAccess.Read), sPassword.ToCharArray())

            'Loop through the Aliases until we find the right one that contains a private key
            Dim enumerator As System.Collections.IEnumerator = store.Aliases.GetEnumerator
            While enumerator.MoveNext
                aName = enumerator.Current.ToString()
                ' Stops at the first alias that holds a private key, so any later key entries in
                ' the file are ignored.
                If store.IsKeyEntry(aName) Then Exit While
            End While

            'Get the private key from the store and the certificate chain
            akp = store.GetKey(aName).Key
            Dim certificateEntries() As X509CertificateEntry = store.GetCertificateChain(aName)
            ' Sized to the returned chain so chain(i) holds the certificate of
            ' certificateEntries(i), in the store's order.
            ReDim chain(certificateEntries.Length - 1)
            For i As Integer = 0 To certificateEntries.Length - 1
                chain(i) = certificateEntries(i).Certificate
            Next
            Return True
        Catch ex As Exception
            ' Failures such as a wrong password or an unreadable file end up here, with their
            ' message kept for the caller.
            sLastError = ex.Message
            Return False
        End Try
    End Function
End Class
