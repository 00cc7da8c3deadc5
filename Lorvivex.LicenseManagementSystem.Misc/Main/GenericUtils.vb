Namespace Main
Public Module GenericUtils
    ''' <summary>
    ''' if a reference type to be passed then returns false
    ''' </summary>
    ''' <typeparam name="T">Reference Type</typeparam>
    ''' <param name="type">Reference type to test</param>
    ''' <returns>bool</returns>
    Function IsNullable(Of T)(ByVal type As T) As Object
        Return False
    End Function

    ''' <summary>
    ''' if a value type to be passed then returns true
    ''' </summary>
    ''' <typeparam name="T">Value Type</typeparam>
    ''' <param name="type">Value Type to test</param>
    ''' <returns>bool</returns>
    Function IsNullable(Of T As Structure)(ByVal type As Nullable(Of T)) As Object
        Return True
    End Function

    Public Function InterfaceImplementsInterface(Of T, Y)() As Boolean
        ' Generic type definitions are compared, so Y must be an open generic interface; a
        ' non-generic interface never matches.
        Return GetType(T).GetInterfaces().Any(Function(c) c.IsGenericType AndAlso c.GetGenericTypeDefinition() = GetType(Y))
    End Function
End Module
End Namespace
