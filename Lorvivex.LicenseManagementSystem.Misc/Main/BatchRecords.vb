Namespace Main
''' <summary>
''' The records that IBatches' members return. Nothing implements or calls that interface.
''' </summary>
Public Class LotesRecord
End Class

Public Class InfoLotesMapeados_Record
End Class
End Namespace
