' Builds machine key strings from local hardware. The first is one composite key from a fixed
' drive's serial number and size and from the computer name, added only when a fixed drive is
' found. After it comes an uppercase MD5 hash of each Ethernet MAC address and of an empty string.
' CalcularClaves calls LeerDatosDisco for the drive data, Codificar for hex checksums and
' GetMACAddress_WMI for the adapter addresses. Errors are shown in a critical message box instead
' of being raised.
Imports System.Management
Imports Lorvivex.LicenseManagementSystem.Misc.Main

Public Class DeprecatedIDUniqueCalculator
    Public Function CalcularClaves() As List(Of String)
        Dim vUnidad As String = String.Empty
        Dim vTamaño As String = String.Empty
        Dim vSerie As String = String.Empty
        Dim vDatosDisco As String = String.Empty
        Dim vVolumen As String = String.Empty
        Dim vClave As String = String.Empty
        Dim laClaveFija As String = "CJJFLorviVexClaveFija"
        Dim Macs As List(Of String)

        On Error Resume Next
        ' MAC lookup errors are skipped here, and the empty entry appended next puts the MD5 of an
        ' empty string among the results.
        Macs = GetMACAddress_WMI(" ")
        Macs.Add(String.Empty)

        Dim vRestulado As New List(Of String)
        On Error GoTo Err_CalcularClave
        If LeerDatosDisco(vUnidad, vTamaño, vSerie) Then
            ' The first segment is a checksum of fixed text, serial, size and drive, followed by
            ' the drive letter; for drive "C:" it ends in "C", and the third segment is the size
            ' followed by "C".
            vVolumen = Codificar(laClaveFija & vSerie & vTamaño & vUnidad) & Left(vUnidad, 1)
            vDatosDisco = "CjjFNo" & vSerie & My.Computer.Name
            vClave = vVolumen & "-" & vSerie & "-" & vTamaño & Left(vUnidad, 1) & "-" & Codificar(vDatosDisco) & Codificar(My.Computer.Name)
            vRestulado.Add(vClave.ToUpper)
        End If
        ' Each MAC is hashed by HashCalculator.getMD5Hash, whose lowercase hex is uppercased here,
        ' so the disk key, when present, always precedes the MAC hashes.
        For Each Mac As String In Macs
            Dim hash As New HashCalculator
            vClave = hash.getMD5Hash(Mac)
            vRestulado.Add(vClave.ToUpper)
        Next

        Return vRestulado

Exit_CalcularClave:
        On Error Resume Next
        Return CalcularClaves

Err_CalcularClave:
        MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Critical, "LicenciaLorvivex.CalcularClave")
        Resume Exit_CalcularClave
        Resume
    End Function

    Public Function GetMACAddress_WMI(Optional ByVal strSeparador As String = " ") As List(Of String)
        Dim t As New List(Of String)
        Dim f As String

        Dim mo As ManagementBaseObject
        Dim moc As ManagementObjectCollection
        Dim objMOS As ManagementObjectSearcher

        ' Only Ethernet 802.3 adapters from a manufacturer other than Microsoft are selected, and
        ' colons become strSeparador, so "00:1A:2B" turns into "00 1A 2B" with the default
        ' separator.
        objMOS = New ManagementObjectSearcher("root\CIMV2",
                             "Select MACAddress from Win32_NetworkAdapter " &
                             "Where AdapterType = 'Ethernet 802.3' " &
                             "and Manufacturer <> 'Microsoft'")
        moc = objMOS.Get

        For Each mo In moc
            f = DirectCast(mo.Item("MACAddress"), String)
            f = f.Replace(":", strSeparador)
            t.Add(f)
        Next
        t = t.Distinct.ToList 'Remove duplicated items from list
        Return t
    End Function

    ''' <summary>
    ''' Fills the ByRef outputs with a fixed drive's path, total size and hex serial, and returns
    ''' True if one was found; the outputs are cleared first, so a False result leaves them empty.
    ''' </summary>
    Public Function LeerDatosDisco(ByRef vunidad As String, ByRef vtamaño As String, ByRef vserie As String) As Boolean
        ' Este procedimiento nos devuelve la unidad , tamaño y el número de serie del disco duro
        Dim vDiskDrives As Object
        Dim vVolam As Object
        Dim vNoUnidad As Boolean
        ' Value 2 is the FileSystemObject drive type for fixed disks.
        Dim DISCO_FIJO As Integer = 2

        On Error GoTo Err_Read

        vNoUnidad = False
        Dim vFSO As Object
        vFSO = CreateObject("Scripting.FileSystemObject")

        vunidad = ""
        vtamaño = ""
        vserie = ""

        vDiskDrives = vFSO.Drives

        ' Cada unidad de disco se, se extraen los datos de capacidad y número de serie
        For Each vVolam In vDiskDrives
            'en el disco duro principal
            If DISCO_FIJO = vVolam.DriveType Then
                ' C: is taken and ends the loop, while any other fixed drive is overwritten by
                ' later ones, so without C: the last fixed drive enumerated is used.
                If UCase(vVolam.Path) = "C:" Then
                    vunidad = "C:"
                    vtamaño = vVolam.TotalSize
                    vserie = Hex(vVolam.SerialNumber)
                    vNoUnidad = True
                    Exit For
                Else
                    vunidad = UCase(vVolam.Path)
                    vtamaño = vVolam.TotalSize
                    vserie = Hex(vVolam.SerialNumber)
                    vNoUnidad = True
                End If
            End If
        Next

Exit_Read:
        On Error Resume Next
        vFSO = Nothing
        vVolam = Nothing
        Return vNoUnidad

Err_Read:
        MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Critical, "LicenciaLorvivex.LeerDatosDisco")
        Resume Exit_Read
        Resume
        Return vNoUnidad
    End Function

    ''' <summary>
    ''' Sums the character codes and returns the total in hex: "AB" gives 65+66=131, returned as
    ''' "83", and an empty string gives "0".
    ''' </summary>
    Public Function Codificar(ByVal vorigen As String) As String
        ' Este procedimiento codifica el contenido de una cadena de caracteres
        Dim vCaracter
        Dim vChar As String
        Dim vAcumulado As Long, vNumero As Integer
        On Error GoTo Err_Codificar
        vAcumulado = 0
        For vNumero = 1 To Len(vorigen)
            vCaracter = Mid(vorigen, vNumero, 1)
            vAcumulado = vAcumulado + Asc(vCaracter)
        Next
        vChar = Hex(vAcumulado)

Exit_Codificar:
        On Error Resume Next
        Return vChar

Err_Codificar:
        MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Critical, "LicenciaLorvivex.Codificar")
        Resume Exit_Codificar
        Resume
        Return vChar
    End Function
End Class
