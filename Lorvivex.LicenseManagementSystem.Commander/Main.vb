' Turns the process command line into command objects and runs them. Parser strips the program
' path and quotes, splits the rest on "/" into commands, and splits each command on "-" into
' options whose space-separated words become parameters. Main validates every parsed command
' first, then runs them in order only if none reports an error; an empty command line runs Help
' instead.
Imports Lorvivex.LicenseManagementSystem.BririMex

Public Class Parser
    Private Property CommandLine As String
    Private Property arguments As List(Of String)

    Public Sub New(ByVal RawCommandLine As String, ByVal myarguments As String())
        CommandLine = RawCommandLine
        arguments = myarguments.ToList()
    End Sub

    Public Function ParseCommandLine() As List(Of BaseCommand)
        Dim parsedCommands As List(Of BaseCommand) = New List(Of BaseCommand)

        ' Removes every occurrence of the program path, which Environment.GetCommandLineArgs puts
        ' at index 0, and all double quotes; for example, app.exe /Activate -key ABC becomes
        ' "/Activate -key ABC".
        Me.CommandLine = Me.CommandLine.Replace(arguments(0), String.Empty).Replace(Chr(34), String.Empty).Trim()

        ' Text before the first "/" becomes an empty piece, which the loop skips.
        Dim rawCommands As String() = Me.CommandLine.Split(New Char() {"/"c})

        For Each rawCommand In rawCommands

            If rawCommand.Trim() = String.Empty Then Continue For

            Dim parsedCommand As BaseCommand = ParseSingleCommand(rawCommand)
            parsedCommands.Add(parsedCommand)

        Next

        Return parsedCommands
    End Function

    Private Function ParseSingleCommand(ByVal flatCommand As String) As BaseCommand
        Dim parts As String() = flatCommand.Split(New Char() {" "c})
        ' Removes the leading command name so that splitting on "-" yields only its options.
        flatCommand = flatCommand.Substring(parts(0).Length)
        ' An unknown name gets a command that carries it, so that its validation reports it.
        Dim myCommand As BaseCommand = If(CommandFactory.GetCommand(parts(0)), CommandFactory.GetCommand("Help"))
        myCommand.CommandName = parts(0)
        ' Continuing the example, " -key ABC" splits into " " and "key ABC", and the blank piece
        ' is skipped.
        Dim rawOptions As String() = flatCommand.Split(New Char() {"-"c})

        For Each rawOption As String In rawOptions
            If String.IsNullOrEmpty(rawOption.Trim()) Then Continue For
            Dim myOption As CommandOption = ParseSingleOption(rawOption)
            myCommand.Options.Add(myOption)
        Next

        Return myCommand
    End Function

    Private Function ParseSingleOption(ByVal flatOption As String) As CommandOption
        Dim current As CommandOption = New CommandOption

        ' "key ABC" gives the name "key" and the parameter "ABC"; a trailing space would add an
        ' empty parameter.
        Dim parts As String() = flatOption.Split(New Char() {" "c})
        current.OptionName = parts(0).Replace("-", String.Empty)
        For i As Int64 = 1 To parts.LongLength - 1
            current.OptionParams.Add(parts(CInt(i)))
        Next

        Return current
    End Function
End Class
Module Main

    Private Property parser As Parser

    Sub Main()
        parser = New Parser(Environment.CommandLine, Environment.GetCommandLineArgs())
        ' Se parsea el comando buscando los parámetros
        Dim results As List(Of BaseCommand) = parser.ParseCommandLine()

        ' Se validan los comandos
        Dim errores As New List(Of String)
        For Each parsedCommand As BaseCommand In results
            Dim err As String = parsedCommand.Validate()
            ' Any non-empty result from Validate counts as an error message.
            If err <> String.Empty Then
                errores.Add(err)
            End If
        Next

        ' si hay errores
        If errores.Count > 0 Then
            Console.WriteLine("Se encontraron los siguientes errores" + Environment.NewLine)
            For Each err As String In errores
                Console.WriteLine(err)
            Next

        Else
            ' Reached only when no command failed validation, so a single error stops every
            ' command from executing.
            For Each parsedCommand As BaseCommand In results
                parsedCommand.Execute()
            Next

            If results.Count = 0 Then
                Dim helpCommand As BaseCommand = CommandFactory.GetCommand("Help")
                helpCommand.Execute()
            End If
        End If

    End Sub

End Module
