''' <summary>
''' Holds a user name and password, with a creation date that defaults to when the object is
''' constructed.
''' </summary>
<Serializable(), System.Runtime.InteropServices.ComVisible(False)>
Public Class DataDistributor
    Public Property UserName() As String
    Public Property Password() As String
    Public Property CreationDate() As Date? = Date.Now
End Class
