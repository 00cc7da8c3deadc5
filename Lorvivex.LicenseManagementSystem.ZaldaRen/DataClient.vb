''' <summary>
''' The client's remembered user name and password (Client.bin), the twin of Misc's DataDistributor.
''' </summary>
<Serializable()>
Public Class DataClient
    Public Property UserName() As String
    Public Property Password() As String

    Public Property CreationDate() As Date? = Date.Now
End Class
