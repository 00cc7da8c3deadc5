' Prints the value of SysInfoExtractor.IdUniqueComputer under a heading and always returns True.
Imports Lorvivex.LicenseManagementSystem.Misc.Main


Public Class ReadIDUniqueCommand
    Inherits BaseCommand

    Public Sub New()
        Me.CommandName = "CheckIdPC"
        Me.MinOptions = 0
    End Sub

    Public Overrides Function Execute() As Boolean
        Dim extractor As New SysInfoExtractor

        Console.WriteLine("La Id Única de su equipo es:")
        Console.WriteLine(extractor.IdUniqueComputer)

        Return True
    End Function


End Class
