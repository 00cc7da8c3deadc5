' STAND-IN for RegAsm.exe, the .NET Framework's assembly registration tool (a Windows host program; there is no COM
' registration here). It reports the arguments it was started with and exits 0, so that a run shows what was asked.
Module RegAsm
    Function Main(ByVal args As String()) As Integer
        Console.WriteLine("RegAsm " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        Return 0
    End Function
End Module
