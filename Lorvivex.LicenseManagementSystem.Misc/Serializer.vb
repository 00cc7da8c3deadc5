Imports System.IO
Imports System.IO.MemoryStream
Imports System.Web
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization.Formatters.Soap
Imports XMLnamespace = System.Xml.Serialization

Partial Public Class Serializer
    Implements ISerializer

#Region "  PUBLIC   "

    ''' <summary>
    ''' Load file from hard disk
    ''' </summary>
    Public Function DeSerialize(Of T)(ByVal fileName As String, ByVal format As SerializeFormat) As T Implements ISerializer.DeSerialize

        Select Case format

            Case SerializeFormat.XML : Return XMLDeSerialize(Of T)(fileName)
            Case SerializeFormat.Binary : Return BinaryDeserialize(Of T)(fileName)
            Case SerializeFormat.SOAP : Return SoapDeserialize(Of T)(fileName)
        End Select

    End Function

    Public Function XMLDeSerialize(Of T)(ByVal fileName As String) As T Implements ISerializer.XMLDeSerialize

        Dim reader As System.IO.Stream
        Dim formatter As XmlSerializer
        Dim list As T
        reader = New System.IO.FileStream(fileName, System.IO.FileMode.Open)
        formatter = New XmlSerializer(GetType(T))
        Try
            list = CType(formatter.Deserialize(reader), T)
        Finally
            reader.Close()
        End Try
        XMLDeSerialize = list

    End Function

    ''' <summary>
    ''' Serialize T class and save to xml file
    ''' </summary>
    ''' <typeparam name="T">Class to Serilze</typeparam>
    ''' <param name="fileName">File name The file to be saved</param>
    ''' <param name="obj">Object to be serliazed. It must be a variable of type T </param>
    ''' <remarks>25/10/2013</remarks>
    Public Sub XMLSerialize(Of T)(ByVal fileName As String, ByVal obj As T) Implements ISerializer.XMLSerialize
        Dim stream As Stream = New FileStream(fileName, FileMode.Create)
        Dim XMLserializer As XMLnamespace.XmlSerializer = New XMLnamespace.XmlSerializer(obj.GetType)
        Try
            XMLserializer.Serialize(stream, obj)
        Finally
            stream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes the specified file.
    ''' </summary>
    ''' <typeparam name="T">Type of deserialize</typeparam>
    ''' <param name="fileName">Name of the file.</param>
    Public Function SoapDeserialize(Of T)(ByVal fileName As String) As T Implements ISerializer.SoapDeserialize
        Return SoapDeserializeFromFile(fileName, GetType(T))
    End Function

#Region "  BINARY  "

    ''' <summary>
    ''' Deserialize from binary file
    ''' </summary>
    Public Function BinaryDeserialize(Of T)(ByVal fileName As String) As T Implements ISerializer.BinaryDeserialize
        Using fs As New System.IO.FileStream(fileName, System.IO.FileMode.Open)
            Return BinaryDeserializeFromStream(Of T)(fs)
        End Using
    End Function

    ''' <summary>
    ''' Deserialize from Byte Array
    ''' </summary>
    Public Function BinaryDeserializeFromByteArray(Of T)(ByVal data As Byte()) As T Implements ISerializer.BinaryDeserializeFromByteArray
        Return BinaryDeserializeFromStream(Of T)(New MemoryStream(data))
    End Function

    ''' <summary>
    ''' Deserialize from stream
    ''' </summary>
    Public Function BinaryDeserializeFromStream(Of T)(ByVal fs As Stream) As T Implements ISerializer.BinaryDeserializeFromStream
        Dim result As T
        Dim binaryFormatter As BinaryFormatter = New BinaryFormatter
        binaryFormatter.Binder = New LorvivexTypesBinder(GetType(T))
        result = DirectCast(binaryFormatter.Deserialize(fs), T)
        Return result
    End Function

