' Each public function builds a new FrmConfigurarImprinter, sets or shows it, then turns its
' DialogResult and controls into a Boolean. Errors are reported through an optional ByRef string
' rather than thrown, so callers must check both the return value and the message. No state is
' kept between calls.
Imports System.Windows.Forms
Imports System.IO

''' <summary>
''' The three GUIDs fix the COM identity of the class and its interfaces, so COM clients registered
''' against them depend on these values staying the same.
''' </summary>
<ComClass(ClsObmezaUseBrireZa.ClassId, ClsObmezaUseBrireZa.InterfaceId, ClsObmezaUseBrireZa.EventsId)> _
Public Class ClsObmezaUseBrireZa

#Region "GUID de COM"
    Public Const ClassId As String = "b81a570d-b165-46ac-b5aa-cd4a2aefb8db"
    Public Const InterfaceId As String = "0a3bacfb-7450-4098-9fbd-ed2c00d5b80c"
    Public Const EventsId As String = "68176293-4df6-4492-aef3-c67b8ccc96a7"
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function AbrirDigitalizar(ByVal strIdExpdImprinter As String, _
                                     ByVal strNombreExpImprinter As String, _
                                     ByRef strarch As String, _
                                     ByVal bMostrarTwain As Boolean, _
                                     Optional ByRef strmensajeerror As String = "") As Boolean

        Dim FrmImprinter As FrmConfigurarImprinter
        Dim resultado As DialogResult
        Dim bDevolver As Boolean = False


        Try
            FrmImprinter = New FrmConfigurarImprinter

            FrmImprinter.StrIdExpImprinter = strIdExpdImprinter
            FrmImprinter.strNomExpImprinter = strNombreExpImprinter
            FrmImprinter.vmostrartwain = bMostrarTwain
            FrmImprinter.strArch = strarch

            FrmImprinter.Scanear()

            ' The result is read from DialogResult as set by Scanear, since the form is never
            ' shown with ShowDialog here.
            resultado = FrmImprinter.DialogResult
            If resultado = DialogResult.OK Then
                ' The scan output is expected with a "001" suffix, for example strarch "C:\x\doc"
                ' gives "C:\x\doc001.pdf", which is renamed to "C:\x\doc.pdf". If the file is
                ' missing the call returns False; if the move throws, the exception message
                ' replaces the form's message.
                If System.IO.File.Exists(strarch & "001.pdf") Then
                    System.IO.File.Move(strarch & "001.pdf", strarch & ".pdf")
                    bDevolver = True
                End If
            End If

            strmensajeerror = FrmImprinter.strmenserror

        Catch ex As Exception
            strmensajeerror = ex.Message
        End Try
        FrmImprinter = Nothing
        Return bDevolver
    End Function


    Public Function AbrirConfiguradorImprinterObmeza(Optional ByRef strmensajeerror As String = "") As Boolean
        Dim FrmImprinter As FrmConfigurarImprinter
        Dim resultado As DialogResult
        Dim bDevolver As Boolean = False


        Try

            FrmImprinter = New FrmConfigurarImprinter

            resultado = FrmImprinter.ShowDialog

            If (resultado = DialogResult.OK) Then
                ' OK counts as success only when digital or endorser printing is checked.
                If FrmImprinter.chk_Digital.CheckState = CheckState.Checked Or FrmImprinter.chk_Endorser.CheckState = CheckState.Checked Then
                    bDevolver = True
                Else
                    bDevolver = False
                End If
            ElseIf resultado = DialogResult.Cancel Then
                ' Cancel returns the form's vactivadoant value; any other dialog result returns
                ' False.
                bDevolver = FrmImprinter.vactivadoant
            End If
            strmensajeerror = FrmImprinter.strmenserror
            FrmImprinter.Dispose()
        Catch ex As Exception
            strmensajeerror = ex.Message
        End Try

        Return bDevolver

    End Function

    Public Function DeshabilitarImprinter(ByVal VDeshabilitarHabilitar As Boolean, Optional ByRef strerr As String = "") As Boolean
        Dim FrmImprinter As FrmConfigurarImprinter
        Dim resultado As DialogResult
        Dim bDevolver As Boolean = False

        Try

            FrmImprinter = New FrmConfigurarImprinter

            FrmImprinter.DeshabilitarImprinter(VDeshabilitarHabilitar)
            ' Only an OK result set by DeshabilitarImprinter makes this call return True.
            resultado = FrmImprinter.DialogResult
            If (resultado = DialogResult.OK) Then
                bDevolver = True

            End If

        Catch ex As Exception
            strerr = ex.Message
        End Try

        FrmImprinter = Nothing

        Return bDevolver

    End Function


End Class
