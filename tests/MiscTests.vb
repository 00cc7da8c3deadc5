Imports System.ComponentModel
Imports System.IO
Imports Xunit
Imports Lorvivex.LicenseManagementSystem.Misc
Imports Lorvivex.LicenseManagementSystem.Misc.Main

''' <summary>
''' Sample carries DisplayName attributes on Name and Count, which the CSV header and GetAttribute
''' tests read back, and is marked Serializable so the binary format can round-trip it.
''' </summary>
<Serializable>
Public Class Sample
    <DisplayName("Nombre")>
    Public Property Name As String
    <DisplayName("Cantidad")>
    Public Property Count As Integer
    Public Property Id As Integer
    ''' <summary>
    ''' Items starts as an empty list, so a Sample built without it still holds a collection; the
    ''' round-trip tests compare its contents after loading.
    ''' </summary>
    Public Property Items As New List(Of String)
    Public Property Format As SerializeFormat
End Class

''' <summary>
''' SampleCopy spells NAME in upper case and has no Items, so the mapping tests show that names are
''' matched regardless of case and that a source property absent from the target does not stop the
''' copy.
''' </summary>
Public Class SampleCopy
    Public Property NAME As String
    Public Property Count As Integer
    Public Property Id As Integer
    Public Property Format As SerializeFormat
End Class

Public Class SerializerTests
    ''' <summary>
    ''' xUnit builds a new test-class instance for each test, so each test gets its own Serializer
    ''' and no state carries between tests.
    ''' </summary>
    Private ReadOnly _Serializer As New Serializer()

    Private Shared Function NewSample() As Sample
        Return New Sample With {.Name = "uno", .Count = 7, .Id = 3, .Items = New List(Of String) From {"a", "b"}}
    End Function

    ''' <summary>
    ''' The theory runs once per listed format; SOAP is covered separately with a Hashtable.
    ''' </summary>
    <Theory>
    <InlineData(SerializeFormat.XML)>
    <InlineData(SerializeFormat.Binary)>
    Public Sub SerializeAndDeSerializeAFileByFormat(format As SerializeFormat)
        Dim path = IO.Path.GetTempFileName()
        _Serializer.Serialize(path, NewSample(), format)
        Dim back = _Serializer.DeSerialize(Of Sample)(path, format)
        Assert.Equal("uno", back.Name)
        Assert.Equal(7, back.Count)
        Assert.Equal({"a", "b"}, back.Items)
        ' The file is closed after the load.
        File.Open(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
    End Sub

    <Fact>
    Public Sub SoapKeepsAnyObjectAndFilesOfOtherTypesAreRefused()
        Dim path = IO.Path.GetTempFileName()
        _Serializer.Serialize(path, New Hashtable From {{"usuario", "distribuidor"}}, SerializeFormat.SOAP)
        ' The Hashtable indexer returns Object, so the assertion compares the stored string value
        ' after the SOAP round trip.
        Assert.Equal("distribuidor", _Serializer.DeSerialize(Of Hashtable)(path, SerializeFormat.SOAP)("usuario"))
        ' A Uri is written as bytes and then read as a Sample; the type mismatch must raise
        ' SerializationException instead of returning an object of the wrong type.
        Dim other = _Serializer.BinarySerializeToByteArray(New Uri("http://localhost/"))
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Function() _Serializer.BinaryDeserializeFromByteArray(Of Sample)(other))
    End Sub

    <Fact>
    Public Sub XmlAndBinaryBytesRoundTrip()
        Dim xml = _Serializer.XMLSerializeToByteArray(NewSample())
        ' The XML bytes decode as UTF-8 and use element names taken from the property names, not
        ' from the DisplayName values.
        Assert.Contains("<Name>uno</Name>", Text.Encoding.UTF8.GetString(xml))
        Assert.Equal(7, _Serializer.XMLDeSerializeFromBytes(Of Sample)(xml).Count)
        Dim bin = _Serializer.BinarySerializeToByteArray(NewSample())
        Assert.Equal({"a", "b"}, _Serializer.BinaryDeserializeFromByteArray(Of Sample)(bin).Items)
    End Sub
End Class

