Imports System.IO
Imports System.Text
Imports Microsoft.Practices.Unity
Imports Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract
Imports Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.ServiceLayerContract.Contracts
Imports Lorvivex.LicenseManagementSystem.ServiceProxy.Lorvivex.LicenseManagementSystem.Misc

''' <summary>
''' Reads and writes the agent service configuration as an encrypted binary file kept in up to three
''' candidate locations. It converts between the service-contract configuration type and the proxy
''' type the caller uses.
''' </summary>
Public Class Actions

    Private ReadOnly _DistributorFileName As New String("Distributor.bin")
    Private ReadOnly _ClientFileName As New String("Client.bin")
    Private ReadOnly _ConfigFileName As New String("AgentServiceConfig.bin")
    ''' <summary>
    ''' The constructor fills these lists once, and loading and saving visit the paths in list
    ''' order.
    ''' </summary>
    Private ReadOnly _DistributorFilePathList As New List(Of String)
    Private ReadOnly _ClientFilePathList As New List(Of String)
    Private ReadOnly _ConfigurationPathFileList As New List(Of String)
    Public ReadOnly _Serializer As Misc.ISerializer

    Public Sub New()
        ' Each file kind gets three candidates: the all-users profile, the common application data
        ' folder and the roaming application data folder. A missing environment variable is
        ' Nothing and simply drops out of the concatenated string.
        _ClientFilePathList.Add(Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Lorvivex\Licenses\" & _ClientFileName)
        _ClientFilePathList.Add(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Lorvivex\Licenses\" & _ClientFileName)
        _ClientFilePathList.Add(Environment.GetEnvironmentVariable("APPDATA") & "\Lorvivex\Licenses\" & _ClientFileName)

        _DistributorFilePathList.Add(Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Lorvivex\Licenses\" & _DistributorFileName)
        _DistributorFilePathList.Add(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Lorvivex\Licenses\" & _DistributorFileName)
        _DistributorFilePathList.Add(Environment.GetEnvironmentVariable("APPDATA") & "\Lorvivex\Licenses\" & _DistributorFileName)

        ' This all-users candidate sits in an extra AgentServiceConfig subfolder, unlike the other
        ' two configuration paths and unlike the client and distributor files.
        _ConfigurationPathFileList.Add(Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Lorvivex\licenses\AgentServiceConfig\" & _ConfigFileName)
        _ConfigurationPathFileList.Add(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Lorvivex\Licenses\" & _ConfigFileName)
        _ConfigurationPathFileList.Add(Environment.GetEnvironmentVariable("APPDATA") & "\Lorvivex\Licenses\" & _ConfigFileName)


        ' Whatever serializer the shared container resolves must read the binary format that
        ' SaveNewConfigurationToPath writes.
        _Serializer = Misc.Main.MiscIoC.Container.Resolve(Of Misc.ISerializer)() ''es el misc.
    End Sub


    ''' <summary>
    ''' Chains to the parameterless constructor so the path lists are filled, then replaces the
    ''' serializer. The container resolve still runs first and must succeed.
    ''' </summary>
    Public Sub New(ByVal serializer As Misc.ISerializer)
        Me.New()
        Me._Serializer = serializer
    End Sub


    ''' <summary>
    ''' Returns the configuration from the readable candidate with the latest creation time. For
    ''' example, if only the first and third files exist, created at 09:00 and 11:00, the third
    ''' wins.
    ''' </summary>
    Public Function LoadConfiguration() As AgentServiceConfiguration
        Dim retAgentConfig As AgentServiceConfiguration
        Dim retList As New List(Of Tuple(Of String, Date, AgentServiceConfiguration))

        Dim ConfigurationPathFileVersion As Tuple(Of String, Date, AgentServiceConfiguration)
        Dim ConfigurationPathTuple As Tuple(Of String, Date, AgentServiceConfiguration)

        For Each configurationFile In _ConfigurationPathFileList
            retAgentConfig = LoadConfigurationFromPath(configurationFile)
            If Not IsNothing(retAgentConfig) Then 'controlamos que el archivo sea un archivo de configuracion valido
                ConfigurationPathFileVersion = Tuple.Create(Of String, Date, AgentServiceConfiguration)(configurationFile, File.GetCreationTime(configurationFile), retAgentConfig)
                retList.Add(ConfigurationPathFileVersion)
            End If
        Next

        ' Having no readable file at all is an error, not a reason to fall back to a default
        ' configuration.
        If retList.Count = 0 Then
            Throw New FileNotFoundException("LoadConfiguration: No se ha encontrado ningún archivo de config valido para el servicio")
        End If
        Dim maxDate As Date = retList.Max(Function(t) t.Item2)
        ' Single throws if two valid files have exactly the same creation time, so a tie is not
        ' settled by path order.
        ConfigurationPathTuple = retList.Where(Function(t) t.Item2 = maxDate).Single
        Return ConfigurationPathTuple.Item3
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing file and for any failure while reading, decrypting,
    ''' deserializing or converting. Callers therefore treat a corrupt file the same as an absent
    ''' one.
    ''' </summary>
    Private Function LoadConfigurationFromPath(ByVal Path As String) As AgentServiceConfiguration
        If Not File.Exists(Path) Then Return Nothing
        Try
            Dim hashCalculator As Misc.IHashCalculator = New Misc.Main.HashCalculator
            Dim utf8 As New UTF8Encoding
            Dim IV As Byte() = {&H8, &H7, &H6, &H5, &H4, &H3, &H2, &H1}
            ' The key and IV must stay identical to those in SaveNewConfigurationToPath. The key
            ' is the UTF-8 bytes of the first 24 characters of the MD5 hash string, and the IV is
            ' a fixed 8 bytes.
            Dim Key As Byte() = utf8.GetBytes((hashCalculator.getMD5Hash("YOUR_CONFIG_PASSPHRASE").Substring(0, 24)))
            Dim encryptedByteArray As Byte() = LoadByteArrayfromFile(Path)
            Dim tripleDes As New Misc.TripleDes(Key, IV)
            Dim ConfigurationByteArray As Byte() = tripleDes.Decrypt(encryptedByteArray)
            Dim agentConfig As ServiceLayerContract.AgentServiceConfiguration = _Serializer.BinaryDeserializeFromByteArray(Of ServiceLayerContract.AgentServiceConfiguration)(ConfigurationByteArray)
            ' A file whose profile data is missing fails in this conversion and is also reported
            ' as Nothing.
            Dim AgentConfigProxy As AgentServiceConfiguration = TransformConfigToProxyConfig(agentConfig)
            Return AgentConfigProxy
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns True when no candidate file exists, because missing files are skipped rather than
    ''' created.
    ''' </summary>
    Public Function SaveNewConfiguration(Configurationclass As AgentServiceConfiguration) As Boolean
        ' False when a configuration file that exists could not be rewritten.
        Dim saved As Boolean = True
        For Each configurationFile In _ConfigurationPathFileList
            ' The save runs before the existence check, so every file that exists is attempted.
            ' For example, if files exist at the first two paths and the second write fails, the
            ' result is False.
            If Not SaveNewConfigurationToPath(configurationFile, Configurationclass) AndAlso File.Exists(configurationFile) Then saved = False
        Next
        Return saved
    End Function

    Private Function SaveNewConfigurationToPath(ByVal Path As String, Configurationclass As AgentServiceConfiguration) As Boolean
        ' Only overwrites; this method never creates a configuration file at a new location.
        If Not File.Exists(Path) Then Return False
        Try
            Dim AgentConfig As ServiceLayerContract.AgentServiceConfiguration = TransfromProxyConfigToConfig(Configurationclass)
            Dim hashCalculator As Misc.IHashCalculator = New Misc.Main.HashCalculator
            Dim utf8 As New UTF8Encoding
            Dim IV As Byte() = {&H8, &H7, &H6, &H5, &H4, &H3, &H2, &H1}
            Dim Key As Byte() = utf8.GetBytes((hashCalculator.getMD5Hash("YOUR_CONFIG_PASSPHRASE").Substring(0, 24)))
            Dim ConfigurationByteArray As Byte() = _Serializer.BinarySerializeToByteArray(AgentConfig)
            Dim tripleDes As New Misc.TripleDes(Key, IV)
            Dim encryptedByteArray As Byte() = tripleDes.Encrypt(ConfigurationByteArray)
            Using outStream As New FileStream(Path, FileMode.Create)
                outStream.Write(encryptedByteArray, 0, encryptedByteArray.Length)
                outStream.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds a new proxy object field by field. Any field added to the contract type must be
    ''' copied here and in TransfromProxyConfigToConfig to survive a load-save round trip.
    ''' </summary>
    Private Function TransformConfigToProxyConfig(ByVal AgentConfigNotProxy As ServiceLayerContract.AgentServiceConfiguration) As AgentServiceConfiguration

        Dim retAgentConfig As New AgentServiceConfiguration
        With retAgentConfig
            ._AutoClose = AgentConfigNotProxy.AutoClose
            ._DoLog = AgentConfigNotProxy.DoLog
            ._EndInterval = AgentConfigNotProxy.EndInterval
            ._ForcePing = AgentConfigNotProxy.ForcePing
            ._Lapse = AgentConfigNotProxy.Lapse
            ._LastPing = AgentConfigNotProxy.LastPing
            ._LogFilePath = AgentConfigNotProxy.LogFilePath
            ._Retries = AgentConfigNotProxy.Retries
            ._RetryTime = AgentConfigNotProxy.RetryTime
            ._StartInterval = AgentConfigNotProxy.StartInterval
            ._CurrentProfile = New Contracts.Profile
            ' The list starts from this empty array, so the result holds only the converted
            ' entries. Each value is cast by its underlying number between the two SysInfoEnum
            ' types.
            ._CurrentProfile._RequiredInformation = New SysInfoEnum() {}
            ._CurrentProfile._ProfileName = AgentConfigNotProxy.CurrentProfile.ProfileName
            Dim listTempSysinfo As New List(Of SysInfoEnum)(._CurrentProfile._RequiredInformation)
            For Each info In AgentConfigNotProxy.CurrentProfile.RequiredInformation.ToArray
                listTempSysinfo.Add(CType(info, SysInfoEnum))
            Next
            ._CurrentProfile._RequiredInformation = listTempSysinfo.ToArray
        End With
        Return retAgentConfig
    End Function

    ''' <summary>
    ''' Writes into CurrentProfile and its RequiredInformation list without creating them, so the
    ''' new contract object must already provide both. An exception here makes
    ''' SaveNewConfigurationToPath return False.
    ''' </summary>
    Private Function TransfromProxyConfigToConfig(ByVal AgentConfig As AgentServiceConfiguration) As ServiceLayerContract.AgentServiceConfiguration

        Dim retAgentConfig As New ServiceLayerContract.AgentServiceConfiguration
        With retAgentConfig
            .AutoClose = AgentConfig._AutoClose
            .DoLog = AgentConfig._DoLog
            .EndInterval = AgentConfig._EndInterval
            .ForcePing = AgentConfig._ForcePing
            .Lapse = AgentConfig._Lapse
            .LastPing = AgentConfig._LastPing
            .LogFilePath = AgentConfig._LogFilePath
            .Retries = AgentConfig._Retries
            .RetryTime = AgentConfig._RetryTime
            .StartInterval = AgentConfig._StartInterval
            .CurrentProfile.ProfileName = AgentConfig._CurrentProfile._ProfileName
            For Each info In AgentConfig._CurrentProfile._RequiredInformation
                .CurrentProfile.RequiredInformation.Add(CType(info, Misc.SysInfoEnum))
            Next
        End With
        Return retAgentConfig
    End Function

    ''' <summary>
    ''' Reads the whole file in one call, sized from FileInfo.Length. CInt throws for a length over
    ''' Int32.MaxValue, and the caller's Catch turns that into Nothing.
    ''' </summary>
    Private Function LoadByteArrayFromFile(ByVal path As String) As Byte()
        Dim fileInfo As New FileInfo(path)
        Dim retval() As Byte
        Dim size As Long = fileInfo.Length

        Using inStream As New FileStream(path, FileMode.Open, FileAccess.Read)
            Dim binReader As New BinaryReader(inStream)
            retval = binReader.ReadBytes(CInt(size))

            binReader.Close()
            inStream.Close()
        End Using
        Return retval
    End Function


End Class
