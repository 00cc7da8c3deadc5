Public Interface ISysInfoExtractor

#Region "  COMPLETE STRING PATTERN  EX. [Indexmap machine]"
    ''' <summary>
    ''' If header is true, the param will search the string between 
    ''' '[' and ']' to determine the key of param, if not only will 
    ''' return the first line containing param
    ''' </summary>
    ''' <param name="SysInfoEnumeration">Parameter to recover</param>
    ''' <returns>String with the parameter value </returns>
    ''' <remarks>20110201</remarks>
    Function GetSysInfo(ByVal SysInfoEnumeration As SysInfoEnum) As String

    ''' <summary>
    ''' Returns the release date of the BIOS
    ''' </summary>
    Function BIOSDate() As String

#End Region

#Region "  DELETE  "
    ''' <summary>
    ''' OBSOLETE - Delete the file with information of distributor
    ''' </summary>
    Function DeleteDistributorFile() As String

    ''' <summary>
    ''' OBSOLETE - Delete the file with information of user
    ''' </summary>
    Function DeleteUserFile() As String
#End Region


#Region "  SIMPLE PARAMS  EX. [distributor]"
    ''' <summary>
    ''' Calculates the serial number of hard disk
    ''' </summary>
    ''' <returns>The serial number of the hard drive that contains the Windows directory.</returns>
    ''' <remarks>20110201</remarks>
    Function HDSerialNumber() As String

    ''' <summary>
    ''' Calculates serial number of motherboard
    ''' </summary>
    ''' <returns>the serial number of the motherboard.</returns>
    ''' <remarks>20110201</remarks>
    Function MBSerialNumber() As String

    ''' <summary>
    ''' Calculates the serial number of computer
    ''' </summary>
    ''' <returns>the serial number of the BIOS manufacturer"</returns>
    ''' <remarks>20110201</remarks>
    Function BIOSSerialNumber() As String

    ''' <summary>
    ''' Calculates the Bios manufacturer of the machine
    ''' </summary>
    ''' <returns>the BIOS manufacturer of the current computer"</returns>
    ''' <remarks>20110201</remarks>
    Function BIOSManufacturer() As String

    ''' <summary>
    ''' Calculates Mac Address "Ethernet Card"
    ''' </summary>
    ''' <returns>the MAC Address</returns>
    ''' <remarks>20110201</remarks>
    Function GetPhysicalMACs() As String

    ''' <summary>
    ''' we can get this information usign WMI (Win32_OperatingSystem, CSName Property),
    ''' but this information returned by WMI is different of this returned by SYSTEMINFO command,
    ''' when there are more than 15 characters (Solved)
    ''' </summary>
    Function NetBIOSName() As String

#End Region

#Region "  COMBINED PARAMS"
    ''' <summary>
    ''' Calculates the serial number of HD + serial number of MotherBoard + Birth date of SO
    ''' that codes a unique machine id
    ''' </summary>
    Function IdUniqueComputer() As String
#End Region

    Function NetInformation() As String

#Region "  DO NOT USED"
    ''' <summary>
    ''' Returns the installation date of win and the SO version
    ''' </summary>
    ''' <returns>String with the SO Version and the installation Date DD/MM/YYYY</returns>
    Function GetInstallationDate() As String
    Function WorkgroupAndDomain() As String
    Function SystemOperationInfo() As String
    Function BrowserInfo() As String
    ''' <summary>
    ''' Calculates RAM size of machine
    ''' </summary>
    ''' <returns>String with the size of RAM in Mb</returns>
    Function RAMInformation() As String
#End Region

    ''' <summary>
    '''  Return the size of HD and the free space
    ''' </summary>
    Function HDInfo() As String

#Region "  OFFICE INFORMATION"
    Function OfficeInfo() As String
#End Region

End Interface

<Flags()>
Public Enum SysInfoEnum
    'SI SE AÑADEN MAS NS AQUI HAY QUE REPETIRLO EN EL CLOSE DEL FORMULARIO CLOSESINSCREEN PORQUE AQUI SE ESTAN GRABANDO COMO LICENSE FILES!!!!!!!!!!
    <ComponentModel.Description("NS Disco Duro")>
    HDSerialNumber = 1
    <ComponentModel.Description("NS Placa Base")>
    MBSerialNumber = 2
    <ComponentModel.Description("NS BIOS")>
    BIOSSerialNumber = 3
    <ComponentModel.Description("MACs Física")>
    PhysicalMACs = 4
    <ComponentModel.Description("Fecha instalación windows")>
    InstallationDate = 5
    <ComponentModel.Description("Id Única de equipo")>
    IdUniqueComputer = 6
    <ComponentModel.Description("Nombre NetBIOS")>
    NetBIOSName = 7
    <ComponentModel.Description("Fabricante Bios")>
    BIOSManufacturer = 8
    <ComponentModel.Description("Información de red")>
    NetInformation = 9
    <ComponentModel.Description("Grupo de trabajo y Dominio")>
    WorkgroupAndDomain = 10
    <ComponentModel.Description("Información del SO")>
    SystemOperationInfo = 11
    <ComponentModel.Description("Navegador por defecto / Version IE instalada")>
    BrowserInfo = 12
    <ComponentModel.Description("RAM Instalada")>
    RAMInfo = 13
    <ComponentModel.Description("Tamaño disco duro / Espacio disponible")>
    HDInfo = 14
    <ComponentModel.Description("Fecha de Release de la BIOS")>
    BIOSDate = 15
    <ComponentModel.Description("Información de Office")>
    OfficeInfo = 16
    <Obsolete("Este Enumerado está obsoleto y no debería ser usado"), ComponentModel.Description("Borrar Archivo de usuario")>
    DeleteUserFile = 17
    <ComponentModel.Description("Borrar Archivo de Distribuidor"), Obsolete("Este Enumerado está obsoleto y no debería ser usado")>
    DeleteDistributorFile = 18
End Enum
