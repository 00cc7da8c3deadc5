' Prints the command-line help screen. Without options it clears the console, draws a boxed title,
' prints the command list and adds a red warning footer; with any option it prints only the
' command list at the current cursor position. DrawHeader leaves the cursor where DrawText expects
' to start, so the two must run in that order.
Option Strict On
Option Explicit On


Imports System.Console
Imports System.Drawing
Imports System.Text

Friend Class HelpCommand
    Inherits BaseCommand


    Public Sub New()
        Me.CommandName = "Help"
        Me.MinOptions = 0

        Me.AvailableOptions.Add("CLEAN")
    End Sub

    Public Overrides Function Execute() As Boolean
        ' Only the presence of an option is checked, not its name, so any parsed option selects
        ' the clean output.
        Dim clean As CommandOption = Me.Options.FirstOrDefault
        Dim isClean = Not IsNothing(clean)

        If Not isClean Then
            Console.Clear()
            DrawHeader()
        End If

        DrawText()

        If Not isClean Then
            DrawFooter()
        End If

        Return True
    End Function

    Private Sub DrawHeader()
        ' Width 50 and height 2 at (3,3) draw five lines on rows 3 to 7, with the left border at
        ' column 4, and leave the cursor at row 8, column 0.
        Dim rectangle As New ConsoleRectangle(50, 2, New Point(3, 3), ConsoleColor.Blue)
        rectangle.Draw()

        ' Moving to column 7 and up three rows lands on row 5, the middle body row, so the title
        ' is written inside the frame.
        SetCursorPosition(indent + 3, CursorTop - 3)
        Write("Lorvivex Commander 1.0  ©2012 - Ayuda")

        ' Row 9, column 4 leaves one blank line below the box and already indents DrawText's first
        ' line, which is why that line has no indentText.
        SetCursorPosition(indent, CursorTop + 4)
    End Sub

    Private Sub DrawText()
        Dim s As New StringBuilder()

        s.Append("Herramienta para ejecutar comandos de administración" & Environment.NewLine)
        s.Append(indentText & "Sintaxis: ObmezaCommander /Comando -opcion parám_1 parám_2...parám_N" & Environment.NewLine & _
                                                                    Environment.NewLine)

        s.Append(indentText & "Comandos Disponibles:" & Environment.NewLine & Environment.NewLine)

        s.Append(indentText & indentText & "/Help [/H]" & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "Muestra esta ayuda" & Environment.NewLine)
        s.Append(indentText & indentText & "/DelLicFile [/DLF]" & ControlChars.Tab & ControlChars.Tab & "Borrar archivo de licencia" & Environment.NewLine)
        s.Append(indentText & indentText & "/DelCliFile [/DCF]" & ControlChars.Tab & ControlChars.Tab & "Dejar de recordar user/pass del cliente" & Environment.NewLine)
        s.Append(indentText & indentText & "/DelDisFile [/DDF]" & ControlChars.Tab & ControlChars.Tab & "Dejar de recordar user/pass del distribuidor" & Environment.NewLine)

        s.Append(indentText & indentText & "/CheckUpdate [/CU]" & ControlChars.Tab & ControlChars.Tab & "Informa de si existe alguna actualización nueva para zaldaRen" & Environment.NewLine)
        s.Append(indentText & indentText & "/MakeUpdate [/MU]" & ControlChars.Tab & ControlChars.Tab & "Inicia la actualización de zaldaRen" & Environment.NewLine)

        s.Append(indentText & indentText & "/ShowAgentVersion [/VER]" & ControlChars.Tab & ControlChars.Tab & "Muestra los datos de la versión del agente instalado" & Environment.NewLine)

        s.Append(indentText & indentText & "/ForcePing [/F]" & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "Reinicia el servicio Agente y lo fuerza a contactar con el servidor" & Environment.NewLine)

        s.Append(indentText & indentText & "/CheckAgentService [/CAS]" & ControlChars.Tab & ControlChars.Tab & "Informa de si el servicio agente se encuentra instalado en el equipo" & Environment.NewLine)

        s.Append(indentText & indentText & "/CheckIdPC [/ID]" & ControlChars.Tab & ControlChars.Tab & "Obtiene la ID unica del equipo" & Environment.NewLine)

        Write(s.ToString())
    End Sub

    Private Sub DrawFooter()
        ForegroundColor = ConsoleColor.Red
        Dim s As New StringBuilder()

        s.Append(Environment.NewLine & indentText & "Utilice esta herramienta con precaución" & Environment.NewLine)

        Write(s.ToString)
        ResetColor()
    End Sub

    ''' <summary>
    ''' indent is the column width of indentText, so the two must stay in step for the header
    ''' position to match the text indentation.
    ''' </summary>
    Private indent As Int32 = 4
    Private indentText As String = "    "

End Class
