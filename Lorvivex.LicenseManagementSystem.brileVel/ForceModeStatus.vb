Imports Microsoft.Win32

''' <summary>
''' Reads and clears a Force flag stored as a string value under the agent's HKLM key.
''' </summary>
Public Class ForceModeStatus

    ''' <summary>
    ''' Checks the 64-bit view first and falls back to the 32-bit view only when the key is absent
    ''' there. A missing value defaults to "False".
    ''' </summary>
    Public Function CheckForceMode() As Boolean
        Try
            Dim subKeyStr As String = "Software\Lorvivex\Agente de Licencias Lorvivex"
            Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
            reg = reg.OpenSubKey(subKeyStr)
            If Not IsNothing(reg) Then
                Using reg
                    Dim result As Object = reg.GetValue("Force", "False")
                    ' CBool parses the stored text, so "True" gives True. Text it cannot convert
                    ' throws, and the Catch returns False.
                    Return CBool(result.ToString())
                End Using
            Else
                reg = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
                reg = reg.OpenSubKey(subKeyStr)
                If Not IsNothing(reg) Then
                    Using reg
                        Dim result As Object = reg.GetValue("Force", "False")
                        Return CBool(result.ToString())
                    End Using
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes the string "False" so that CheckForceMode reads it back as False. Only the first view
    ''' whose key opens for writing is changed. Errors, including lack of write access, are ignored.
    ''' </summary>
    Public Sub DisableForceMode()
        Try
            Dim subKeyStr As String = "Software\Lorvivex\Agente de Licencias Lorvivex"
            Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
            reg = reg.OpenSubKey(subKeyStr, True)
            If Not IsNothing(reg) Then
                reg.SetValue("Force", "False")
                reg.Close()
            Else
                reg = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
                reg = reg.OpenSubKey(subKeyStr, True)
                If Not IsNothing(reg) Then
                    reg.SetValue("Force", "False")
                    reg.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
