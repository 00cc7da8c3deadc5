''' <summary>
''' Makes random passwords of a default length, an exact length, or a length range.
''' </summary>
Public Interface IRandomPasswordGenerator
    Shadows Function Generate() As String
    Shadows Function Generate(ByVal length As Integer) As String
    Shadows Function Generate(ByVal minLength As Integer, ByVal maxLength As Integer) As String
End Interface
