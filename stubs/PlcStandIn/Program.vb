' Stand-in for the MELSEC Q-series PLC: starts PlcServer on 127.0.0.1 with the port given as the
' argument (8192 when none is given) and serves until the process is ended.
Imports System.Threading

Module Program

    Sub Main(args As String())
        Dim Server As New PlcServer(If(args.Length > 0, CInt(args(0)), 8192))
        Server.Start()
        Console.WriteLine("PLC stand-in listening on 127.0.0.1:" & Server.Port.ToString)
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Module
