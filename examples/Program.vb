''' <summary>
''' One short example per library, picked by the first argument: Examples misc|proxy|agent|brireza|usebrireza|lorrora|calvora
''' </summary>
Module Program
    Function Main(args As String()) As Integer
        ' With no argument the selector is an empty string, which falls to Case Else, prints the
        ' usage and returns 1.
        Select Case If(args.Length > 0, args(0).ToLowerInvariant(), "")
            Case "misc" : MiscExample.Run()
            Case "proxy" : ProxyExample.Run()
            Case "agent" : AgentExample.Run()
            ' The brireza, lorrora and calvora cases index args(1) and args(2). For calvora, CInt
            ' needs the second argument to be a number.
            Case "brireza" : BrireZaExample.Run(args(1), args(2))
            Case "usebrireza" : UseBrireZaExample.Run()
            Case "lorrora" : LorroRaExample.Run(args(1))
            Case "calvora" : CalvoRaExample.Run(args(1), CInt(args(2)))
            Case Else
                Console.WriteLine("Examples misc|proxy|agent|brireza|usebrireza|lorrora|calvora")
                Return 1
        End Select
        ' Reached after any example finishes, so the exit code is 0.
        Return 0
    End Function
End Module
