' STAND-IN for AxFiScnLib.AxFiScn, the interop wrapper of Fujitsu's FiScn scanner ActiveX control. The scanner and its
' TWAIN driver are not here: this control acts as one Fujitsu fi-6130 scanner that is connected. StartScan raises
' NegotiateCapabilities and writes the scanned document as the control does with FileType 5 (PDF): FileName & "001.pdf",
' one page that carries the endorser's text when Endorser is on.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Public Class AxFiScn
    Inherits Control
    Implements ISupportInitialize

    Public Event NegotiateCapabilities As FiScnLib._DFiScnEvents_NegotiateCapabilitiesEventHandler

    Public Property OcxState As AxHost.State
    Public Property Endorser As Boolean
    Public Property EndorserString As String = ""
    Public Property EndorserCountDirection As Integer
    Public Property EndorserCounter As Integer
    Public Property EndorserCountStep As Integer = 1
    Public Property ShowSourceUI As Boolean
    Public Property CloseSourceUI As Boolean
    Public Property ScanTo As Integer
    Public Property PixelType As Integer
    Public Property FileType As Integer
    Public Property FileNumber2 As Integer
    Public Property Overwrite As Integer
    Public Property PaperSupply As Integer
    Public Property Resolution As Integer
    Public Property AutoBorderDetection As Boolean
    Public Property Background As Integer
    Public Property PaperSize As Integer
    Public Property FileName As String = ""
    Public ReadOnly Property ErrorCode As Integer
    Public ReadOnly Property TwainDS As String = ""

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>0: opened, the data source is the Fujitsu TWAIN driver.</summary>
    Public Function OpenScanner(ByVal hWnd As Integer) As Integer
        _TwainDS = "FUJITSU fi-6130dj"
        Return 0
    End Function

    Public Function SetCapability(ByVal capability As Integer, ByVal itemType As Integer, ByVal value As Integer) As Integer
        Return 0
    End Function

    ''' <summary>0: scanned. Writes FileName & "001.pdf".</summary>
    Public Function StartScan(ByVal hWnd As Integer) As Integer
        RaiseEvent NegotiateCapabilities()
        Dim document As New Document(PageSize.A4)
        Using output As New IO.FileStream(FileName & "001.pdf", IO.FileMode.Create)
            PdfWriter.GetInstance(document, output)
            document.Open()
            document.Add(New Paragraph("Documento escaneado"))
            If Endorser Then document.Add(New Paragraph(EndorserString & " " & EndorserCounter.ToString()))
            document.Close()
        End Using
        If Endorser Then EndorserCounter += If(EndorserCountDirection = 0, EndorserCountStep, -EndorserCountStep)
        Return 0
    End Function
End Class
