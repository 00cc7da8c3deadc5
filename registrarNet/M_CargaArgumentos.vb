''' <summary>
''' Groups command-line tokens into S_ArgValores pairs: a token starting with "-" or "\" opens a new
''' entry named by the rest of the token, and the plain tokens after it are joined with spaces into
''' its Valor.
''' </summary>
Public Module M_CargaArgumentos

    Public Function SacarArgumentos(ByVal Args As String()) As S_ArgValores()

        Dim Parametros() As S_ArgValores
        Dim NumParam As Integer = -1

        ' Example: {"in.txt", "-o", "a", "b", "-v"} gives (Nothing, "in.txt"), ("o", "a b"), ("v",
        ' Nothing). An empty Args returns Nothing.
        For i As Integer = 0 To Args.Length - 1

            If Args(i).StartsWith("-") OrElse Args(i).StartsWith("\") Then

                NumParam += 1

                ReDim Preserve Parametros(NumParam)
                Parametros(NumParam) = Nothing

                Parametros(NumParam).Argumento = Args(i).Substring(1)

            Else

                If NumParam > -1 Then

                    Parametros(NumParam).Valor &= " " & Args(i)
                    Parametros(NumParam).Valor = Parametros(NumParam).Valor.Trim

                ElseIf i = 0 Then

                    ' Only a leading plain token gets a nameless entry, since any later one
                    ' follows an existing entry.
                    NumParam += 1

                    ReDim Preserve Parametros(NumParam)
                    Parametros(NumParam) = Nothing

                    Parametros(NumParam).Valor &= " " & Args(i)
                    Parametros(NumParam).Valor = Parametros(NumParam).Valor.Trim

                End If

            End If

        Next

        SacarArgumentos = Parametros

    End Function

    Public Structure S_ArgValores

        Public Argumento As String
        Public Valor As String

    End Structure

End Module
