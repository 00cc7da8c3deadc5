''' <summary>
''' Wraps any failure of the update web service call in GetPocoAgentUpdate.
''' </summary>
Public Class WebServiceUnreachableException
    Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)

    End Sub

End Class
