Imports System.IO

Public Interface ISerializer

    ''' <summary>
    ''' Load file from hard disk
    ''' </summary>
    Function DeSerialize(Of T)(ByVal fileName As String, ByVal format As SerializeFormat) As T

    ''' <summary>
    ''' Return an instace of T with the value of the xml file
    ''' </summary>
    ''' <typeparam name="T">Type name of</typeparam>
    ''' <param name="fileName">File Name to deserialize</param>
    ''' <returns>XMLDeSerialize</returns>
    ''' <remarks>25/10/2013</remarks>
    Function XMLDeSerialize(Of T)(ByVal fileName As String) As T

    ''' <summary>
    ''' Serialize T class and save to xml file
    ''' </summary>
    ''' <typeparam name="T">Class to Serilze</typeparam>
    ''' <param name="fileName">File name The file to be saved</param>
    ''' <param name="obj">Object to be serliazed. It must be a variable of type T </param>
    ''' <remarks>25/10/2013</remarks>
    Sub XMLSerialize(Of T)(ByVal fileName As String, ByVal obj As T)

    ''' <summary>
    ''' Deserializes the specified file.
    ''' </summary>
    ''' <typeparam name="T">Type of deserialize</typeparam>
    ''' <param name="fileName">Name of the file.</param>
    Function SoapDeserialize(Of T)(ByVal fileName As String) As T

    ''' <summary>
    ''' Deserialize from binary file
    ''' </summary>
    Function BinaryDeserialize(Of T)(ByVal fileName As String) As T

    ''' <summary>
    ''' Deserialize from Byte Array
    ''' </summary>
    Function BinaryDeserializeFromByteArray(Of T)(ByVal data As Byte()) As T

    ''' <summary>
    ''' Deserialize from stream
    ''' </summary>
    Function BinaryDeserializeFromStream(Of T)(fs As Stream) As T

#Region "  SERIALIZE  "
    ''' <summary>
    ''' Serialize an object and save to file
    ''' </summary>
    ''' <param name="format">default = xml</param>
    Sub Serialize(Of T)(ByVal fileName As String, ByVal obj As T, ByVal format As SerializeFormat)

    ''' <summary>
    ''' Serialize an object using Soap and save to file
    ''' </summary>
    ''' <param name="fileName">File name to save</param>
    ''' <param name="obj">Object to serliazed</param>
    ''' <remarks>25/10/2013</remarks>
    Sub SOAPSerialize(ByVal fileName As String, ByVal obj As Object)

    ''' <summary>
    ''' Function to serialize an object and save to file.
    ''' </summary>
    ''' <param name="fileName">File name to save.</param>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>25/10/2013</remarks>
    Sub BinarySerialize(ByVal fileName As String, ByVal obj As Object)

    ''' <summary>
    ''' 1. Serialize an object:</summary>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>27/03/2014</remarks>
    Function XMLSerializeToByteArray(Of T)(ByVal obj As T) As Byte()

    ''' <summary>
    ''' Serialize an object to a binary array
    ''' </summary>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>27/03/2014</remarks>
    Function BinarySerializeToByteArray(ByVal obj As Object) As Byte()

    Function XMLDeSerializeFromBytes(Of T)(ByVal Data As Byte()) As T

    ''' <summary>
    ''' 1. Serialize an object:</summary>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>27/03/2014</remarks>
    Function XMLSerializeToStream(Of T)(ByVal obj As T) As MemoryStream

    ''' <summary>
    ''' 2. Serialize an object to a binary stream
    ''' </summary>
    ''' <param name="obj">Object to save.</param>
    ''' <remarks>27/03/2014</remarks>
    Function BinarySerializeToStream(ByVal obj As Object) As MemoryStream

#End Region

End Interface

Public Enum SerializeFormat
    XML
    SOAP
    Binary
End Enum
