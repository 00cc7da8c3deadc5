''' <summary>
''' The enumerations that IOfficeInfoExtractor's members take. Nothing implements or calls that interface.
''' </summary>
Public Class OfficeInfoExtractor
    Public Enum OfficeComponent
        Word
    End Enum

    Public Enum MethodOfExtraction
        Path
    End Enum
End Class
