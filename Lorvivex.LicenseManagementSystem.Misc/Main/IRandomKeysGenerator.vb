Namespace Main
Public Interface IRandomKeysGenerator

    Function Generate() As String
    Function Generate(ByVal groupLength As Integer, ByVal numberOfGroups As Integer) As String
    ''' <summary>
    ''' Unlike the other two overloads, this one returns Object rather than String and takes the
    ''' caller's Random source.
    ''' </summary>
    Function Generate(ByVal groupLength As Integer, ByVal numberOfGroups As Integer, ByVal random As Random) As Object

End Interface
End Namespace
