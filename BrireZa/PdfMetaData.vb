' Holds PDF document-information entries in one string dictionary and can render them as an XMP
' packet. Each property reads and writes its own key in that dictionary, so MetaData exposes the
' same values the properties set, plus anything added through it directly. GetMetaDataXmp passes
' the dictionary to iTextSharp's XmpWriter and returns the bytes it produced.
Imports iTextSharp.text.xml.xmp
Public Class PdfMetaData
    ''' <summary>
    ''' Keys are the standard PDF Info names, so the dictionary can be handed to a stamper as-is.
    ''' </summary>
    Protected info As New System.util.NullValueDictionary(Of String, String)()
    Public Sub New()
        ' Seeding every key with an empty string ensures each getter finds its key.
        Author = ""
        Title = ""
        Subject = ""
        Keywords = ""
        Producer = ""
        Creator = ""
    End Sub
    Public Property Author() As String
        Get
            Return info.Item("Author")
        End Get
        Set(ByVal value As String)
            ' Checking ContainsKey first means a key is updated in place and never added twice.
            If info.ContainsKey("Author") Then info.Item("Author") = value Else info.Add("Author", value)
        End Set
    End Property
    Public Property Title() As String
        Get
            Return info.Item("Title")
        End Get
        Set(ByVal value As String)
            If info.ContainsKey("Title") Then info.Item("Title") = value Else info.Add("Title", value)
        End Set
    End Property
    Public Property Subject() As String
        Get
            Return info.Item("Subject")
        End Get
        Set(ByVal value As String)
            If info.ContainsKey("Subject") Then info.Item("Subject") = value Else info.Add("Subject", value)
        End Set
    End Property
    Public Property Keywords() As String
        Get
            Return info.Item("Keywords")
        End Get
        Set(ByVal value As String)
            If info.ContainsKey("Keywords") Then info.Item("Keywords") = value Else info.Add("Keywords", value)
        End Set
    End Property
    Public Property Producer() As String
        Get
            Return info.Item("Producer")
        End Get
        Set(ByVal value As String)
            If info.ContainsKey("Producer") Then info.Item("Producer") = value Else info.Add("Producer", value)
        End Set
    End Property
    Public Property Creator() As String
        Get
            Return info.Item("Creator")
        End Get
        Set(ByVal value As String)
            If info.ContainsKey("Creator") Then info.Item("Creator") = value Else info.Add("Creator", value)
        End Set
    End Property
    ''' <summary>
    ''' Returns the live dictionary, not a copy; changes through it show in the properties and in
    ''' later XMP output.
    ''' </summary>
    Public ReadOnly Property MetaData() As System.util.INullValueDictionary(Of String, String)
        Get
            Return info
        End Get
    End Property
    ' ------------------------------------------------------------------------------------------
    Public Function GetMetaDataXmp() As Byte()
        Dim baos As New IO.MemoryStream()
        Dim xmp As New XmpWriter(baos, info)
        ' Close completes the packet in the memory stream, so ToArray must follow it.
        xmp.Close()
        Return baos.ToArray()
    End Function
End Class
