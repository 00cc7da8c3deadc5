Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Public Class TripleDes
    Implements ITripleDes
    Dim m_des As New TripleDESCryptoServiceProvider 'Triple DES Service Provider
    Dim m_utf8 As New UTF8Encoding()      'String To byte array

    'Provider data
    Dim m_key() As Byte
    Dim m_iv() As Byte

    'Constructor
    Public Sub New(ByVal key() As Byte, ByVal iv() As Byte)
        m_key = key
        m_iv = iv
    End Sub

    'Encrypt from byte array to byte array
    Public Function Encrypt(ByVal input() As Byte) As Byte() Implements ITripleDes.Encrypt
        Encrypt = Transform(input, m_des.CreateEncryptor(m_key, m_iv))
    End Function


    'Decrypt from byte array to byte array
    Public Function Decrypt(ByVal input() As Byte) As Byte() Implements ITripleDes.Decrypt
        Decrypt = Transform(input, m_des.CreateDecryptor(m_key, m_iv))
    End Function

    'Encrypt from string to string
    Public Function Encrypt(ByVal text As String) As String Implements ITripleDes.Encrypt
        'Encrypt using UTF8 
        Dim input() As Byte = m_utf8.GetBytes(text)
        Dim output() As Byte = Transform(input, _
            m_des.CreateEncryptor(m_key, m_iv))
        Return Convert.ToBase64String(output)
    End Function
    'Decrypt from string to string
    Public Function Decrypt(ByVal text As String) As String Implements ITripleDes.Decrypt
        'Decrypt using UTF8 
        Dim input() As Byte = Convert.FromBase64String(text)
        Dim output() As Byte = Transform(input, _
            m_des.CreateDecryptor(m_key, m_iv))
        Return m_utf8.GetString(output)
    End Function

    'Transform method
    Private Function Transform(ByVal input() As Byte, _
        ByVal CryptoTransform As ICryptoTransform) As Byte()
        Dim _stream As New MemoryStream
        Dim _cryptStream As New CryptoStream(_stream, _
                                         CryptoTransform, _
                                         CryptoStreamMode.Write)

        _cryptStream.Write(input, 0, input.Length)
        _cryptStream.FlushFinalBlock()

        _stream.Position = 0

        Dim result(_stream.Length - 1) As Byte
        _stream.Read(result, 0, result.Length)

        _stream.Close()
        _cryptStream.Close()

        Return result
    End Function

End Class
