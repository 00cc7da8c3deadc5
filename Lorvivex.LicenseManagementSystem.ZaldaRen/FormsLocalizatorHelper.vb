''' <summary>
''' The texts of the agent's forms, by key, from the project's resources.
''' </summary>
Public Class FormsLocalizatorHelper
    Public Function LocalizeMessage(ByVal key As String) As String
        Return My.Resources.ResourceManager.GetString(key, My.Resources.Culture)
    End Function
End Class
