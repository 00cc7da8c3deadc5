' Installer class picked up by install tooling through RunInstaller(True). After the service
' installer finishes, it looks for the ObmezaPingServer key under HKLM services, trying the 64-bit
' registry view first. If that fails, it tries the 32-bit view. It then sets bit &H100 in the
' key's Type value.
Imports System.Security.Permissions
Imports Microsoft.Win32

<System.ComponentModel.RunInstaller(True)> Public Class ProjectInstaller

#Region "Constructores"
    Public Sub New()
        MyBase.New()

        'Llamada necesaria para el Diseñador de componentes.
        InitializeComponent()

    End Sub
#End Region


#Region "Eventos"

    Private Sub ServiceProcessInstaller1_AfterInstall(sender As System.Object, e As System.Configuration.Install.InstallEventArgs) Handles ServiceProcessInstaller1.AfterInstall

    End Sub

    Private Sub ServiceInstaller1_AfterInstall(sender As System.Object, e As System.Configuration.Install.InstallEventArgs) Handles ServiceInstaller1.AfterInstall
        Dim ckey As Microsoft.Win32.RegistryKey
        ckey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
        ckey = ckey.OpenSubKey("SYSTEM\CurrentControlSet\Services\ObmezaPingServer", True)

        If Not IsNothing(ckey) Then
            SetValue(ckey)
            ckey.Close()
        Else
            ' The 32-bit view is tried only when the key isn't found in the 64-bit view, so at
            ' most one key is changed.
            ckey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
            ckey = ckey.OpenSubKey("SYSTEM\CurrentControlSet\Services\ObmezaPingServer", True)
            If Not IsNothing(ckey) Then
                SetValue(ckey)
                ckey.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' ckey is typed Object, so GetValue and SetValue are bound at run time. Nothing is written
    ''' when the Type value is missing. The OR keeps the existing bits: a Type of &amp;H10 becomes
    ''' &amp;H110, and a value that already has the bit is written back unchanged.
    ''' </summary>
    Private Sub SetValue(ckey As Object)
        If Not IsNothing(ckey) Then
            If Not IsNothing(ckey.GetValue("Type")) Then
                ckey.SetValue("Type", CInt(ckey.GetValue("Type")) Or &H100)
            End If
        End If
    End Sub
#End Region
End Class
