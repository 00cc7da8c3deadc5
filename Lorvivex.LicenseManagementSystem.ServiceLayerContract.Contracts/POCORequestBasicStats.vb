''' <summary>
''' Plain holder of request and licence statistics with no DataContract attributes; nothing in it
''' computes RequestsPerday from RequestCount and DaysInTheInterval, so whoever fills it keeps them
''' consistent.
''' </summary>
Public Class POCORequestBasicStats

    Public Property RequestCount As Integer

    Public Property LicensesCount As Integer

    Public Property DeniedLicensesCount As Integer

    Public Property DaysInTheInterval As Integer

    Public Property RequestsPerday As Decimal
    Public Property DemoClientCount As Integer
    Public Property FinalClientCount As Integer
    Public Property DemoDistributorCount As Integer
    Public Property FinalDistributorCount As Integer
    Public Property DemoIntegratorCount As Integer

    Public Property FinalIntegratorCount As Integer

End Class
