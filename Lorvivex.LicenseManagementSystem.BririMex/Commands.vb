''' <summary>
''' Maps a typed command name to a command object and checks it before it runs. GetCommand
''' uppercases the name and returns a fresh instance of the matching BaseCommand subclass. Validate
''' on that instance checks, in order: the name, that the name is in AvailableCommands, the option
''' count, that each option name is accepted, and then each option's own parameter count. It returns
''' the first problem as text, or an empty string when all pass. Execute is defined by each
''' subclass.
''' </summary>
Public MustInherit Class BaseCommand


    ''' <summary>
    ''' Set by each subclass constructor, in any case, because Validate uppercases it before the
    ''' lookup.
    ''' </summary>
    Public Property CommandName As String

    Public Property Options As New List(Of CommandOption)
    ''' <summary>
    ''' Entries must be uppercase, since option names are uppercased before being compared; an empty
    ''' list rejects every supplied option.
    ''' </summary>
    Public Property AvailableOptions As New List(Of String)
    ''' <summary>
    ''' With the default 0, a command with no options passes the count check.
    ''' </summary>
    Public Property MinOptions As Integer = 0
    Public MustOverride Function Execute() As Boolean
    ''' <summary>
    ''' Callers treat an empty result as valid; any other text is a message for the user, and
    ''' checking stops at the first failure.
    ''' </summary>
    Public Overridable Function Validate() As String
        Dim Response As String = String.Empty

        If String.IsNullOrEmpty(Me.CommandName) Then
            Response = "Es necesario un nombre para el comando"
            Return Response
        End If

        ' For example, "MakeUpdate" becomes "MAKEUPDATE" and is found in the list.
        If Not CommandFactory.AvailableCommands.Contains(Me.CommandName.ToUpper) Then
            Response = "El comando " & CommandName & " no se admite, al menos en esta versión del programa"

            Return Response
        End If

        ' For example, MinOptions 1 with no options supplied fails here, before any option name is
        ' looked at.
        If Options.Count < MinOptions Then
            Response = "No ha indicado todas las opciones necesarias para la ejecución del comando: " & CommandName
            Return Response
        End If

        'Validamos que las opciones sean admitidas para el comando
        For Each [Option] In Me.Options
            If Me.AvailableOptions.Contains([Option].OptionName.ToUpper) = False Then
                Response = "La opcion " & [Option].OptionName & " para el comando " & Me.CommandName & " no se admite o se desconoce."
                Return Response
            End If
        Next
        'Validamos cada opcion por separado
        For Each [Option] In Me.Options
            Dim optionError As String
            ' Runs only after every option name has been accepted, so the parameter count is
            ' checked only for known options.
            optionError = [Option].Validate
            If optionError <> String.Empty Then
                Response = "La opción " & [Option].OptionName & " No es correcta, se ha encontrado el siguiente problema" & Environment.NewLine
                Response += vbTab & " -" & optionError
                Return Response
            End If

        Next

        Return Response
    End Function

End Class


Public Module CommandFactory
    ''' <summary>
    ''' Must list the same uppercase names as the Select Case in GetCommand. Otherwise a name could
    ''' pass Validate but get Nothing back from GetCommand, or the reverse.
    ''' </summary>
    Public Property AvailableCommands As New List(Of String) From {"HELP", "H",
                                                                   "DELLICFILE", "DELETELICENSEFILE", "DLF",
                                                                   "DELCLIFILE", "DCF", "DELETECLIENTFILE",
                                                                   "DELDISFILE", "DDF", "DELETEDISTRIBFILE",
                                                                   "CHECKUPDATE", "CU",
                                                                   "MAKEUPDATE", "MU",
                                                                   "SHOWAGENTVERSION", "VER",
                                                                   "FORCEPING", "F",
                                                                   "CHECKAGENTSERVICE", "CAS",
                                                                   "CHECKIDPC", "ID"}

    ''' <summary>
    ''' CommandName must not be Nothing, because ToUpper is called on it. Unknown names return
    ''' Nothing, so callers must check for Nothing before calling Validate or Execute.
    ''' </summary>
    Public Function GetCommand(ByVal CommandName As String) As BaseCommand

        Select Case CommandName.ToUpper
            Case "HELP", "H"
                Return New HelpCommand

            Case "DELLICFILE", "DLF", "DELETELICENSEFILE"
                Return New DelLicenseFileCommand

            Case "DELCLIFILE", "DCF", "DELETECLIENTFILE"
                Return New DelClientFileCommand

            Case "DELDISFILE", "DDF", "DELETEDISTRIBFILE"
                Return New DelDistribFileCommand
            Case "CHECKUPDATE", "CU"
                Return New CheckUpdateCommand
            Case "MAKEUPDATE", "MU"
                Return New MakeUpdateCommand
            Case "SHOWAGENTVERSION", "VER"
                Return New ShowAgentVersionCommand
            Case "FORCEPING", "F"
                Return New ForcePingCommand
            Case "CHECKAGENTSERVICE", "CAS"
                Return New CheckAgentServiceCommand
            Case "CHECKIDPC", "ID"
                Return New ReadIDUniqueCommand
            Case Else
                Return Nothing
        End Select

    End Function

End Module


Public Class CommandOption
    Public Property OptionName As String

    Public Property OptionParams As New List(Of String)
    ''' <summary>
    ''' Minimum number of parameters the option needs; the default 0 accepts an option with no
    ''' parameters.
    ''' </summary>
    Public Property RequiredParams As Integer = 0

    ''' <summary>
    ''' Same contract as BaseCommand.Validate: an empty string means valid, otherwise the first
    ''' problem found.
    ''' </summary>
    Public Function Validate() As String
        Dim Response As String = String.Empty
        If String.IsNullOrEmpty(Me.OptionName) Then
            Response = "El nombre de la opción no puede ser nulo ni vacío"
            Return Response
        End If

        If Me.OptionParams.Count < Me.RequiredParams Then
            ' For example, RequiredParams 2 with one parameter gives "Se requieren 2 Parametros y
            ' se han suministrado 1".
            Response = "Se requieren " & Me.RequiredParams & " Parametros y se han suministrado " & Me.OptionParams.Count
            Return Response
        End If

        'La validación próxima dependerá de cada opción
        Return Response
    End Function
End Class
