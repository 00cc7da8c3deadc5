''' <summary>
''' Encrypts and decrypts with Triple DES, working on byte arrays or on strings.
''' </summary>
Public Interface ITripleDes
    Function Encrypt(ByVal input As Byte()) As Byte()
    Function Decrypt(ByVal input As Byte()) As Byte()
    Function Encrypt(ByVal text As String) As String
    Function Decrypt(ByVal text As String) As String
End Interface