Public Class CryptoTests
    ''' <summary>
    ''' The 24 UTF-8 bytes form a three-key TripleDES key, and the IV is 8 bytes, the DES block
    ''' size.
    ''' </summary>
    Private Shared ReadOnly Key As Byte() = Text.Encoding.UTF8.GetBytes("0123456789abcdef01234567")
    Private Shared ReadOnly IV As Byte() = {8, 7, 6, 5, 4, 3, 2, 1}

    <Fact>
    Public Sub TripleDesEncryptsAndDecrypts()
        Dim des As New TripleDes(Key, IV)
        Dim data = Text.Encoding.UTF8.GetBytes("configuración")
        Dim secret = des.Encrypt(data)
        Assert.NotEqual(data, secret)
        Assert.Equal(data, des.Decrypt(secret))
        ' Encrypt and Decrypt also have string overloads, and these round-trip text directly.
        Assert.Equal("hola", des.Decrypt(des.Encrypt("hola")))
        Dim other As New TripleDes(Text.Encoding.UTF8.GetBytes("76543210fedcba9876543210"), IV)
        ' Decrypting with a different 24-byte key and the same IV must fail; ThrowsAny accepts any
        ' exception type, so the test does not fix which one.
        Assert.ThrowsAny(Of Exception)(Function() other.Decrypt(secret))
    End Sub

    <Fact>
    Public Sub HashesAreMd5LowerAndSha512Upper()
        Dim h As New HashCalculator()
        ' This is the well-known MD5 of "abc", written as 32 lower-case hex digits.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", h.getMD5Hash("abc"))
        Dim sha = h.CalculateStringHashSHA512("abc")
        ' SHA-512 yields 64 bytes, printed as two hex digits each, which gives 128 characters; the
        ' prefix shows they are upper case.
        Assert.Equal(128, sha.Length)
        Assert.StartsWith("DDAF35A193617ABA", sha)
    End Sub
End Class

Public Class LicenseFileTests
    Private Shared Function NewLicense() As LicenseFile
        Dim lf As New LicenseFile()
        ' RootNode holds the machine id and the client, and DataNodes holds one entry per licensed
        ' program.
        lf.RootNode.UniqueIdComputer = "PC-1"
        lf.RootNode.ClientName = "Cliente"
        ' A licence that has expired: nothing here may pass the check.
        lf.DataNodes.Add(New LicenseFileDataNode With {.ProgramName = "Gestor", .CompleteVersion = "3.1.0",
            .IdProductMode = 1, .CaducityDate = Date.Today.AddDays(-1), .UpdateDateLimit = Date.Today.AddDays(10)})
        Return lf
    End Function

    <Fact>
    Public Sub SavedAndLoadedAsXml()
        Dim path = IO.Path.GetTempFileName()
        NewLicense().XMLSerializeToDisk(path)
        Dim back As New LicenseFile()
        ' XMLDeSerializeFromDisk fills the instance it is called on instead of returning a new
        ' one.
        back.XMLDeSerializeFromDisk(path)
        Assert.Equal("Cliente", back.RootNode.ClientName)
        Assert.Equal("3.1.0", back.DataNodes.Single().CompleteVersion)
        Dim fromBytes As New LicenseFile()
        fromBytes.XMLDeSerializeFromBytes(NewLicense().XMLSerializeToBytes())
        Assert.Equal("Gestor", fromBytes.DataNodes.Single().ProgramName)
        ' A path that does not exist must surface as exactly
        ' SerializationLicenseFileProblemException, because Assert.Throws rejects subclasses and
        ' other types.
        Assert.Throws(Of SerializationLicenseFileProblemException)(Sub() back.XMLDeSerializeFromDisk(path & ".none"))
    End Sub

    <Fact>
    Public Sub CheckIdUniqueRefusesAnotherMachine()
        Dim lf = NewLicense()
        Assert.True(lf.CheckIdUnique("PC-1"))
        Assert.False(lf.CheckIdUnique("PC-2"))
        ' Lower-case "pc-1" is refused, so the machine-id comparison is case-sensitive.
        Assert.False(lf.CheckIdUnique("pc-1"))
    End Sub

    <Fact>
    Public Sub CheckForExecuteVersionRefuses()
        Dim lf = NewLicense()
        ' expired
        Assert.Null(lf.CheckForExecuteVersion("gestor ", 3, 1))
        ' Moving the expiry five days ahead removes expiry as a cause, so each following null
        ' comes only from the argument changed in that call.
        lf.DataNodes(0).CaducityDate = Date.Today.AddDays(5)
        ' another product, a higher major version asked than the licence's, another mode
        Assert.Null(lf.CheckForExecuteVersion("Otro", 3, 1))
        Assert.Null(lf.CheckForExecuteVersion("Gestor", 4, 1))
        Assert.Null(lf.CheckForExecuteVersion("Gestor", 3, 2))
    End Sub

    <Fact>
    Public Sub ChekForUpdateVersionRefuses()
        Dim lf = NewLicense()
        lf.DataNodes(0).CaducityDate = Date.Today.AddDays(5)
        ' same major version: nothing to update
        Assert.False(lf.ChekForUpdateVersion("Gestor", 3, 1))
        ' the update limit ends today
        lf.DataNodes(0).UpdateDateLimit = Date.Today
        ' With UpdateDateLimit equal to today, the upgrade from major 3 to major 4 is still
        ' refused, so the limit must lie strictly after today.
        Assert.False(lf.ChekForUpdateVersion("Gestor", 4, 1))
    End Sub
