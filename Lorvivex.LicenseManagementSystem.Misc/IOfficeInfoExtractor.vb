Public Interface IOfficeInfoExtractor

#Region "  COMBINED PARAMS"
    ''' <summary>
    ''' Search the info in the machine, using the path, 
    ''' after that execute a compare of the executable with the "Indexmap"
    ''' </summary>
    ''' <param name="component">Component to search</param>
    ''' <param name="method">Method used for search the information</param>
    Function GetMarketingComponentVersion(ByVal component As OfficeInfoExtractor.OfficeComponent, ByVal method As OfficeInfoExtractor.MethodOfExtraction) As String

    ''' <summary>
    ''' Search the info in the machine, using the path, 
    ''' </summary>
    ''' <param name="component">Component to search</param>
    ''' <param name="method">Method used for search the information</param>
    Function GetComponentVersion(ByVal component As OfficeInfoExtractor.OfficeComponent, ByVal method As OfficeInfoExtractor.MethodOfExtraction) As String
#End Region

End Interface
