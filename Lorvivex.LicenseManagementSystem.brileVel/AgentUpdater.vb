Imports System.IO
Imports System.ServiceProcess
Imports Lorvivex.LicenseManagementSystem.BririMex
Imports System.ComponentModel.Design

Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Asks WSNewVersionChecker whether a newer version exists. If one does, it starts the commander
''' executable in the active console user's session with the /MU argument.
''' </summary>
Public Class AgentUpdater

    Private checker As New Lorvivex.LicenseManagementSystem.BririMex.WSNewVersionChecker

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns True whether or not an update was found or launched; outcomes show only in the log
    ''' file.
    ''' </summary>
    Public Function TryUpdate() As Boolean
        If WeHaveToUpdate() Then
            LaunchUpdate()
        End If
        Return True 'mandamos a la mierda el codigo de error para la prueba
    End Function

    Private Function WeHaveToUpdate() As Boolean
        Return checker.CheckNewVersion
    End Function

    ''' <summary>
    ''' Each stage writes to a fixed log file, so the launch can be traced from the service side.
    ''' </summary>
    Private Sub LaunchUpdate()
        LogToFile("C:\temp\logwindowsservice.txt", "Entrando en LaunchUpdate")
        Dim PathCommander As String = GetPathOfntnCommander()
        If String.IsNullOrEmpty(PathCommander) Then
            LogToFile("C:\temp\logwindowsservice.txt", "Problema al actualizar: No se puede localizar el commander")
            Exit Sub
        End If

        Dim bResult As Boolean
        Dim hToken As IntPtr = IntPtr.Zero


        ' Fetches the token of the user at the physical console. If that call fails, hToken stays
        ' IntPtr.Zero, which the cleanup below checks before closing.
        WindowsApi.WTSQueryUserToken(WindowsApi.WTSGetActiveConsoleSessionId(), hToken)


        Dim procInfo As WindowsApi.PROCESS_INFORMATION = New WindowsApi.PROCESS_INFORMATION()
        Dim startInfo As WindowsApi.STARTUPINFOW = New WindowsApi.STARTUPINFOW()
        ' CreateProcess requires cb to hold the size of the structure.
        startInfo.cb = CType(Marshal.SizeOf(startInfo), UInteger)

        ' The command line repeats the executable path as its first token, followed by /MU. On
        ' success the process and thread handles are closed at once, since nothing here waits on
        ' the child.
        bResult = WindowsApi.CreateProcessAsUser(hToken, PathCommander, New StringBuilder(PathCommander & " /MU"), IntPtr.Zero, IntPtr.Zero, False, &H8000000, _
                                            IntPtr.Zero, Nothing, startInfo, procInfo)
        If (Not bResult) Then
            LogToFile("C:\temp\logwindowsservice.txt", "Problema al crear el proceso" & PathCommander & " /MU")
        Else
            WindowsApi.CloseHandle(procInfo.hProcess)
            WindowsApi.CloseHandle(procInfo.hThread)
        End If

        If hToken <> IntPtr.Zero Then
            WindowsApi.CloseHandle(hToken)
        End If
        LogToFile("C:\temp\logwindowsservice.txt", "Acabado en LaunchUpdate")
    End Sub

    ''' <summary>
    ''' Tries HKLM in the 64-bit registry view first, then the 32-bit view, and appends the
    ''' executable name to the PathCommander value. Only an exception gives an empty string. A
    ''' missing key returns a message text, and a missing value returns its default text plus the
    ''' executable name.
    ''' </summary>
    Private Function GetPathOfntnCommander() As String
        Try
            Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
            reg = reg.OpenSubKey("Software\Lorvivex\Agente de Licencias Lorvivex")
            If Not IsNothing(reg) Then
                Using reg
                    Return reg.GetValue("PathCommander", "No se pudo leer el valor") & "ObmezaCommander.exe"
                End Using
            Else
                reg = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
                reg = reg.OpenSubKey("Software\Lorvivex\Agente de Licencias Lorvivex")
                If Not IsNothing(reg) Then
                    Using reg
                        Return reg.GetValue("PathCommander", "No se pudo leer el valor") & "ObmezaCommander.exe"
                    End Using
                Else
                    Return "No existen datos sobre el producto en el registro"
                End If
            End If
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Appends one timestamped line per call and swallows every error, so logging never stops the
    ''' update path.
    ''' </summary>
    Public Sub LogToFile(ByVal path As String, ByVal message As String)
        Try
            Dim sw As New StreamWriter(path, True)
            sw.Write(DateTime.Now.ToString() + "-" + message + Environment.NewLine)
            sw.Close()
        Catch
        End Try

    End Sub

End Class
