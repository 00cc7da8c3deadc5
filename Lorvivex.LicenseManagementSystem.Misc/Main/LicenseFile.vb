' Holds a license file as one root node plus a list of per-product data nodes, turns it to and
' from XML through an ISerializer, and answers license queries against those nodes. The
' parameterless constructor takes the serializer from the shared MiscIoC container, while the
' other constructor takes all three parts from the caller. Deserializing builds a temporary
' LicenseFile and copies its root and data nodes into this instance; CheckIdUnique,
' CheckForExecuteVersion and ChekForUpdateVersion then read them.
Imports System
Imports System.IO
Imports Microsoft.Practices.Unity

Namespace Main
Public Class LicenseFile
    Implements ILicenseFile

    Private _RootNode As LicenseFileRootNode
    Public Property RootNode As LicenseFileRootNode Implements ILicenseFile.RootNode
        Get
            Return _RootNode
        End Get
        Set(value As LicenseFileRootNode)
            _RootNode = value
        End Set
    End Property

    Private _DataNodes As List(Of LicenseFileDataNode)
    Public Property DataNodes As List(Of LicenseFileDataNode) Implements ILicenseFile.DataNodes
        Get
            Return _DataNodes
        End Get
        Set(value As List(Of LicenseFileDataNode))
            _DataNodes = value
        End Set
    End Property

    'Injected dependent
    Dim serializer As ISerializer

    Public Sub New()

        Me.RootNode = New LicenseFileRootNode()
        Me.DataNodes = New List(Of LicenseFileDataNode)()
        ' Resolution goes through MiscIoC's shared container, so an unregistered ISerializer makes
        ' construction fail rather than the first serialize call.
        Me.serializer = MiscIoC.Container.Resolve(Of ISerializer)()
    End Sub

    ''' <summary>
    ''' Arguments are stored as given; a Nothing serializer makes every XML method fail with
    ''' SerializationLicenseFileProblemException, and Nothing DataNodes makes the query methods
    ''' throw.
    ''' </summary>
    Public Sub New(ByVal _RootNode As LicenseFileRootNode, ByVal _DataNodes As List(Of LicenseFileDataNode), ByVal _serializer As ISerializer)
        RootNode = _RootNode
        DataNodes = _DataNodes
        serializer = _serializer
    End Sub

    Public Function XMLSerializeToBytes() As Byte() Implements ILicenseFile.XMLSerializeToBytes
        ' Any exception inside the Try, whatever its type, reaches callers as
        ' SerializationLicenseFileProblemException with a fixed message.
        Try
            Return serializer.XMLSerializeToByteArray(Of LicenseFile)(Me)
        Catch ex As Exception
            Throw New Misc.SerializationLicenseFileProblemException("XMLSerializeToBytes Problem")
        End Try
    End Function

    Public Sub XMLSerializeToDisk(ByVal path As String) Implements ILicenseFile.XMLSerializeToDisk
        Try
            serializer.XMLSerialize(Of LicenseFile)(path, Me)
        Catch ex As Exception
            Throw New Misc.SerializationLicenseFileProblemException("The file " + path + " can't be serialized properly")
        End Try
    End Sub

    Public Sub XMLDeSerializeFromDisk(ByVal path As String) Implements ILicenseFile.XMLDeSerializeFromDisk
        Try
            ' The existing nodes are replaced only after the serializer returns, so a failed read
            ' leaves this instance's RootNode and DataNodes unchanged; the serializer itself is
            ' kept.
            Dim temp As LicenseFile = serializer.XMLDeSerialize(Of LicenseFile)(path)
            RootNode = temp.RootNode
            DataNodes = temp.DataNodes
        Catch ex As Exception
            Throw New Misc.SerializationLicenseFileProblemException("The file " + path + " can't be Deserialized properly")
        End Try
    End Sub

    Public Sub XMLDeSerializeFromBytes(ByVal Data As Byte()) Implements ILicenseFile.XMLDeSerializeFromBytes
        Try
            Dim temp As LicenseFile = serializer.XMLDeSerializeFromBytes(Of LicenseFile)(Data)
            RootNode = temp.RootNode
            DataNodes = temp.DataNodes
        Catch ex As Exception
            Throw New Misc.SerializationLicenseFileProblemException("XMLDeSerializeFromBytes Problem")
        End Try
    End Sub

    Public Function CheckIdUnique(ByVal idUnique As String) As Boolean Implements ILicenseFile.CheckIdUnique
        ' RootNode must not be Nothing here.
        Return RootNode.UniqueIdComputer = idUnique
    End Function

    ''' <summary>
    ''' Returns details of the first node, in DataNodes list order, whose ProgramName matches after
    ''' upper-casing and trimming both sides, whose CaducityDate is today or later, whose major
    ''' version is at least MayorVersion and whose IdProductMode equals IdMode; returns Nothing when
    ''' no node matches. Example: nodes "App " 2.0.0 and "App " 3.1.0, both expiring tomorrow with
    ''' mode 1; ("app", 3, 1) picks the 3.1.0 node.
    ''' </summary>
    Public Function CheckForExecuteVersion(ByVal ProductName As String, ByVal MayorVersion As Integer, ByVal IdMode As Integer) As LicenseCheckExecuteVersionInfo Implements ILicenseFile.CheckForExecuteVersion
        Dim filterProduct = From d In DataNodes
                Where d.ProgramName.ToUpper.Trim = ProductName.ToUpper.Trim

        Dim LicenseNode As LicenseFileDataNode = (From d In filterProduct
                Where (d.CaducityDate >= Date.Today) AndAlso (d.MayorVersion() >= MayorVersion) AndAlso (d.IdProductMode = IdMode)).FirstOrDefault

        If IsNothing(LicenseNode) Then Return Nothing

        Dim toReturn As New LicenseCheckExecuteVersionInfo
        toReturn.AdditionalData = LicenseNode.AdditionalData
        toReturn.LicenseType = LicenseNode.LicenseTypeName
        toReturn.ProductMode = LicenseNode.ProductMode

        If IsNothing(LicenseNode.CaducityDate) Then
            toReturn.ExpireDate = String.Empty
        Else
            ' Nullable Date ToString uses the current culture's date format, so this text differs
            ' between machine settings.
            toReturn.ExpireDate = LicenseNode.CaducityDate.ToString
        End If

        Return toReturn

    End Function

    ''' <summary>
    ''' True when any node for ProductName with mode IdMode is not yet expired, has a major version
    ''' strictly below MayorVersion, and has an UpdateDateLimit after today; a limit equal to today
    ''' already fails. Example: node "App" 2.5.0 with expiry and update limit next month, mode 1;
    ''' ("APP", 3, 1) gives True and ("APP", 2, 1) gives False.
    ''' </summary>
    Public Function ChekForUpdateVersion(ByVal ProductName As String, ByVal MayorVersion As Integer, ByVal IdMode As Integer) As Boolean Implements ILicenseFile.ChekForUpdateVersion
        Dim filterProduct = From d In DataNodes
                Where d.ProgramName.ToUpper.Trim = ProductName.ToUpper.Trim

        Dim LicenseNode As Boolean = (From d In filterProduct
           Where (d.CaducityDate >= Date.Today) AndAlso (d.MayorVersion < MayorVersion) AndAlso (d.IdProductMode = IdMode) AndAlso (d.UpdateDateLimit > Date.Today)).Any

        Return LicenseNode
    End Function

End Class
End Namespace
