Imports System.Runtime.Serialization.Formatters.Soap

Partial Public Class Serializer

#Region "  Soap  "

    ''' <summary>
    ''' Load file from hard disk
    ''' </summary>
    Private Function SoapDeserializeFromFile(ByVal fileName As String, ByVal type As Type) As Object
        Dim reader As System.IO.Stream
        Dim formatter As SoapFormatter
        Dim list As Object
        reader = New System.IO.FileStream(fileName, System.IO.FileMode.Open)
        formatter = New SoapFormatter
        formatter.Binder = New LorvivexTypesBinder(type)
        Try
            list = formatter.Deserialize(reader)
        Finally
            reader.Close()
        End Try
        SoapDeserializeFromFile = list
    End Function

    ''' <summary>
    ''' Serialize an object using Soap and save to file
    ''' </summary>
    ''' <param name="fileName">File name to save</param>
    ''' <param name="obj">Object to serliazed</param>
    ''' <remarks>25/10/2013</remarks>
    Private Sub SoapSerializeToFile(ByVal fileName As String, ByVal obj As Object)
        Dim writer As System.IO.Stream

        Dim formatter As SoapFormatter
        writer = New System.IO.FileStream(fileName, System.IO.FileMode.Create)
        formatter = New SoapFormatter

        Try
            formatter.Serialize(writer, obj)
        Finally
            writer.Close()
        End Try
    End Sub

#End Region

End Class