#End Region


    Public Sub Serialize(Of T)(ByVal fileName As String, ByVal obj As T, ByVal format As SerializeFormat) Implements ISerializer.Serialize

        Select Case format

            Case SerializeFormat.XML : XMLSerialize(fileName, obj)
            Case SerializeFormat.Binary : BinarySerialize(fileName, obj)
            Case SerializeFormat.SOAP : SoapSerializeToFile(fileName, obj)

        End Select

    End Sub

    ''' <summary>
    ''' Serialize an object using Soap and save to file
    ''' </summary>
    ''' <param name="fileName">File name to save</param>
    ''' <param name="obj">Object to serliazed</param>
    ''' <remarks>25/10/2013</remarks>
    Public Sub SOAPSerialize(ByVal fileName As String, ByVal obj As Object) Implements ISerializer.SOAPSerialize
        SoapSerializeToFile(fileName, obj)
    End Sub

#Region "  BINARY  "

    ''' <summary>
    ''' Function to serialize an object and save to file.
    ''' </summary>
    ''' <param name="fileName">File name to save.</param>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>25/10/2013</remarks>
    Public Sub BinarySerialize(ByVal fileName As String, ByVal obj As Object) Implements ISerializer.BinarySerialize
        Dim fs As Stream = New FileStream(fileName, FileMode.Create)
        Dim binaryFormatter As BinaryFormatter = New BinaryFormatter
        Try
            binaryFormatter.Serialize(fs, obj)
        Finally
            fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 1. Serialize an object:</summary>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>27/03/2014</remarks>
    Public Function XMLSerializeToByteArray(Of T)(ByVal obj As T) As Byte() Implements ISerializer.XMLSerializeToByteArray
        Dim stream As MemoryStream = XMLSerializeToStream(Of T)(obj)
        Return stream.ToArray
    End Function

    ''' <summary>
    ''' Serialize an object to a binary array
    ''' </summary>
    ''' <param name="data">Object to save.</param>
    ''' <remarks>27/03/2014</remarks>
    Public Function BinarySerializeToByteArray(ByVal data As Object) As Byte() Implements ISerializer.BinarySerializeToByteArray
        Dim stream As MemoryStream = BinarySerializeToStream(data)
        Return stream.ToArray
    End Function

    Public Function XMLDeSerializeFromBytes(Of T)(ByVal Data As Byte()) As T Implements ISerializer.XMLDeSerializeFromBytes

        Dim stream As MemoryStream = New MemoryStream(Data)
        Dim formatter As XMLnamespace.XmlSerializer = New XMLnamespace.XmlSerializer(GetType(T))
        Return DirectCast(formatter.Deserialize(stream), T)

    End Function


    ''' <summary>
    ''' 1. Serialize an object:</summary>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>27/03/2014</remarks>
    Public Function XMLSerializeToStream(Of T)(ByVal obj As T) As MemoryStream Implements ISerializer.XMLSerializeToStream
        Dim stream As MemoryStream = New MemoryStream
        Dim serializer As XMLnamespace.XmlSerializer = New XMLnamespace.XmlSerializer(obj.GetType)
        serializer.Serialize(stream, obj)
        Return stream
    End Function

    ''' <summary>
    ''' 2. Serialize an object to a binary stream
    ''' </summary>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>27/03/2014</remarks>
    Public Function BinarySerializeToStream(ByVal obj As Object) As MemoryStream Implements ISerializer.BinarySerializeToStream
        Dim stream As MemoryStream = New MemoryStream
        Dim binaryFormatter As BinaryFormatter = New BinaryFormatter
        binaryFormatter.Serialize(stream, obj)
        Return stream
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Binds only the types that the product's files hold: those of the assembly of the type asked for and of the
    ''' Lorvivex assemblies, and the generic lists and nullables that they use. Any other type is refused before it is
    ''' built.
    ''' </summary>
    Private Class LorvivexTypesBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        Private ReadOnly _AssemblyName As String

        Public Sub New(ByVal type As Type)
            _AssemblyName = type.Assembly.GetName().Name
        End Sub

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim name As String = New System.Reflection.AssemblyName(assemblyName).Name
            If name = _AssemblyName OrElse name.StartsWith("Lorvivex.") OrElse (name = "mscorlib" AndAlso
                (typeName.StartsWith("System.Collections.Generic.List`1[") OrElse typeName.StartsWith("System.Nullable`1["))) Then
                ' Nothing lets the formatter load the type as usual.
                Return Nothing
            End If
            Throw New System.Runtime.Serialization.SerializationException("Tipo no admitido: " & typeName)
        End Function
    End Class

End Class
