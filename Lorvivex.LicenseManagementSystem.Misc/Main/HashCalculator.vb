Imports System.Text
Imports System.Security.Cryptography

Namespace Main
Public Class HashCalculator
    Implements IHashCalculator

    Public Function CalculateStringHashSHA512(Data As String) As String Implements IHashCalculator.CalculateStringHashSHA512
        Dim SHA512 As HashAlgorithm = New SHA512Managed
        Dim Str As String

        ' ASCII encoding turns each non-ASCII character into '?', so strings that differ only in
        ' such characters hash alike.
        Dim ASCIIcodes As Byte() = System.Text.Encoding.ASCII.GetBytes(Data)

        Dim hashedBytes As Byte() = SHA512.ComputeHash(ASCIIcodes)

        Str = ArrayToString(hashedBytes)

        Return Str
    End Function

    Public Function getMD5Hash(input As String) As String Implements IHashCalculator.getMD5Hash
        'Declaraciones
        Dim inputBytes As Byte()
        Dim hash As Byte()
        Dim builder As StringBuilder
        Dim i As Integer
        Dim md5Hash As MD5

        md5Hash = MD5.Create()

        'Convert the input string to a byte array And compute the hash.
        inputBytes = md5Hash.ComputeHash(System.Text.Encoding.Default.GetBytes(input))

        'Create a new Stringbuilder to collect the bytes
        'And create a string.
        builder = New StringBuilder()

        For i = 0 To inputBytes.Length - 1
            builder.Append(inputBytes(i).ToString("x2")) 'To produce a lowercase hexadecimal value.
        Next

        Return builder.ToString() 'Return the hexadecimal string.
    End Function

    Private Function ArrayToString(byteArray As Byte()) As Object
        Dim stringToBeConstructed As StringBuilder = New StringBuilder(byteArray.Length)

        For Each byt As Byte In byteArray
            ' Uppercase hex, two characters per byte: the 64-byte SHA-512 digest becomes 128
            ' characters, unlike the lowercase output of getMD5Hash.
            stringToBeConstructed.Append(byt.ToString("X2"))
        Next

        Return stringToBeConstructed.ToString()
    End Function
End Class
End Namespace
