' Drives a document scanner through an ActiveX control hosted on a Form1 instance, signs PDF
' files, and reads or writes the scanner's endorser settings in the driver's INI files and
' registry keys, all exposed to COM clients. Results go back to the caller through events rather
' than return values. The configuration properties must be set before Scan runs, since Scan copies
' them onto the control. The twainds property stays empty until Scan or CheckScan has opened the
' scanner. Its value is the kind of data source name that readData and writeData use to choose the
' INI files.
Option Explicit On

Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' The ComClass attribute registers the class, its default interface and its event interface with
''' COM under the three GUID constants below. COM clients bind to these identifiers, so they must
''' keep their values.
''' </summary>
<ComClass(ComClass1.ClassId, ComClass1.InterfaceId, ComClass1.EventsId)> _
Public Class ComClass1
    Public Const ClassId As String = "2baea0a2-e73f-4af5-8c2e-e3c47d631539"
    Public Const InterfaceId As String = "01b13c3d-5ec2-4541-9b79-4e15b3557b5a"
    Public Const EventsId As String = "8bae1525-3ad9-4861-a76c-5306ea914496"


    ''' <summary>
    ''' One metadata object is shared by every SignPDF call, and each call overwrites its three
    ''' fields before signing.
    ''' </summary>
    Dim meta As New PdfMetaData

    ''' <summary>
    ''' filenametw is set by writeData and keeps its value between calls, so a data source name that
    ''' matches no known model reuses the previous prefix.
    ''' </summary>
    Dim sPdfFile, spath, Scanner, filenametw As String
    ''' <summary>
    ''' Scan, CheckScan, SignPDF and readData report results by raising these events. Several
    ''' failure paths only show a message box and raise nothing.
    ''' </summary>
    Public Event ErrorScanner()
    Public Event Escanernoconectado()
    Public Event Escanercancel()
    Public Event EscanerCompleted()
    Public Event DocumentoFirmado()
    Public Event EscanerNoSoportado()
    Public Event FileNotExist(ByVal spath)

    ''' <summary>
    ''' Holds the data source name reported by the control after the last OpenScanner call. The
    ''' read-only twainds property returns it.
    ''' </summary>
    Private mtwainds As String
    Private mPixelType As Integer
    ''' <summary>
    ''' Scan copies this onto the control's Resolution, so a client that never sets the Resolution
    ''' property gets the value 2.
    ''' </summary>
    Private mResolution As Integer = 2
    Private mFileName As String
    ''' <summary>
    ''' The form's window handle is passed to OpenScanner and StartScan, and its AxFiScn1 control
    ''' keeps its settings across calls because the form lives as long as this object.
    ''' </summary>
    Dim form As New Form1

    ''' <summary>
    ''' Pushes the endorser, UI, image and file settings onto the shared control, opens the scanner,
    ''' checks the data source name and starts the scan. EscanerCompleted is raised only when
    ''' StartScan returns something other than -1 or 1. Every earlier failure exits the sub.
    ''' </summary>
    Public Sub Scan(ByVal Endorser As Boolean, _
           Optional ByVal EndorserString As String = "", _
           Optional ByVal SetCounter As Boolean = False, _
           Optional ByVal EndorserCountDirection As Integer = 0, _
           Optional ByVal EndorserCounter As Integer = 0, _
           Optional ByVal EndorserCountStep As Integer = 1, _
           Optional ByVal ShowUI As Boolean = False)

        'Add the NegotiateCapabilities handler.
        RemoveHandler form.AxFiScn1.NegotiateCapabilities, AddressOf NegotiateCapabilities
        ' The handler is removed before it is added, so repeated Scan calls leave exactly one
        ' subscription instead of running NegotiateCapabilities once per earlier call.
        AddHandler form.AxFiScn1.NegotiateCapabilities, AddressOf NegotiateCapabilities

        'Setting the Endorser
        If Endorser Then
            ' The counter settings are written only when SetCounter is True. Otherwise the control
            ' keeps whatever counter values an earlier call left on it.
            form.AxFiScn1.Endorser = True
            form.AxFiScn1.EndorserString = EndorserString

            'Only for FI-640, the counter can be set by RequestCapabilities
            If SetCounter Then
                form.AxFiScn1.EndorserCountDirection = EndorserCountDirection
                'Countup or Countdown
                form.AxFiScn1.EndorserCounter = EndorserCounter
                'Start Count Number
                form.AxFiScn1.EndorserCountStep = EndorserCountStep
                'The increment number of the counter 
            End If
        Else
            ' The string is cleared because the control is shared, so an earlier endorser string
            ' would otherwise carry over into this scan.
            form.AxFiScn1.Endorser = False
            form.AxFiScn1.EndorserString = ""
        End If

        'Setting the Source User Interface
        If ShowUI Then
            ' CloseSourceUI is True in both branches. Only the visibility of the driver's own
            ' dialog depends on ShowUI.
            form.AxFiScn1.ShowSourceUI = True
            form.AxFiScn1.CloseSourceUI = True
        Else
            form.AxFiScn1.ShowSourceUI = False
            form.AxFiScn1.CloseSourceUI = True
        End If

        'Setting the Scan Mode 
        form.AxFiScn1.ScanTo = 0
        If Len(mPixelType) > 0 Then
            form.AxFiScn1.PixelType = mPixelType
        Else
            form.AxFiScn1.PixelType = 0
        End If
        form.AxFiScn1.FileType = 5
        form.AxFiScn1.FileNumber2 = 1
        form.AxFiScn1.Overwrite = 1
        form.AxFiScn1.PaperSupply = 2
        'Setting the Scan Resolution 
        If Len(mResolution) > 0 Then
            form.AxFiScn1.Resolution = mResolution
        Else
            form.AxFiScn1.Resolution = 2
        End If
        form.AxFiScn1.AutoBorderDetection = True
        form.AxFiScn1.Background = 2
        form.AxFiScn1.PaperSize = 1

        ' With no FileName set, output goes to a file named Prueba in the application's startup
        ' folder.
        If Len(mFileName) > 0 Then
            form.AxFiScn1.FileName = mFileName
        Else
            form.AxFiScn1.FileName = AppPath() + "\Prueba"
        End If

        Dim nRet As Integer
        Dim errcode As Integer
        ' A return of -1 means the scanner could not be opened. The code reads the control's
        ' ErrorCode, shows it in hex and raises Escanernoconectado.
        nRet = form.AxFiScn1.OpenScanner(form.Handle.ToInt32())
        If (nRet = -1) Then
            'get Error code 
            errcode = form.AxFiScn1.ErrorCode
            MsgBox("The ""OpenScanner"" function became an error." + vbCr + vbTab + "error code : " + HexString(errcode))
            RaiseEvent Escanernoconectado()
            Exit Sub
        End If

        'Check TwainDS connection 
        If nRet = 2 Then
            ' A return of 2 only shows a message and exits without raising any event, so a client
            ' waiting on events hears nothing in this case.
            MsgBox("It is not ""FUJITSU TWAIN32 Driver.""")
            Exit Sub
        End If

        mtwainds = form.AxFiScn1.TwainDS
        ' InStr here is a case-sensitive binary search for the uppercased vendor name. A data
        ' source name that holds the name only in lower case also raises EscanerNoSoportado.
        If InStr(mtwainds, UCase("fujitsu")) = 0 Then
            RaiseEvent EscanerNoSoportado()
            Exit Sub
        End If

        'Start Scanning
        nRet = form.AxFiScn1.StartScan(form.Handle.ToInt32())
        ' MsgBox is modal, so in this branch and the cancel branch Scan blocks until the user
        ' dismisses the dialog, then returns without an event.
        If nRet = -1 Then
            errcode = form.AxFiScn1.ErrorCode
            MsgBox("The scanning error occurred." + vbCr + vbTab _
                 + "error code : " + HexString(errcode))
            Exit Sub


        ElseIf nRet = 1 Then
            'if user cancels scanning. Or the error which cannot continue scanning was detected, code comes HERE.
            MsgBox("The user canceled scanning." + vbCr & _
                   "Or the error which cannot continue scanning was detected.")
            Exit Sub
        End If

        RaiseEvent EscanerCompleted()

    End Sub

    ''' <summary>
    ''' Probes the scanner without scanning and returns 0 when the data source passes the name
    ''' check. On an OpenScanner failure or a return of 2 it returns the control's ErrorCode. It
    ''' returns -1 when the data source name lacks the vendor name, and this result overrides any
    ''' earlier error code because the name check always runs.
    ''' </summary>
    Public Function CheckScan() As Integer
        Dim errcode As Integer = 0
        Dim Fichini As String
        Dim Escanercaract As String
        Dim ret As Integer


        ' The driver settings file lives in the Windows folder. IsNoSharp is written as 1 only
        ' when the key is missing or empty, so an existing value is never changed.
        Fichini = Environment.GetEnvironmentVariable("SystemRoot") + "\FJTWSTI.INI"

        Escanercaract = INIAccess.INIRead(Fichini, "Common", "IsNoSharp")

        If Len(Escanercaract) = 0 Then
            INIAccess.INIWrite(Fichini, "Common", "IsNoSharp", "1")
        End If

        ' Unlike Scan, the code goes on to the name check after an open failure, and mtwainds is
        ' refreshed from the control in every case.
        ret = form.AxFiScn1.OpenScanner(form.Handle.ToInt32())

        If (ret = -1) Then
            'get Error code 
            errcode = form.AxFiScn1.ErrorCode
            MsgBox("The ""OpenScanner"" function became an error." + vbCr + vbTab + "error code : " + HexString(errcode))
            RaiseEvent Escanernoconectado()
        ElseIf ret = 2 Then
            'Check TwainDS connection 
            errcode = form.AxFiScn1.ErrorCode
            MsgBox("It is not ""FUJITSU TWAIN32 Driver.""")
        End If

        mtwainds = form.AxFiScn1.TwainDS
        If InStr(mtwainds, UCase("fujitsu")) = 0 Then
            errcode = -1
            RaiseEvent EscanerNoSoportado()
        End If

        Return errcode


    End Function

    ''' <summary>
    ''' Formats an error code as 0x followed by at least eight hex digits, left-padded with zeros.
    ''' For example, 255 gives FF and then 0x000000FF, while -1 gives FFFFFFFF, which has eight
    ''' digits and falls to the last branch as 0xFFFFFFFF.
    ''' </summary>
    Private Function HexString(ByRef ErrorCode As Integer) As String
        Dim hexCode = Hex$(ErrorCode)
        If Len(hexCode) = 1 Then
            hexCode = "0x0000000" & hexCode
        ElseIf Len(hexCode) = 2 Then
            hexCode = "0x000000" & hexCode
        ElseIf Len(hexCode) = 3 Then
            hexCode = "0x00000" & hexCode
        ElseIf Len(hexCode) = 4 Then
            hexCode = "0x0000" & hexCode
        ElseIf Len(hexCode) = 5 Then
            hexCode = "0x000" & hexCode
        ElseIf Len(hexCode) = 6 Then
            hexCode = "0x00" & hexCode
        ElseIf Len(hexCode) = 7 Then
            hexCode = "0x0" & hexCode
        Else
            hexCode = "0x" & hexCode
        End If
        Return hexCode
    End Function

    ''' <summary>
    ''' Fills any empty argument with a default. The input and output files default to fixed names
    ''' in the startup folder. The certificate path and password come from the Common section of
    ''' Config.ini, with a built-in fallback when a key is missing.
    ''' </summary>
    Public Sub SignPDF(Optional ByVal FileNameIn As String = "", _
                               Optional ByVal FileNameOut As String = "", _
                               Optional ByVal CertificatePath As String = "", _
                               Optional ByVal CertificatePassword As String = "")

        Dim signer As PdfSigner
        ' Construct PDF Signer

        Dim Config As String = AppPath() & "\Config.ini"

        If Len(FileNameIn) = 0 Then
            FileNameIn = AppPath() & "\prueba001.pdf"
        End If

        If Len(FileNameOut) = 0 Then
            FileNameOut = AppPath() & "\pruebasigned.pdf"
        End If

        ' The certificate path is resolved before the password, and both read the same Config.ini
        ' in the startup folder.
        If Len(CertificatePath) = 0 Then
            Config = AppPath() & "\Config.ini"
            CertificatePath = INIAccess.INIRead(Config, _
                                                     "Common", _
                                                     "Certificate", _
                                                     AppPath() & "\signer@mail.example-2010-04-06 10_09_17.pfx")
        End If

        If Len(CertificatePassword) = 0 Then
            CertificatePassword = INIAccess.INIRead(Config, _
                                                    "Common", _
                                                    "sign", _
                                                    "<certificate-password>")

        End If

        ' These fixed metadata values are stamped on every signed document, whatever the caller
        ' passes.
        meta.Author = "Example Company"
        meta.Title = "Signed PDF"
        meta.Creator = "Jane Doe"

        ' Signing happens only after all paths and the password are resolved. DocumentoFirmado is
        ' raised only when the signature was made.
        signer = New PdfSigner(CertificatePath, CertificatePassword, meta)
        If signer.SignPdf(FileNameIn, FileNameOut) Then RaiseEvent DocumentoFirmado()

    End Sub

    ''' <summary>
    ''' Returns a constant string regardless of any state.
    ''' </summary>
    Public Function cadena() As String
        cadena = "Esto es una cadena"
    End Function

    ''' <summary>
    ''' Application.StartupPath is the folder of the executable that started the process. For a COM
    ''' client that is the host program's folder, not this library's folder.
    ''' </summary>
    Private Function AppPath() As String
        AppPath = Application.StartupPath
    End Function

    ''' <summary>
    ''' Runs when the control raises NegotiateCapabilities during scanning, which is the point where
    ''' the driver accepts capability changes. The numeric capability IDs and values are passed
    ''' through unchanged, and their return codes are not acted on.
    ''' </summary>
    Private Sub NegotiateCapabilities()
        Dim nRet As Integer
        Dim Disable As Integer
        Disable = 1

        'Setting the Scan Resolution
        nRet = (form.AxFiScn1.SetCapability(4432, 6, 1))

        'Setting the Feed Rotation
        nRet = (form.AxFiScn1.SetCapability(4107, 6, 0))
    End Sub

    ''' <summary>
    ''' Fills the ByRef arguments with the current endorser settings. The string, sync flag and
    ''' imprinter flag come from the model's INI file, the endorser on/off flag comes from the
    ''' filter list in the registry, and the offsets and counter settings come from the endorser
    ''' settings key.
    ''' </summary>
    Public Sub readData(ByRef twainds As String, _
                        ByRef cadena As String, ByRef endorser As Integer, _
                         ByRef imprinter As Integer, ByRef Xoff As Long, _
                         ByRef Yoff As Long, ByRef Count As Long, _
                         ByRef Mode As Long, ByRef Incr As Long, _
                         ByRef Units As Long, _
                         Optional ByRef sincr As String = "")


        Dim iniFileName As String
        Dim strfolder As String
        Dim ret As Integer
        Dim cad1, cad2 As String
        Dim llave As RegistryKey

        strfolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fujitsu\Fjtwain"

        ' Each model substring picks one INI file in the user's roaming application data folder.
        ' readData always reads the copy ending in 0, such as FJTW0400.INI.
        If InStr(twainds, "fi-6130") > 0 Then
            iniFileName = strfolder & "\FJTW0400.INI"
        ElseIf InStr(twainds, "fi-6140") > 0 Then
            iniFileName = strfolder & "\FJTW0200.INI"
        ElseIf InStr(twainds, "fi-4120C2") > 0 Then
            iniFileName = strfolder & "\FJTW0000.INI"
        ElseIf InStr(twainds, "fi-6240") > 0 Then
            iniFileName = strfolder & "\FJTW0300.INI"
        ElseIf InStr(twainds, "fi-5530C2") > 0 Then
            iniFileName = strfolder & "\FJTW1800.INI"
        ElseIf InStr(twainds, "fi-5220C2") > 0 Then
            iniFileName = strfolder & "\FJTW2600.INI"
        ElseIf InStr(twainds, "fi-6770DJ") > 0 Then
            iniFileName = strfolder & "\FJTW1200.INI"
        End If

        ' When no model matches, iniFileName stays Nothing, File.Exists returns False, and
        ' FileNotExist is raised with Nothing as its argument.
        If Not File.Exists(iniFileName) Then
            RaiseEvent FileNotExist(iniFileName)
            Exit Sub
        End If

        cadena = INIAccess.INIRead(iniFileName, "Common", "DEndoString")
        sincr = INIAccess.INIRead(iniFileName, "Common", "EndorseSync")
        ' Val turns a missing or non-numeric value into 0, so imprinter is 0 unless the key holds
        ' a number.
        imprinter = Val(INIAccess.INIRead(iniFileName, "Common", "EnableEndorse"))

        If sincr = "" Then
            sincr = "0"
        End If

        ' Filter1 is checked before Filter2. If neither value contains Endorser, the endorser
        ' argument keeps whatever the caller passed in.
        llave = Registry.CurrentUser.OpenSubKey("Software\Fujitsu\FUJITSU TWAIN32\FilterInfo", True)
        ret = InStr(llave.GetValue("Filter1"), "Endorser")
        If ret > 0 Then
            cad1 = llave.GetValue("Filter1")
            ' The last character of the filter value is the on/off flag. A trailing 0 gives 0, and
            ' any other character gives 1.
            If cad1.Substring(Len(cad1) - 1, 1) = "0" Then
                endorser = 0
            Else
                endorser = 1
            End If

        Else
            ret = InStr(llave.GetValue("Filter2"), "Endorser")
            If ret > 0 Then
                cad2 = llave.GetValue("Filter2")
                If cad2.Substring(Len(cad2) - 1, 1) = "0" Then
                    endorser = 0
                Else
                    endorser = 1
                End If

            End If

        End If

        llave.Close()
        ' The first key is closed before this one is opened, so the same variable holds only one
        ' open key at a time.
        llave = Registry.CurrentUser.OpenSubKey("Software\Fujitsu\FTIP\Filter\Endorser\Setting", True)
        Xoff = llave.GetValue("XOffset")
        Yoff = llave.GetValue("YOffset")
        Count = llave.GetValue("InitCount")
        Mode = llave.GetValue("CntMode")
        Incr = llave.GetValue("CntStep")
        Units = llave.GetValue("Unit")

        llave.Close()


    End Sub

    ''' <summary>
    ''' Writes the settings that readData reads back, in three steps. It first sets the trailing
    ''' on/off character of the Endorser filter value, then updates every existing INI copy for the
    ''' model, and finally writes the endorser settings key.
    ''' </summary>
    Public Sub writeData(ByRef twainds As String, ByVal cadena As String, _
                         ByVal endorser As Integer, _
                         ByVal imprinter As Integer, ByVal Xoff As Long, _
                         ByVal Yoff As Long, ByVal Count As Long, _
                         ByVal Mode As Long, ByVal Incr As Long, _
                         ByVal Units As Long, Optional ByVal sinc As String = "")
        Dim strfolder As String
        Dim ret As Integer
        Dim cad1, cad2 As String

        ' The filter value keeps everything but its last character, which becomes 1 when endorser
        ' is 1 and 0 for any other value. For example, a value ending in 0 ends in 1 after a call
        ' with endorser 1.
        Dim llave = Registry.CurrentUser.OpenSubKey("Software\Fujitsu\FUJITSU TWAIN32\FilterInfo", True)
        ret = InStr(llave.GetValue("Filter1"), "Endorser")
        If ret > 0 Then
            cad1 = llave.GetValue("Filter1")
            If endorser = 1 Then
                cad1 = cad1.Substring(0, Len(cad1) - 1) & "1"
            Else
                cad1 = cad1.Substring(0, Len(cad1) - 1) & "0"
            End If
            llave.SetValue("Filter1", cad1)
        Else
            ret = InStr(llave.GetValue("Filter2"), "Endorser")
            If ret > 0 Then
                cad2 = llave.GetValue("Filter2")
                If endorser = 1 Then
                    cad2 = cad2.Substring(0, Len(cad2) - 1) & "1"
                Else
                    cad2 = cad2.Substring(0, Len(cad2) - 1) & "0"
                End If
                llave.SetValue("Filter2", cad2)
            End If

        End If


        strfolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Fujitsu\Fjtwain"

        ' Only a prefix is stored here. writefile appends the digits 0 to 3, so the prefix FJTW040
        ' covers FJTW0400.INI through FJTW0403.INI.
        If InStr(twainds, "fi-6130") > 0 Then
            filenametw = strfolder & "\FJTW040"
        ElseIf InStr(twainds, "fi-6140") > 0 Then
            filenametw = strfolder & "\FJTW020"
        ElseIf InStr(twainds, "fi-4120C2") > 0 Then
            filenametw = strfolder & "\FJTW000"
        ElseIf InStr(twainds, "fi-6240") > 0 Then
            filenametw = strfolder & "\FJTW030"
        ElseIf InStr(twainds, "fi-5530C2") > 0 Then
            filenametw = strfolder & "\FJTW180"
        ElseIf InStr(twainds, "fi-5220C2") > 0 Then
            filenametw = strfolder & "\FJTW260"
        ElseIf InStr(twainds, "fi-6770DJ") > 0 Then
            filenametw = strfolder & "\FJTW120"
        End If

        writefile(filenametw, cadena, endorser, imprinter, Xoff, Yoff, Count, Mode, Incr, Units, sinc)

        llave.Close()
        ' XOffset is stored as text and YOffset with a kind inferred from its type. The DWord
        ' values must fit in 32 bits, because SetValue cannot convert a larger Long to DWord.
        llave = Registry.CurrentUser.OpenSubKey("Software\Fujitsu\FTIP\Filter\Endorser\Setting", True)
        llave.SetValue("XOffset", CStr(Xoff), RegistryValueKind.String)
        llave.SetValue("YOffset", Yoff)
        llave.SetValue("InitCount", Count, RegistryValueKind.DWord)
        llave.SetValue("CntMode", Mode, RegistryValueKind.DWord)
        llave.SetValue("CntStep", Incr, RegistryValueKind.DWord)
        llave.SetValue("String", cadena, RegistryValueKind.String)
        llave.SetValue("Unit", Units, RegistryValueKind.DWord)
        llave.Close()


    End Sub

    ''' <summary>
    ''' Applies the same settings to up to four numbered INI copies and skips the missing ones. Val
    ''' turns the sync text into a number, so "1" gives 1 and an empty string gives 0.
    ''' </summary>
    Private Sub writefile(ByVal filenametw As String, ByVal cadena As String, _
                         ByVal endorser As Integer, _
                         ByVal imprinter As Integer, ByVal Xoff As Long, _
                         ByVal Yoff As Long, ByVal Count As Long, _
                         ByVal Mode As Long, ByVal Incr As Long, _
                         ByVal Units As Long, Optional ByVal sinc As String = "")

        Dim i As Integer

        For i = 0 To 3
            Dim fich As String = filenametw & i & ".INI"
            If File.Exists(fich) Then
                writeIniFile(fich, cadena, endorser, imprinter, Xoff, Yoff, _
                             Count, Mode, Incr, Units, CInt(Val(sinc)))
            End If

        Next


    End Sub

    ''' <summary>
    ''' Updates one INI file. The endorse string and sync flag are written in the section named by
    ''' Common/ImageScanner, but only when that section already has an EndorseString. The endorser
    ''' and imprinter flags, the offsets and the counters are always written in Common.
    ''' </summary>
    Private Sub writeIniFile(ByVal spath As String, _
                         ByVal cadena As String, _
                         ByVal endorser As Integer, _
                         ByVal imprinter As Integer, ByVal Xoff As Long, _
                         ByVal Yoff As Long, ByVal Count As Long, _
                         ByVal Mode As Long, ByVal Incr As Long, _
                         ByVal Units As Long, Optional ByVal sincr As Integer = 0)

        Dim Scanner As String
        Dim endorseString As String


        Scanner = INIAccess.INIRead(spath, "Common", "ImageScanner")

        If Len(Scanner) > 0 Then
            endorseString = INIAccess.INIRead(spath, Scanner, "EndorseString")
            If Len(endorseString) > 0 Then
                INIAccess.INIWrite(spath, Scanner, "EndorseString", cadena)
                ' The Integer is compared with the text "1" after conversion, so only a value of 1
                ' writes "1". Every other value writes "0".
                If sincr = "1" Then
                    INIAccess.INIWrite(spath, Scanner, "EndorseSync", "1")
                Else
                    INIAccess.INIWrite(spath, Scanner, "EndorseSync", "0")
                End If

            End If
        End If

        If endorser = 1 Then
            INIAccess.INIWrite(spath, "Common", "DigitalEndorser", "1")

        Else
            INIAccess.INIWrite(spath, "Common", "DigitalEndorser", "0")
        End If

        If imprinter = 1 Then
            INIAccess.INIWrite(spath, "Common", "EnableEndorse", "1")
        Else
            INIAccess.INIWrite(spath, "Common", "EnableEndorse", "0")
        End If

        INIAccess.INIWrite(spath, "Common", "DEndoX", Xoff)
        INIAccess.INIWrite(spath, "Common", "DEndoY", Yoff)
        INIAccess.INIWrite(spath, "Common", "DEndoCount", Count)
        INIAccess.INIWrite(spath, "Common", "InitialCount", Count)

        ' A nonzero InStr position counts as True. For this file the mode goes to DEndoStep and
        ' the step goes to DEndoMode, and the Counter keys, EndorseString and EndorseSync are not
        ' written in Common.
        If InStr(spath, "FJTW0000.INI") Then
            INIAccess.INIWrite(spath, "Common", "DEndoStep", Mode)
            INIAccess.INIWrite(spath, "Common", "DEndoMode", Incr)
        Else
            INIAccess.INIWrite(spath, "Common", "DEndoStep", Incr)
            INIAccess.INIWrite(spath, "Common", "DEndoMode", Mode)
            INIAccess.INIWrite(spath, "Common", "CounterStep", Incr)
            INIAccess.INIWrite(spath, "Common", "CounterMode", Mode)
            INIAccess.INIWrite(spath, "Common", "EndorseString", cadena)
            If sincr = "1" Then
                INIAccess.INIWrite(spath, "Common", "EndorseSync", "1")
            Else
                INIAccess.INIWrite(spath, "Common", "EndorseSync", "0")
            End If
        End If
        ' DEndoString is written for every file, and it is the key readData reads back as the
        ' endorser string.
        INIAccess.INIWrite(spath, "Common", "DEndoString", cadena)


    End Sub
    ''' <summary>
    ''' Returns the data source name captured by the last Scan or CheckScan, and it is empty before
    ''' either one runs.
    ''' </summary>
    Public ReadOnly Property twainds() As String
        Get
            twainds = mtwainds
        End Get
    End Property

    ''' <summary>
    ''' Scan copies this onto the control each time it runs, so a change takes effect on the next
    ''' scan.
    ''' </summary>
    Public Property PixelType() As Integer
        Get
            PixelType = mPixelType
        End Get
        Set(ByVal value As Integer)
            mPixelType = value
        End Set
    End Property

    ''' <summary>
    ''' Resolution starts at 2 from its field initializer and is applied on the next Scan.
    ''' </summary>
    Public Property Resolution() As Integer
        Get
            Resolution = mResolution
        End Get
        Set(ByVal value As Integer)
            mResolution = value
        End Set
    End Property

    ''' <summary>
    ''' An empty value makes Scan fall back to the Prueba file in the startup folder.
    ''' </summary>
    Public Property FileName() As String
        Get
            FileName = mFileName
        End Get
        Set(ByVal value As String)
            mFileName = value
        End Set
    End Property

End Class
