Imports System.IO
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' registrarNet.exe run as a program, with InstallRoot (in the test host's registry) pointing at the RegAsm stand-in,
''' which prints the arguments it gets.
''' </summary>
<Collection("LicenseServer")>
Public Class RegistrarNetTests
    ''' <summary>
    ''' A GUID in "N" format (32 hex digits, no hyphens) gives each test instance its own folder
    ''' holding the two empty dlls.
    ''' </summary>
    Private ReadOnly _Folder As String = Path.Combine(Path.GetTempPath(), "registrar" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_Folder)
        File.WriteAllText(Path.Combine(_Folder, "a.dll"), "")
        File.WriteAllText(Path.Combine(_Folder, "b.dll"), "")
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\.NETFramework")
            ' The path climbs four levels from the test output folder to reach the RegAsm
            ' framework folder used for InstallRoot.
            key.SetValue("InstallRoot", Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "RegAsm", "bin", "Framework")))
        End Using
    End Sub

    Private Function Run(ByVal arguments As String) As String()
        ' Each "%" in the arguments expands to the folder path with a trailing "/", and Run strips
        ' that prefix again, so expected lines name bare files.
        Dim start As New ProcessStartInfo("mono", "registrarNet.exe " & arguments.Replace("%", _Folder & "/")) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using registrar = Process.Start(start)
            ' Standard output and standard error are joined before splitting into lines, so error
            ' text is checked as well.
            Dim output = registrar.StandardOutput.ReadToEnd() & registrar.StandardError.ReadToEnd()
            registrar.WaitForExit()
            Return output.Replace(_Folder & "/", "").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    <Fact>
    Public Sub RegisterRunsRegAsmForEachFileWithItsTypeLibrary()
        ' missing.dll is skipped, and each existing file gets one RegAsm call with /codebase and
        ' /silent plus a .tlb named after the dll.
        Assert.Equal({"RegAsm ""/codebase"" ""a.dll"" ""/silent"" ""/tlb:a.tlb""", "RegAsm ""/codebase"" ""b.dll"" ""/silent"" ""/tlb:b.tlb"""},
                     Run("/r %a.dll %missing.dll %b.dll"))
    End Sub

    <Fact>
    Public Sub RegisterRunsBeforeUnregisterWhateverTheSwitchOrder()
        ' Switches are matched regardless of case and of a "-" or "/" prefix, and registration
        ' runs before unregistration even when listed after it.
        Assert.Equal({"RegAsm ""/codebase"" ""a.dll"" ""/silent"" ""/tlb:a.tlb""", "RegAsm ""/silent"" ""/u"" ""a.dll"""},
                     Run("-regasmu %a.dll /R"))
    End Sub

    <Fact>
    Public Sub NothingRunsWithoutAFile()
        ' Switches with no file produce no output at all.
        Assert.Empty(Run("/r /ru"))
    End Sub

    <Fact>
    Public Sub TheGacStepReachesPublish()
        ' The /g step reaches code that throws NotImplementedException, and the exception text
        ' appears in the program's output.
        Assert.Contains(Run("/g %a.dll"), Function(line) line.Contains("NotImplementedException"))
    End Sub

    <Fact>
    Public Sub EliminarNulosCompactsControlsAcrossSeveralGaps()
        Dim last As New Windows.Forms.Label()
        Dim controls As Windows.Forms.Control() = {New Windows.Forms.Label(), Nothing, New Windows.Forms.Label(), Nothing, last}
        ' With two Nothing gaps among five entries, the three labels move to the front, so last
        ' ends at index 2 and the call returns 2.
        Assert.Equal(2, registrarNet.M_Arrays.EliminarNulos(controls, New Drawing.Point(0, 20)))
        Assert.Same(last, controls(2))
    End Sub
End Class
