Imports System.ComponentModel.DataAnnotations
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Validation
''' <summary>
''' An e-mail address: text, "@", a domain with a dot. An empty value is valid (Required says whether one is needed).
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)>
Public Class MailAttribute
    Inherits ValidationAttribute

    Public Overrides Function IsValid(value As Object) As Boolean
        If value Is Nothing OrElse CStr(value) = "" Then Return True
        Return Regex.IsMatch(CStr(value), "^[^@\s]+@[^@\s]+\.[^@\s]+$")
    End Function
End Class

''' <summary>
''' A date, or a text that reads as a date dd/mm/aaaa. An empty value is valid.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)>
Public Class DateAttribute
    Inherits ValidationAttribute

    Public Overrides Function IsValid(value As Object) As Boolean
        Return ReadDate(value).HasValue OrElse value Is Nothing OrElse CStr(value) = ""
    End Function

    Friend Shared Function ReadDate(value As Object) As Date?
        If TypeOf value Is Date Then Return CDate(value)
        Dim result As Date
        If value IsNot Nothing AndAlso Date.TryParse(CStr(value), New CultureInfo("es-ES"), DateTimeStyles.None, result) Then Return result
        Return Nothing
    End Function
End Class

''' <summary>
''' A date without a time of day (dd/mm/aaaa). An empty value is valid.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)>
Public Class DateOnlyAttribute
    Inherits ValidationAttribute

    Public Overrides Function IsValid(value As Object) As Boolean
        If value Is Nothing OrElse CStr(value) = "" Then Return True
        Dim read = DateAttribute.ReadDate(value)
        Return read.HasValue AndAlso read.Value.TimeOfDay = TimeSpan.Zero
    End Function
End Class
End Namespace
