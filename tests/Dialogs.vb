Imports System.Windows.Forms

''' <summary>
''' Answers a program's modal dialog from a test: the answer runs on the open form as soon as it waits for input.
''' </summary>
Public Module Dialogs
    Public Function Answering(Of TForm As Form)(ByVal answer As Action(Of Form), ByVal [call] As Func(Of Object)) As Object
        Dim handler As EventHandler = Sub(sender, e)
                                          Dim dialog = Application.OpenForms.OfType(Of TForm)().FirstOrDefault()
                                          If dialog Is Nothing OrElse Not dialog.Visible Then Return
                                          RemoveHandler Application.Idle, handler
                                          answer(dialog)
                                      End Sub
        AddHandler Application.Idle, handler
        Try
            Return [call]()
        Finally
            RemoveHandler Application.Idle, handler
        End Try
    End Function

    Public Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function
End Module
