Imports System.Runtime.InteropServices

''' <summary>
''' Shows topics of the compiled HTML help file kept in the Ayuda folder under the application
''' folder.
''' </summary>
Module BasApiChmNET

    'Enumeración de valores de HH_COMMMAND
    Private Enum HH_COMMAND
        ''' <summary>
        ''' HH_DISPLAY_TOPIC and HH_HELP_FINDER both hold 0. The enum allows the shared value.
        ''' </summary>
        HH_DISPLAY_TOPIC = &H0
        HH_HELP_FINDER = &H0
        HH_DISPLAY_TOC = &H1
        HH_DISPLAY_INDEX = &H2
        HH_DISPLAY_SEARCH = &H3
        HH_SET_WIN_TYPE = &H4
        HH_GET_WIN_TYPE = &H5
        HH_GET_WIN_HANDLE = &H6
        HH_GET_INFO_TYPES = &H7
        HH_SET_INFO_TYPES = &H8
        HH_SYNC = &H9
        HH_ADD_NAV_UI = &HA
        HH_ADD_BUTTON = &HB
        HH_GETBROWSER_APP = &HC
        HH_KEYWORD_LOOKUP = &HD
        HH_DISPLAY_TEXT_POPUP = &HE
        HH_help_context = &HF
        HH_TP_HELP_CONTEXTMENU = &H10
        HH_TP_HELP_WM_HELP = &H11
        HH_CLOSE_ALL = &H12
        HH_ALINK_LOOKUP = &H13
    End Enum

    'Enumeración de valores de apartados de la ayuda html
    Public Enum enuHelpContents
        ''' <summary>
        ''' These numbers are passed as context ids, so each must match a topic id mapped in the
        ''' help file. Their order does not matter.
        ''' </summary>
        YourProductName = 10
        AyudaGeneralDigiGen = 30
        bienvenidosadigigennotrnet = 150
        YourProduct = 80
        configuraciondedigigen = 170
        paneldecontroldigigen = 90
        digitalizaciondedocumentos = 100
        utilizacionexterna = 110
        solicituddenombres = 120
        configuraciondenombres = 280
        procesarcarpeta = 310
        seleccionararchivo = 130
        controlporhotkeysteclasrapidas = 140
        configuracionocr = 270
        visordedocumentosviersionpro = 180
        listadeexpedientes = 190
        busquedadedocumentos = 200
        adquisiciondigigenpro = 210
        diferenciasentreversionproylite = 220
        caracteristicasdedigigen = 230
        imprinterendorser = 103
        glosariodeterminos = 240
        enviocorreo = 320
        impocarpetas = 340
        requisitosminimos = 250
        agradecimientos = 260
        Introduction = 20
        conoutlook = 40
        basededatospropia = 50
        ProcesarLotes = 330
    End Enum

    Private Const MAX_CAMPOS As Short = 2

    ''' <summary>
    ''' With HH_help_context, dwData is read as the numeric context id of the topic.
    ''' </summary>
    Private Declare Ansi Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As HH_COMMAND, _
        ByVal dwData As Integer) As Integer


    ''' <summary>
    ''' Returns True only when HtmlHelp returns a window. A missing file, a zero result or a trapped
    ''' error all return False.
    ''' </summary>
    Public Function AyudaHtml(ByVal hWnd As Integer, ByVal contenido As enuHelpContents) As Boolean
        'Función para acceder a los distintos apartados de la ayuda html

        Dim sts As Integer
        Dim sRutaHtmlHelp As String = ""
        Dim bRet As Boolean = False

        On Error GoTo MnjError

        'Obtener la carpeta raiz de instalación de la aplicación:
        sRutaHtmlHelp = My.Application.Info.DirectoryPath

        'Si la ruta no termina con "\", añadírsela
        If Microsoft.VisualBasic.Right(sRutaHtmlHelp, 1) <> "\" Then
            sRutaHtmlHelp = sRutaHtmlHelp & "\"
        End If

        'Añadir la carpeta que contiene la ayuda HTML
        sRutaHtmlHelp = sRutaHtmlHelp & "Ayuda\"

        'Añadir el nombre del fichero de ayuda Html
        sRutaHtmlHelp = sRutaHtmlHelp & "DigiGenLorvivex_es.chm"

        'Verificar que existe el fichero:
        If System.IO.File.Exists(sRutaHtmlHelp) = False Then

            MsgBox("No se ha encontrado el documento de ayuda " & sRutaHtmlHelp, MsgBoxStyle.Information, "Documento de Ayuda no encontrado.")

            ' When the file is missing, HtmlHelp is never called.
            Return bRet

        End If

        'Presentar el tópico de ayuda solicitado
        sts = HtmlHelp(hWnd, sRutaHtmlHelp, HH_COMMAND.HH_help_context, contenido)

        ' A zero result means no help window was opened. The file is then opened with the program
        ' that shows it, at its default page rather than the topic, and False is still returned.
        If sts = 0 Then
            Process.Start(New ProcessStartInfo(sRutaHtmlHelp) With {.WindowStyle = ProcessWindowStyle.Maximized})
        Else
            bRet = True

        End If

SalProc:

        On Error GoTo 0

        Return bRet

MnjError:

        MsgBox("Error " & Err.Number & " (" & Err.Description & ") en procedimiento AyudaHtml de Módulo APIchm", MsgBoxStyle.OkOnly)
        Resume SalProc
        Resume

    End Function

End Module
