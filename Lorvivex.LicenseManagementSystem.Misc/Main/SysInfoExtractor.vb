Imports System.Globalization
Imports System.IO
Imports System.Management
Imports System.Net.NetworkInformation
Imports Microsoft.Win32

Namespace Main
''' <summary>
''' This machine's information. Each member asks Windows (WMI, the registry) first and, where that source isn't
''' there, reads what the machine has (sysfs and DMI, /etc/machine-id, network interfaces, Environment, DriveInfo).
''' A value the machine doesn't have comes back empty.
''' </summary>
Public Class SysInfoExtractor
    Implements ISysInfoExtractor

    ''' <summary>
    ''' Ends with "/" so that a sysfs DMI file name can be appended directly, e.g. DmiPath &amp;
    ''' "bios_date".
    ''' </summary>
    Private Const DmiPath As String = "/sys/class/dmi/id/"

    ''' <summary>
    ''' Dispatches one information type to its member. A value that none of the cases names,
    ''' including a combination of values, falls through to an empty string.
    ''' </summary>
    Public Function GetSysInfo(ByVal SysInfoEnumeration As SysInfoEnum) As String Implements ISysInfoExtractor.GetSysInfo
        Select Case SysInfoEnumeration
            Case SysInfoEnum.HDSerialNumber : Return HDSerialNumber()
            Case SysInfoEnum.MBSerialNumber : Return MBSerialNumber()
            Case SysInfoEnum.BIOSSerialNumber : Return BIOSSerialNumber()
            Case SysInfoEnum.PhysicalMACs : Return GetPhysicalMACs()
            Case SysInfoEnum.InstallationDate : Return GetInstallationDate()
            Case SysInfoEnum.IdUniqueComputer : Return IdUniqueComputer()
            Case SysInfoEnum.NetBIOSName : Return NetBIOSName()
            Case SysInfoEnum.BIOSManufacturer : Return BIOSManufacturer()
            Case SysInfoEnum.NetInformation : Return NetInformation()
            Case SysInfoEnum.WorkgroupAndDomain : Return WorkgroupAndDomain()
            Case SysInfoEnum.SystemOperationInfo : Return SystemOperationInfo()
            Case SysInfoEnum.BrowserInfo : Return BrowserInfo()
            Case SysInfoEnum.RAMInfo : Return RAMInformation()
            Case SysInfoEnum.HDInfo : Return HDInfo()
            Case SysInfoEnum.BIOSDate : Return BIOSDate()
            Case SysInfoEnum.OfficeInfo : Return OfficeInfo()
            Case SysInfoEnum.DeleteUserFile : Return DeleteUserFile()
            Case SysInfoEnum.DeleteDistributorFile : Return DeleteDistributorFile()
        End Select
        Return String.Empty
    End Function

    Public Function BIOSDate() As String Implements ISysInfoExtractor.BIOSDate
        ' WMI's BIOS release date comes first. Where WMI gives nothing, the trimmed contents of
        ' the DMI bios_date file are used.
        Return FirstOf(Wmi("Win32_BIOS", "ReleaseDate"), ReadText(DmiPath & "bios_date"))
    End Function

    Public Function DeleteDistributorFile() As String Implements ISysInfoExtractor.DeleteDistributorFile
        Return DeleteLicensesFile("Distributor.bin")
    End Function

    Public Function DeleteUserFile() As String Implements ISysInfoExtractor.DeleteUserFile
        Return DeleteLicensesFile("Client.bin")
    End Function

    ''' <summary>
    ''' The serial of the disk that holds the system: WMI's first physical medium, or the sysfs serial of the disk
    ''' under the root file system.
    ''' </summary>
    Public Function HDSerialNumber() As String Implements ISysInfoExtractor.HDSerialNumber
        ' On Windows, a non-empty WMI serial ends the search before any Linux file is touched.
        Dim serial = Wmi("Win32_PhysicalMedia", "SerialNumber")
        If serial <> "" Then Return serial
        If Not File.Exists("/proc/self/mountinfo") Then Return String.Empty
        For Each line In File.ReadAllLines("/proc/self/mountinfo")
            ' In mountinfo, field 2 is the device's major:minor pair and field 4 is the mount
            ' point, so this finds the entry mounted at "/".
            Dim fields = line.Split(" "c)
            If fields.Length > 4 AndAlso fields(4) = "/" Then
                Dim device = "/sys/dev/block/" & fields(2)
                ' /sys/dev/block/major:minor links to the block device. If it is a partition, its
                ' own serial file is usually absent and "/../serial" reaches the parent disk. The
                ' first non-empty of the three candidates wins.
                Return FirstOf(ReadText(device & "/serial"), ReadText(device & "/../serial"), ReadText(device & "/device/serial"))
            End If
        Next
        Return String.Empty
    End Function

    Public Function MBSerialNumber() As String Implements ISysInfoExtractor.MBSerialNumber
        Return FirstOf(Wmi("Win32_BaseBoard", "SerialNumber"), ReadText(DmiPath & "board_serial"))
    End Function

    Public Function BIOSSerialNumber() As String Implements ISysInfoExtractor.BIOSSerialNumber
        Return FirstOf(Wmi("Win32_BIOS", "SerialNumber"), ReadText(DmiPath & "product_serial"))
    End Function

    Public Function BIOSManufacturer() As String Implements ISysInfoExtractor.BIOSManufacturer
        Return FirstOf(Wmi("Win32_BIOS", "Manufacturer"), ReadText(DmiPath & "bios_vendor"))
    End Function

    Public Function GetPhysicalMACs() As String Implements ISysInfoExtractor.GetPhysicalMACs
        ' Loopback interfaces and interfaces with no hardware address are left out.
        ' PhysicalAddress.ToString gives the hex digits without separators, and each address is
        ' joined with ";".
        Return String.Join(";", From n In NetworkInterface.GetAllNetworkInterfaces()
                                Where n.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso n.GetPhysicalAddress().ToString() <> ""
                                Select mac = n.GetPhysicalAddress().ToString())
    End Function

    Public Function NetBIOSName() As String Implements ISysInfoExtractor.NetBIOSName
        Return Environment.MachineName
    End Function

    ''' <summary>
    ''' SHA-512 (128 hexadecimal characters) of the hard disk serial, the motherboard serial and the OS installation date.
    ''' </summary>
    Public Function IdUniqueComputer() As String Implements ISysInfoExtractor.IdUniqueComputer
        ' The three parts are joined with no separator, so an empty part simply drops out. A
        ' change in the disk, the board or the installation date yields a different id.
        Return New HashCalculator().CalculateStringHashSHA512(HDSerialNumber() & MBSerialNumber() & InstallationDate())
    End Function

    Public Function NetInformation() As String Implements ISysInfoExtractor.NetInformation
        ' Unlike GetPhysicalMACs, every interface is listed, loopback included. Each appears as
        ' "name MAC ip1,ip2", and entries are separated by " | ".
        Return String.Join(" | ", From n In NetworkInterface.GetAllNetworkInterfaces()
                                  Select n.Name & " " & n.GetPhysicalAddress().ToString() & " " &
                                         String.Join(",", From a In n.GetIPProperties().UnicastAddresses Select address = a.Address.ToString()))
    End Function

    Public Function GetInstallationDate() As String Implements ISysInfoExtractor.GetInstallationDate
        Return Environment.OSVersion.VersionString & " " & InstallationDate()
    End Function

    Public Function WorkgroupAndDomain() As String Implements ISysInfoExtractor.WorkgroupAndDomain
        ' The domain comes from WMI or, failing that, from the IP properties. The user's domain is
        ' always appended after " / ", so the result starts with " / " when neither source gives a
        ' domain.
        Return FirstOf(Wmi("Win32_ComputerSystem", "Domain"), IPGlobalProperties.GetIPGlobalProperties().DomainName) & " / " & Environment.UserDomainName
    End Function

    Public Function SystemOperationInfo() As String Implements ISysInfoExtractor.SystemOperationInfo
        Dim name = Wmi("Win32_OperatingSystem", "Caption")
        If name = "" AndAlso File.Exists("/etc/os-release") Then
            ' "PRETTY_NAME=" is 12 characters, so Substring(12) keeps the value, and Trim removes
            ' the surrounding quotes: PRETTY_NAME="X" gives X. When no line matches,
            ' FirstOrDefault returns Nothing, which FirstOf below turns into an empty string.
            name = (From l In File.ReadAllLines("/etc/os-release") Where l.StartsWith("PRETTY_NAME=") Select l.Substring(12).Trim(""""c)).FirstOrDefault()
        End If
        Return FirstOf(name) & " " & Environment.OSVersion.VersionString & If(Environment.Is64BitOperatingSystem, " 64 bits", " 32 bits")
    End Function

    Public Function BrowserInfo() As String Implements ISysInfoExtractor.BrowserInfo
        ' Registry.GetValue returns Nothing when the key is absent. CStr keeps that as Nothing, so
        ' FirstOf moves on to the BROWSER environment variable.
        Return FirstOf(CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\Shell\Associations\UrlAssociations\http\UserChoice", "ProgId", Nothing)),
                       Environment.GetEnvironmentVariable("BROWSER"))
    End Function

    Public Function RAMInformation() As String Implements ISysInfoExtractor.RAMInformation
        ' Integer division truncates to whole mebibytes: 8589934592 bytes becomes 8192 Mb.
        Return (New Microsoft.VisualBasic.Devices.ComputerInfo().TotalPhysicalMemory \ (1024UL * 1024UL)).ToString() & " Mb"
    End Function

    Public Function HDInfo() As String Implements ISysInfoExtractor.HDInfo
        ' On Windows, SystemDirectory such as C:\Windows\system32 gives the root C:\. Where it is
        ' empty, FirstOf falls back to "/".
        Dim drive As New DriveInfo(Path.GetPathRoot(FirstOf(Environment.SystemDirectory, "/")))
        ' Both sizes are whole mebibytes, truncated by integer division, with the total first and
        ' the free space second.
        Return (drive.TotalSize \ (1024L * 1024L)).ToString() & " Mb / " & (drive.AvailableFreeSpace \ (1024L * 1024L)).ToString() & " Mb"
    End Function

    Public Function OfficeInfo() As String Implements ISysInfoExtractor.OfficeInfo
        Return FirstOf(CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Office\ClickToRun\Configuration", "VersionToReport", Nothing)))
    End Function

    ''' <summary>
    ''' The OS installation date, dd/MM/yyyy: Windows' InstallDate, or when /etc/machine-id was written at installation.
    ''' </summary>
    Private Function InstallationDate() As String
        Dim seconds = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "InstallDate", Nothing)
        ' InstallDate holds seconds since 1970-01-01. For example, 86400 becomes 02/01/1970. The
        ' invariant culture keeps "/" as the separator regardless of the machine's culture.
        If seconds IsNot Nothing Then Return New Date(1970, 1, 1).AddSeconds(CDbl(seconds)).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        If File.Exists("/etc/machine-id") Then Return File.GetLastWriteTimeUtc("/etc/machine-id").ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        Return String.Empty
    End Function

    ''' <summary>
    ''' Tries the same three licence folders that AgentConfig.PathList builds. Each path is checked
    ''' just before deletion, so when two folder settings resolve to the same folder, the file is
    ''' deleted and listed only once. The result holds the deleted paths joined by ";", or is empty
    ''' when nothing was deleted.
    ''' </summary>
    Private Function DeleteLicensesFile(ByVal fileName As String) As String
        Dim deleted As New List(Of String)
        For Each folder In {Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), Environment.GetEnvironmentVariable("APPDATA")}
            Dim filePath = folder & "\Lorvivex\Licenses\" & fileName
            If File.Exists(filePath) Then
                File.Delete(filePath)
                deleted.Add(filePath)
            End If
        Next
        Return String.Join(";", deleted)
    End Function

    ''' <summary>
    ''' Returns the trimmed property of the first instance only. No instance, a null property or any
    ''' exception (for instance where WMI is unavailable) all give an empty string, which the
    ''' callers treat as "try the next source".
    ''' </summary>
    Private Shared Function Wmi(ByVal className As String, ByVal propertyName As String) As String
        Try
            Using searcher As New ManagementObjectSearcher("SELECT " & propertyName & " FROM " & className)
                For Each item In searcher.Get()
                    Return FirstOf(CStr(item(propertyName))).Trim()
                Next
            End Using
        Catch
        End Try
        Return String.Empty
    End Function

    Private Shared Function ReadText(ByVal filePath As String) As String
        Try
            ' Trim removes the trailing newline that sysfs and similar files end with. A read
            ' failure such as denied access is swallowed and gives an empty string.
            If File.Exists(filePath) Then Return File.ReadAllText(filePath).Trim()
        Catch
        End Try
        Return String.Empty
    End Function

    Private Shared Function FirstOf(ByVal ParamArray values As String()) As String
        ' Returns the first argument that is neither Nothing nor empty, otherwise an empty string.
        ' With a single argument it only converts Nothing to an empty string.
        Return If(values.FirstOrDefault(Function(v) Not String.IsNullOrEmpty(v)), String.Empty)
    End Function
End Class
End Namespace
