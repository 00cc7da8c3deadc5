' Prints the installed agent's IdVersion, Version and ReleaseDate from its HKLM key.
' ReadVersionData opens the key read-only, first in the 64-bit registry view and then in the
' 32-bit one, and hands the first key found to ExtractData. It returns fixed messages when neither
' view has the key or an exception is raised, so the command always prints something and returns
' True.
Imports Microsoft.Win32

Public Class ShowAgentVersionCommand
    Inherits BaseCommand

    Public Sub New()
        Me.CommandName = "ShowAgentVersion"
        Me.MinOptions = 0
        Me.reader = New AgentVersionReader
    End Sub

    Public Overrides Function Execute() As Boolean
        Console.WriteLine(reader.ReadVersionData)
        Return True
    End Function

    Private Property reader As AgentVersionReader

End Class

Public Class AgentVersionReader
    Private Const Path32 As String = "Software\Lorvivex\Agente de Licencias Lorvivex"

    Public Function ReadVersionData() As String

        Try
            Dim regKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
            regKey = regKey.OpenSubKey(Path32)

            If Not IsNothing(regKey) Then
                Using regKey
                    Return ExtractData(regKey)
                End Using
            End If

            '-----------------------------------------------------------------------------------------
            regKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
            regKey = regKey.OpenSubKey(Path32)

            If Not IsNothing(regKey) Then
                Using regKey
                    Return ExtractData(regKey)
                End Using
            End If

            Return "No existen datos sobre el producto en el registro"

        Catch ex As Exception

            Return "No se pudieron leer los datos de la versión del producto" & Environment.NewLine & _
                          "Compruebe que dispone de los permisos adecuados y que el producto está instalado" & Environment.NewLine
        End Try
    End Function

    ''' <summary>
    ''' The key must be open and readable, and the caller keeps ownership of it and disposes it.
    ''' </summary>
    Public Function ExtractData(ByVal regKey As RegistryKey) As String
        ' A missing value is replaced by the fallback text, so the result always has three
        ' labelled lines even when the key holds none of the values.
        Dim strIdVersion = regKey.GetValue("IdVersion", "No se pudo leer el valor")
        Dim strVersion = regKey.GetValue("Version", "No se pudo leer el valor")
        Dim strFechaLanzamiento = regKey.GetValue("ReleaseDate", "No se pudo leer el valor")


        Return "IdVersion:" & strIdVersion.ToString & Environment.NewLine & _
               "Versión:" & strVersion.ToString & Environment.NewLine & _
               "Fecha de lanzamiento:" & strFechaLanzamiento.ToString

    End Function
End Class
