''' <summary>
''' Plain search criteria for requests: date range, licence type, mode and product filters, Just
''' switches, Skip and Qty for paging, and sort column and direction given as Integer codes.
''' </summary>
Public Class RequestSearchInformation
    Public Property DateFrom As DateTime
    Public Property DateTo As DateTime
    Public Property IdLicenseType As Integer
    Public Property IdMode As Integer
    Public Property IdProduct As Integer
    Public Property IncludeRelatedLicenseData As Boolean
    Public Property JustAnonymous As Boolean
    Public Property JustDemos As Boolean
    Public Property JustGranted As Boolean
    Public Property Qty As Integer
    Public Property Skip As Integer
    Public Property SortColumn As Integer
    Public Property SortDirection As Integer

End Class
