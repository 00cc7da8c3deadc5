''' <summary>
''' Contract for turning a string into a text digest, by SHA-512 or MD5.
''' </summary>
Public Interface IHashCalculator

    Function CalculateStringHashSHA512(Data As String) As String

    Function getMD5Hash(input As String) As String

End Interface
