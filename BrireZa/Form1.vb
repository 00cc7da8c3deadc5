''' <summary>
''' Declares the form's class, which adds no members of its own.
''' </summary>
Public Class Form1

End Class