End Class

Public Class GeneratorTests
    <Fact>
    Public Sub RandomKeysHaveTheRequestedLengthAndAlphabet()
        Dim gen As New RandomKeysGenerator()
        ' With no arguments, Generate gives 25 characters drawn only from A-Z and 1-9; the digit 0
        ' never matches the pattern.
        Dim key As String = gen.Generate()
        Assert.Equal(25, key.Length)
        Assert.Matches("^[A-Z1-9]+$", key)
        ' Generate(4, 3) yields 12 characters, the product of its arguments, and a first argument
        ' of zero throws.
        Assert.Equal(12, CStr(gen.Generate(4, 3)).Length)
        Assert.ThrowsAny(Of Exception)(Function() gen.Generate(0, 3))
    End Sub

    <Fact>
    Public Sub RandomPasswordsStayWithinTheirBounds()
        Dim gen As New RandomPasswordGenerator()
        For i = 1 To 20
            Dim pw = gen.Generate()
            ' Twenty default passwords sample the range; each must be 8 to 10 characters long
            ' inclusive.
            Assert.InRange(pw.Length, 8, 10)
        Next
        Assert.Equal(12, gen.Generate(12).Length)
        ' A single argument fixes the length exactly, and a first bound larger than the second
        ' throws.
        Assert.ThrowsAny(Of Exception)(Function() gen.Generate(5, 3))
    End Sub
End Class

Public Class UtilsTests
    <Fact>
    Public Sub CompressionRoundTrip()
        Dim c As New CompressionUtils()
        Dim data = Text.Encoding.UTF8.GetBytes(New String("x"c, 10000))
        Dim zip = c.CompressToZip(data)
        ' 10000 identical bytes must shrink below 200, which proves real compression, and
        ' DeflateFromZip must return the exact original bytes.
        Assert.True(zip.Length < 200)
        Assert.Equal(data, c.DeflateFromZip(zip))
    End Sub

    <Fact>
    Public Sub MappingCopiesByNameIgnoringCaseAndCanSkipTheId()
        Dim s As New Sample With {.Name = "uno", .Count = 7, .Id = 3, .Format = SerializeFormat.SOAP}
        ' GenericMapping(Of T) creates a T and copies the properties whose names match ignoring
        ' case: Name goes to NAME, and the enum Format and Id are copied too.
        Dim copy = Mapping.GenericMapping(Of SampleCopy)(s)
        Assert.Equal("uno", copy.NAME)
        Assert.Equal(SerializeFormat.SOAP, copy.Format)
        Assert.Equal(3, copy.Id)
        ' GenericMappingWhithoutID copies into an existing target but leaves its Id alone: 9 stays
        ' while Count becomes 7. The result needs a cast back to SampleCopy.
        Dim noId = CType(Mapping.GenericMappingWhithoutID(s, New SampleCopy With {.Id = 9}), SampleCopy)
        Assert.Equal(9, noId.Id)
        Assert.Equal(7, noId.Count)
        ' A source whose properties do not fit the target, here a List(Of String), raises
        ' ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() Mapping.GenericMapping(New List(Of String), New SampleCopy))
    End Sub

    <Fact>
    Public Sub CsvHasTheDisplayNamesThenARowPerItem()
        ' The column list chooses which properties are exported and in what order; the header row
        ' uses their DisplayName values joined by ";", followed by one row per item.
        Dim exporter As New CsvExporter(Of Sample)({"Name", "Count"})
        Dim csv = exporter.ToCSV({New Sample With {.Name = "uno", .Count = 1}, New Sample With {.Name = "dos", .Count = 2}}).ToString()
        ' Splitting on NewLine with RemoveEmptyEntries drops any trailing empty line, so only the
        ' header and the two rows are compared.
        Assert.Equal({"Nombre;Cantidad", "uno;1", "dos;2"}, csv.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub GenericUtilsRules()
        Assert.Equal("Nombre", GetAttribute.DisplayNameAttribute(Of Sample)("Name"))
        ' String does not implement IDisposable, so the check is False.
        Assert.False(GenericUtils.InterfaceImplementsInterface(Of String, IDisposable)())
        ' A Nullable(Of Integer) holding a value counts as nullable, while a String does not, even
        ' though it can hold Nothing.
        Assert.True(GenericUtils.IsNullable(New Integer?(1)))
        Assert.False(GenericUtils.IsNullable("x"))
    End Sub
End Class
