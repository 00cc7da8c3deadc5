' Reads the agent's ReleaseDate from HKLM, trying the 64-bit registry view before the 32-bit one.
' An empty string means the key is absent in both views or an error occurred, while a missing
' value yields fallback text instead.
Imports Microsoft.Win32
Imports System.Environment

Public Class CurrentVersionReader
    Public Function ReadReleaseDate() As String

        Try
            Dim path As String = "Software\Lorvivex\Agente de Licencias Lorvivex"
            Dim regKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
            ' The key is opened read-only. A Nothing result means the key is not in this view, so
            ' the 32-bit view is tried next.
            regKey = regKey.OpenSubKey(path, False)

            If Not IsNothing(regKey) Then
                Using regKey
                    Dim value As Object = regKey.GetValue("ReleaseDate", "No se pudo leer el valor")
                    Return value.ToString
                End Using
            End If

            '-----------------------------------------------------------------------------------------
            regKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
            regKey = regKey.OpenSubKey(path, False)

            If Not IsNothing(regKey) Then
                Using regKey
                    Dim value As Object = regKey.GetValue("ReleaseDate", "No se pudo leer el valor")
                    Return value.ToString
                End Using
            End If

            Return String.Empty

        Catch ex As Exception
            Return String.Empty
        End Try

    End Function
End Class
