Imports Mono.Unix
Imports Mono.Unix.Native

''' <summary>
''' The TIU stand-in (a device stand-in, not the program): a serial interface unit with one engine
''' behind it, on a pseudo-terminal linked as /dev/ttyS&lt;N&gt;.
''' Usage: TIUStandIn.exe [port] [state folder]; port is "/dev/ttyS9" or "9" (default: the
''' TIU_STANDIN_PORT variable, else the first free /dev/ttyS&lt;N&gt; from 8 up), the state folder
''' holds the engine's files (default: TIU_STANDIN_STATE, else ~/.tiu-standin). It prints
''' "TIU stand-in ready on &lt;port&gt;" and runs until SIGINT or SIGTERM, which remove the link.
''' </summary>
Module Program

    Sub Main(ByVal args() As String)
        Dim portName As String = If(args.Length > 0, args(0), Environment.GetEnvironmentVariable("TIU_STANDIN_PORT"))
        Dim stateDir As String = If(args.Length > 1, args(1), Environment.GetEnvironmentVariable("TIU_STANDIN_STATE"))
        If String.IsNullOrEmpty(stateDir) Then stateDir = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".tiu-standin")

        Dim engine As New EngineState(stateDir)
        Dim port As New PtyPort(portName)
        Dim stopper As New Threading.Thread(Sub()
                                                UnixSignal.WaitAny(New UnixSignal() {New UnixSignal(Signum.SIGINT), New UnixSignal(Signum.SIGTERM)})
                                                port.RemoveLink()
                                                Environment.Exit(0)
                                            End Sub)
        stopper.IsBackground = True
        stopper.Start()

        Console.WriteLine("TIU stand-in ready on " & port.LinkName & " (" & port.SlaveName & "), engine state in " & stateDir)
        Console.Out.Flush()
        Try
            Call New Dispatcher(port, engine, stateDir).Run()
        Finally
            port.RemoveLink()
        End Try
    End Sub

End Module
