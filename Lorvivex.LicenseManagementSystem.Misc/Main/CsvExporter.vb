' Writes a sequence of T as semicolon-separated text into a StringWriter. The header row comes
' from each listed property's DisplayName attribute, via GetAttribute, and each item then gives
' one row of CStr property values in Headers order.
Imports System.IO
Imports System.Text

Namespace Main
Public Class CsvExporter(Of T)
    Public Property Headers As IEnumerable(Of String)

    Public Sub New()
    End Sub

    Public Sub New(_headers As IEnumerable(Of String))
        Headers = _headers
    End Sub

    Public Function ToCSV(_data As IEnumerable(Of T)) As StringWriter
        Dim sw = New StringWriter()
        Dim sb As New StringBuilder()

        ' write the header line
        For Each head As String In Headers
            sb.Append(";" & GetAttribute.DisplayNameAttribute(Of T)(head))
        Next
        ' Substring(1) drops the leading separator, so Headers must not be empty.
        sw.WriteLine(sb.ToString().Substring(1))

        For Each group As T In _data
            sb.Clear()
            For Each head As String In Headers
                sb.Append(";" & CStr(GetType(T).GetProperty(head).GetValue(group, Nothing)))
            Next
            sw.WriteLine(sb.ToString().Substring(1))
        Next

        Return sw
    End Function
End Class
End Namespace
