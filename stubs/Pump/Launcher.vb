''' <summary>
''' Stands in for starting MITEVEX.exe on Windows, where the framework raises DataReceived: runs
''' the program named by the first argument in a domain of its own (its folder and .config, as when
''' started directly) with the DataReceivedPump started there.
''' Usage: mono Pump.exe path/to/MITEVEX.exe
''' </summary>
Public Module Launcher

    <STAThread>
    Public Sub Main(args() As String)
        Dim sExe = IO.Path.GetFullPath(args(0))
        Dim oSetup As New AppDomainSetup With {.ApplicationBase = IO.Path.GetDirectoryName(sExe), .ConfigurationFile = sExe & ".config"}
        Dim oDomain = AppDomain.CreateDomain("MITEVEX", Nothing, oSetup)
        oDomain.CreateInstanceFrom(GetType(PumpStarter).Assembly.Location, GetType(PumpStarter).FullName)
        oDomain.ExecuteAssembly(sExe, args.Skip(1).ToArray())
    End Sub

End Module

''' <summary>Made by the launcher in the program's domain: starts the pump there.</summary>
Public Class PumpStarter
    Public Sub New()
        DataReceivedPump.Start()
    End Sub
End Class
