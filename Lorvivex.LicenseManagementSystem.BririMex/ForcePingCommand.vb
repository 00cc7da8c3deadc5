' Forces the agent service to contact its server in two ordered steps: it writes a Force value
' into the agent's HKLM key and only then restarts the service. It stops at the first step that
' fails. Both helpers report success with an empty string and failure with a printable message,
' and Execute returns False on either failure. If the write succeeds but the restart fails, the
' value stays written, and the printed hint about a later restart relies on that.
Imports System.Environment
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports Lorvivex.LicenseManagementSystem.ZaldaRen.Main

Public Class ForcePingCommand
    Inherits BaseCommand

    Public Sub New()
        Me.CommandName = "ForcePing"
        Me.MinOptions = 0
    End Sub

    Public Overrides Function Execute() As Boolean
        Console.WriteLine("Escribiendo valor especial de ping forzoso en el registro.")

        Dim message As String = ForceWriter.WriteForceValue
        If Not String.IsNullOrEmpty(message) Then
            Console.Write(message)
            Console.WriteLine("No se llevarán a cabo más acciones.")
            Return False
        End If

        Console.WriteLine("Valor especial de ping forzoso escrito en el registro con éxito.")
        Console.WriteLine("Reiniciando el servicio agente (obmezaPingServer).")

        message = ServiceRestarter.DoIt
        If Not String.IsNullOrEmpty(message) Then
            Console.WriteLine(message)
            Console.WriteLine("El servicio no pudo ser reiniciado, pero cuando lo sea, entrará en modo Ping Forzoso")
            Console.WriteLine("No se llevarán a cabo más acciones.")
            Return False
        End If

        Console.WriteLine("Servicio reiniciado correctamente.")
        Console.WriteLine("Ping forzoso ejecutado con éxito." & Environment.NewLine & _
                "La comunicación puede tardar unos minutos en producirse.")

        Return True
    End Function

    Private Property ForceWriter As New ForceValueRegistryWriter
    Private Property ServiceRestarter As New AgentServiceRestarter

End Class

Public Class AgentServiceRestarter

    Public Function DoIt() As String
        Dim asc As ServiceController = GetServiceController("ObmezaPingServer")

        If IsNothing(asc) Then
            Return "No se ha ha encontrado el Servicio Agente." & Environment.NewLine & _
                    "Verifique que está instalado y que dispone de los permisos adecuados."
        End If

        Try
            ' Any status other than Stopped, including pending states, leads to Stop.
            ' WaitForStatus has no timeout here, so this call blocks until the service reports
            ' Stopped.
            If Not asc.Status = ServiceControllerStatus.Stopped Then
                asc.Stop()
                asc.WaitForStatus(ServiceControllerStatus.Stopped)
            End If

            ' Start is not awaited, so success here means the start request was issued, not that
            ' the service is already running.
            asc.Start()
            asc.Dispose()

        Catch ex As Exception
            ' Failures from Stop, WaitForStatus or Start become a message carrying the exception
            ' text, and the controller is released on this path as well.
            If Not IsNothing(asc) Then asc.Dispose()
            Return "Ocurrió un problema al reiniciar el servicio." & Environment.NewLine & _
                    "Verfique que dispone de los permisos adecuados." & Environment.NewLine & _
                    "Descripción:" & Environment.NewLine & ex.Message
        End Try

        Return String.Empty
    End Function

    Private Function GetServiceController(ByVal serviceName As String) As ServiceController
        Dim sc As ServiceController = Nothing
        Try
            sc = New ServiceController(serviceName)
            ' Reading Status is what checks that the service exists, and an
            ' InvalidOperationException there is returned to the caller as Nothing.
            Dim st As ServiceControllerStatus = sc.Status

        Catch ex As InvalidOperationException
            Return Nothing
        End Try

        Return sc

    End Function

End Class


Public Class ForceValueRegistryWriter

    Public Function WriteForceValue() As String
        Dim sErrorMessage As String = String.Empty

        Try
            ' Registry.LocalMachine uses the registry view that matches the process bitness,
            ' without the 64/32-bit fallback the version readers use. The key is opened writable.
            Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Lorvivex\Agente de Licencias Lorvivex", True)

                If IsNothing(regKey) Then
                    sErrorMessage = "No se ha podido abrir el registro para escribir en él." & Environment.NewLine
                    sErrorMessage &= "Asegurese de que el agente está instalado, que soporta esta característica y que Ud. Cuenta con los premisos apropiados."
                    Return sErrorMessage
                End If

                ' SetValue with a String stores the text True as a string value, not as a number.
                regKey.SetValue("Force", "True")
            End Using

        Catch ex As Exception
            Return "No se pudo guardar en el registro el valor adecuado para forzar el ping." & Environment.NewLine & _
                    "Compruebe que dispone de los permisos adecuados y que el producto está instalado" & Environment.NewLine

        End Try

        Return String.Empty

    End Function

End Class
