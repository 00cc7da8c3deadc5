' Wraps the Windows kernel32 profile functions to read, write and delete INI keys, and to list,
' read or replace whole sections. Single values go through the Unicode entry points. Section-level
' calls use the ANSI ones with fixed 32769-byte buffers, parsed as runs of null-terminated
' strings. The shorter INIRead overloads forward to the full one with Nothing for the key or
' section, which makes the API return name lists instead of a value. No state is kept between
' calls; each call hands the file path straight to the API.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Collections.Specialized
Module INIAccess
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" ( _
      ByVal lpApplicationName As String, _
      ByVal lpKeyName As String, _
      ByVal lpString As String, _
      ByVal lpFileName As String _
    ) As Integer
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" ( _
      ByVal lpApplicationName As String, _
      ByVal lpKeyName As String, _
      ByVal lpDefault As String, _
      ByVal lpReturnedString As String, _
      ByVal nSize As Integer, _
      ByVal lpFileName As String _
    ) As Integer

    Private Declare Ansi Function GetPrivateProfileSection Lib "KERNEL32.DLL" Alias "GetPrivateProfileSectionA" ( _
      ByVal lpAppName As String, _
      ByVal lpReturnedString() As Byte, _
      ByVal nSize As Integer, _
      ByVal lpFileName As String _
    ) As Integer

    Private Declare Ansi Function WritePrivateProfileSection Lib "KERNEL32.DLL" Alias "WritePrivateProfileSectionA" ( _
      ByVal lpAppName As String, _
      ByVal data() As Byte, _
      ByVal lpFileName As String _
    ) As Boolean

    Private Declare Ansi Function GetPrivateProfileSectionNames Lib "KERNEL32.DLL" Alias "GetPrivateProfileSectionNamesA" ( _
      ByVal lpReturnedString() As Byte, _
      ByVal nSize As Integer, _
      ByVal lpFileName As String _
    ) As Integer

    ''' <summary>
    ''' Reads into a 1024-character space-filled buffer; the API returns how many characters it
    ''' copied, so Substring trims the padding. A missing key yields DefaultValue, because the API
    ''' copies the default and reports its length; longer values come back cut to fit the buffer.
    ''' </summary>
    Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String) As String
        Dim rString As String
        Dim nLength As Integer
        rString = Space(1024)
        nLength = GetPrivateProfileString(SectionName, KeyName, DefaultValue, rString, rString.Length, INIPath)

        If nLength > 0 Then
            INIRead = rString.Substring(0, nLength)
        Else
            INIRead = ""
        End If
    End Function

    Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String) As String
        INIRead = INIRead(INIPath, SectionName, KeyName, "")
    End Function

    ''' <summary>
    ''' With a Nothing key the API fills the buffer with every key name in the section, each ending
    ''' in a null character, so those separators stay in the returned string.
    ''' </summary>
    Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String) As String
        INIRead = INIRead(INIPath, SectionName, Nothing, "")
    End Function

    ''' <summary>
    ''' With a Nothing section the API returns all section names, null-separated, in the same way.
    ''' </summary>
    Public Function INIRead(ByVal INIPath As String) As String
        INIRead = INIRead(INIPath, Nothing, Nothing, "")
    End Function

    ''' <summary>
    ''' The section and key are created if absent; the API's return value is ignored, so a failed
    ''' write is silent.
    ''' </summary>
    Public Sub INIWrite(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal TheValue As String)
        WritePrivateProfileString(SectionName, KeyName, TheValue, INIPath)
    End Sub

    Public Sub INIDelete(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String)
        ' Passing Nothing as the value makes the API remove the key.
        WritePrivateProfileString(SectionName, KeyName, Nothing, INIPath)
    End Sub

    Public Sub INIDelete(ByVal INIPath As String, ByVal SectionName As String)
        ' Passing Nothing as the key makes the API remove the whole section.
        WritePrivateProfileString(SectionName, Nothing, Nothing, INIPath)
    End Sub

    ''' <summary>
    ''' The buffer has 32769 bytes because VB array bounds are inclusive; passing the upper bound as
    ''' size holds one byte back. Each byte goes through ChrW, so bytes above 127 map to Latin-1
    ''' code points, not the system code page.
    ''' </summary>
    Public Function GetINISectionNames(ByVal filename As String) As StringCollection
        Dim result As New StringCollection
        Dim buf(32768) As Byte

        Dim bufLen As Integer = 0

        bufLen = GetPrivateProfileSectionNames(buf, buf.GetUpperBound(0), filename)
        If bufLen > 0 Then
            Dim tmp As StringBuilder = New StringBuilder
            Dim j As Integer

            ' Text between nulls becomes one item and empty runs are skipped; e.g. "A", null,
            ' "BC", null gives the two items "A" and "BC".
            For j = 0 To bufLen - 1
                If buf(j) <> 0 Then
                    tmp.Append(ChrW(buf(j)))
                Else
                    If tmp.Length > 0 Then
                        result.Add(tmp.ToString())
                        tmp = New StringBuilder
                    End If
                End If
            Next j
        End If

        Return result
    End Function

    ''' <summary>
    ''' Parses like GetINISectionNames; each item is one "key=value" line of the section as the API
    ''' returns it.
    ''' </summary>
    Public Function GetINISection(ByVal filename As String, ByVal section As String) As StringCollection
        Dim result As New StringCollection
        Dim buf(32768) As Byte
        Dim bufLen As Integer = 0

        bufLen = GetPrivateProfileSection(section, buf, buf.GetUpperBound(0), filename)
        If bufLen > 0 Then
            Dim tmp As StringBuilder = New StringBuilder
            Dim j As Integer

            For j = 0 To bufLen - 1
                If buf(j) <> 0 Then
                    tmp.Append(ChrW(buf(j)))
                Else
                    If tmp.Length > 0 Then
                        result.Add(tmp.ToString())
                        tmp = New StringBuilder
                    End If
                End If
            Next j
        End If

        Return result
    End Function

    ''' <summary>
    ''' Packs the items as ASCII null-terminated strings and replaces the section's contents with
    ''' them. Characters outside ASCII become "?". The packed size must fit 32769 bytes, or GetBytes
    ''' or the indexing throws.
    ''' </summary>
    Public Function WriteINISection(ByVal filename As String, ByVal section As String, ByVal items As StringCollection) As Boolean
        Dim data(32768) As Byte
        Dim pos As Integer = 0
        Dim i As String
        Dim en As StringEnumerator = items.GetEnumerator()

        'Convert the StringCollection to a series 
        'of null-terminated strings in a byte array.
        Do While en.MoveNext
            i = en.Current
            System.Text.Encoding.ASCII.GetBytes(i, 0, i.Length, data, pos)
            ' ASCII gives one byte per character, so the string length is the byte count; e.g.
            ' "a=1" then "b=2" fill bytes 0 to 7 and leave pos at 8.
            pos = pos + i.Length
            data(pos) = 0
            pos = pos + 1
        Loop
        ' The extra null ends the list; an empty collection writes just this byte, an empty
        ' section.
        data(pos) = 0

        'Write the byte array to the INI file.
        Return WritePrivateProfileSection(section, data, filename)
    End Function
End Module
