Imports Lorvivex.LicenseManagementSystem.Misc
Namespace Global.Soap_BinarySerializer
''' <summary>
''' Simplify the structure of queries to the registry and optimize searches
''' </summary>
''' <remarks>20110201</remarks>
Public Interface IRegEditRead

End Interface
End Namespace
