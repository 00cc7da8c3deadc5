' Installs or removes assemblies in the GAC and registers or unregisters them for COM, as chosen
' by command-line switches. Main first sorts the arguments into a set of action flags and a list
' of file paths. It then runs each chosen action over every path that exists, always in the order
' GAC install, GAC remove, RegAsm register, RegAsm unregister, whatever order the switches were
' given in. Each file is handled on its own, so one failure is printed and the loop moves on.
Imports System.EnterpriseServices
Imports System.EnterpriseServices.Internal

Module Principal

#Region "Declaración de funciones y procedimientos"

    ''' <summary>
    ''' The values are distinct powers of two, so several actions can be held in one EMetodos
    ''' variable as bit flags.
    ''' </summary>
    Enum EMetodos
        GAC = 1
        REGASM = 2
        GACU = 4
        REGASMU = 8
    End Enum

    Sub Main(ByVal args() As String)
        Dim rutasArchivos() As String
        ' This starts at zero, meaning no action, until a switch sets a bit.
        Dim metodos As EMetodos
        Dim m As Integer = 0
        For Each c As String In args
            Select Case c.ToLower.Trim
                Case "/g", "-g", "/gac", "-gac"
                    ' Switches are combined with Or, so repeating one changes nothing.
                    metodos = metodos Or EMetodos.GAC
                Case "/r", "-r", "-regasm", "/regasm"
                    metodos = metodos Or EMetodos.REGASM
                Case "/gu", "-gu", "/gacu", "-gacu"
                    metodos = metodos Or EMetodos.GACU
                Case "/ru", "-ru", "-regasmu", "/regasmu"
                    metodos = metodos Or EMetodos.REGASMU
                ' Any argument that is not a recognised switch, compared case-insensitively after
                ' trimming, is taken as a file path, and the array grows by one slot for each.
                Case Else
                    ReDim Preserve rutasArchivos(m)
                    rutasArchivos(m) = c.Trim
                    m += 1
            End Select
        Next
        ' If every argument was a switch, the array is still Nothing and no action runs.
        If (Not rutasArchivos Is Nothing) AndAlso (rutasArchivos.Length > 0) Then
            ' Each action is tested with a mask, so "/g /r" gives 3, and 3 And 1 = 1 selects the
            ' GAC install.
            If (metodos And EMetodos.GAC) = EMetodos.GAC Then
                Dim miGAC As New Publish
                For Each rutaArchivo As String In rutasArchivos
                    ' Paths that do not exist are skipped without a message.
                    If IO.File.Exists(rutaArchivo) Then
                        Try
                            miGAC.GacInstall(rutaArchivo)
                        Catch ex As Exception
                            Console.WriteLine(ex.Message)
                        End Try
                    End If
                Next
            End If
            If (metodos And EMetodos.GACU) = EMetodos.GACU Then
                Dim miGAC As New Publish
                For Each rutaArchivo As String In rutasArchivos
                    If IO.File.Exists(rutaArchivo) Then
                        Try
                            miGAC.GacRemove(rutaArchivo)
                        Catch ex As Exception
                            Console.WriteLine(ex.Message)
                        End Try
                    End If
                Next
            End If
            If (metodos And EMetodos.REGASM) = EMetodos.REGASM Then
                ' RegAsm is looked for in the v2.0.50727 folder under the framework's InstallRoot
                ' registry value, and the value falls back to an empty string when it is absent.
                Dim regAsm As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\.NETFramework", _
                            "InstallRoot", "").ToString()
                regAsm = IO.Path.Combine(regAsm, "v2.0.50727")
                For Each rutaArchivo As String In rutasArchivos
                    If IO.File.Exists(rutaArchivo) Then
                        Try
                            Dim miProceso As New Process
                            Dim archivoTlb As String
                            ' The type library goes next to the assembly, so C:\lib\a.dll yields
                            ' C:\lib\a.tlb.
                            archivoTlb = IO.Path.ChangeExtension(rutaArchivo, "tlb")
                            ' Paths are quoted so that spaces survive, and /codebase records the
                            ' file's location in the registration.
                            Dim infoAdicional As String = " /codebase """ + rutaArchivo + """ /silent /tlb:""" + archivoTlb + """"
                            miProceso.StartInfo.Arguments = infoAdicional
                            miProceso.StartInfo.FileName = IO.Path.Combine(regAsm, "RegAsm.exe")
                            miProceso.Start()
                            ' Waiting here makes the RegAsm runs go one file at a time, and their
                            ' exit codes are not checked.
                            miProceso.WaitForExit()
                            miProceso.Dispose()
                        Catch ex As Exception
                            Console.WriteLine(ex.Message)
                        End Try
                    End If
                Next
            End If
            If (metodos And EMetodos.REGASMU) = EMetodos.REGASMU Then
                Dim regAsm As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\.NETFramework", _
                            "InstallRoot", "").ToString()
                regAsm = IO.Path.Combine(regAsm, "v2.0.50727")
                For Each rutaArchivo As String In rutasArchivos
                    If IO.File.Exists(rutaArchivo) Then
                        Try
                            Dim miProceso As New Process
                            ' Unregistering passes only the assembly path with /u, with no type
                            ' library argument.
                            Dim infoAdicional As String = " /silent /u """ + rutaArchivo + """"
                            miProceso.StartInfo.Arguments = infoAdicional
                            miProceso.StartInfo.FileName = IO.Path.Combine(regAsm, "RegAsm.exe")
                            miProceso.Start()
                            miProceso.WaitForExit()
                            miProceso.Dispose()
                        Catch ex As Exception
                            Console.WriteLine(ex.Message)
                        End Try
                    End If
                Next
            End If

        End If
    End Sub

#End Region

End Module
