' A key/value pair whose text and hash code come from Key alone; ToString returns Key and
' GetHashCode hashes that string.
Namespace Main
Public Class ItemObject
    Inherits Object

    Public Property Key() As String
        Set(ByVal Value As String)
            _Key = Value
        End Set
        Get
            Return _Key
        End Get
    End Property

    Public Property ValueOfKey As Object
        Set(ByVal Value As Object)
            _ValueOfKey = Value
        End Set
        Get
            Return _ValueOfKey
        End Get
    End Property

    Sub New(ByVal keyParam As String, ByVal valueOfKeyParam As Object)
        MyBase.New()
        Me.Key = keyParam
        Me.ValueOfKey = valueOfKeyParam
    End Sub

    ''' <summary>
    ''' Both values start as empty strings, so ToString and GetHashCode work before any key is set;
    ''' passing Nothing as the key to the other constructor makes GetHashCode throw.
    ''' </summary>
    Sub New()
        Me.Key = String.Empty
        Me.ValueOfKey = String.Empty
    End Sub

    Public Overrides Function ToString() As String
        Return Me.Key
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.ToString.GetHashCode
    End Function

    Private _Key As String
    Private _ValueOfKey As Object
End Class
End Namespace
