Imports System.ComponentModel
Imports System.IO

Public Interface ILicenseFile

#Region "ATRIBUTES"
    ''' <summary>
    ''' License file node representing the header of the license and the signature
    ''' </summary>
    Property RootNode As Main.LicenseFileRootNode

    ''' <summary>
    ''' Collection of Licenses Data Nodes
    ''' </summary>
    Property DataNodes As List(Of Main.LicenseFileDataNode)

#End Region

#Region "Serializers"

    ''' <summary>
    ''' Serialise to bytes array
    ''' </summary>
    Function XMLSerializeToBytes() As Byte()

    ''' <summary>
    ''' Desrialize bytes array
    ''' </summary>
    ''' <param name="Data">bytes array</param>
    Sub XMLDeSerializeFromBytes(Data As Byte())

    ''' <summary>
    ''' Serialize to xml file
    ''' </summary>
    ''' <param name="path">path to the xml file to be overlaoded</param>
    Sub XMLSerializeToDisk(ByVal path As String)

    ''' <summary>
    ''' Deserialize xml file
    ''' </summary>
    ''' <param name="path">Path to the xml file to be loaded</param>
    Sub XMLDeSerializeFromDisk(ByVal path As String)

#End Region

#Region "OSP POS"
    ''' <summary>
    ''' Check if the idUnique is inclued even in inactive data nodes
    ''' </summary> 
    ''' <param name="idUnique">idUnique of the pc to check</param>
    Function CheckIdUnique(ByVal idUnique As String) As Boolean

    ''' <summary>
    ''' Check if exist a valid license to execute the program in the received versión
    ''' </summary> 
    ''' <param name="ProductName">In this version file the idLicense is the product name</param>
    ''' <param name="MayorVersion">Mayor Version</param>
    ''' <param name="IdMode">Param: Additional param</param>
    Function CheckForExecuteVersion(ByVal ProductName As String, ByVal MayorVersion As Integer, ByVal IdMode As Integer) As LicenseCheckExecuteVersionInfo
#End Region

    ''' <summary>
    ''' Check if exist a valid license to execute the program in the received versión
    ''' </summary>
    ''' <param name="ProductName">In this version file the idLicense is the product name</param>
    ''' <param name="MayorVersion">Mayor Version</param>
    ''' <param name="IdMode">Param: Additional param</param>
    Function ChekForUpdateVersion(ByVal ProductName As String, ByVal MayorVersion As Integer, ByVal IdMode As Integer) As Boolean

End Interface
