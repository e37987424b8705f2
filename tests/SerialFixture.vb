Imports System.Diagnostics

''' <summary>
''' Test support for the serial jobs: a port pair of the device stand-in (stubs/serial/pair) of its
''' own, and the DataReceived pump running. Give PortName to gsPortName; Feed sends lines through
''' the feeder, Send writes raw text. Needs stubs/env sourced (the modem-line library), as test.sh does.
''' </summary>
Public Class SerialFixture
    Implements IDisposable

    Private Shared ReadOnly psSerial As String = FindSerialStubs()
    Private psDir As String = Path.Combine(Path.GetTempPath(), "mitevex-" & Guid.NewGuid().ToString("N"))
    Private pnFeeds As Integer = 0

    ''' <summary>The program's end of the pair.</summary>
    Public ReadOnly Property PortName As String = Path.Combine(psDir, "port")
    ''' <summary>The device's end of the pair, where the feeder writes.</summary>
    Public ReadOnly Property DevicePath As String = Path.Combine(psDir, "device")

    Public Sub New()
        Directory.CreateDirectory(psDir)
        RunScript("pair", "start").WaitForExit()
        Pump.DataReceivedPump.Start()
    End Sub

    ''' <summary>Starts the feeder on the lines (each sent CR LF ended, one every nIntervalMs); returns its process.</summary>
    Public Function Feed(nIntervalMs As Integer, ParamArray asLines() As String) As Process
        pnFeeds += 1
        Dim sFile = Path.Combine(psDir, "lines" & pnFeeds & ".txt")
        File.WriteAllLines(sFile, asLines)
        Return RunScript("feed", sFile, nIntervalMs.ToString())
    End Function

    ''' <summary>Writes the text to the device end at once, as it is.</summary>
    Public Sub Send(sText As String)
        Using oDevice As New FileStream(DevicePath, FileMode.Open, FileAccess.Write)
            Dim abText = Text.Encoding.ASCII.GetBytes(sText)
            oDevice.Write(abText, 0, abText.Length)
        End Using
    End Sub

    Private Function RunScript(sName As String, ParamArray asArgs() As String) As Process
        Dim oInfo As New ProcessStartInfo("bash", """" & Path.Combine(psSerial, sName) & """ """ & String.Join(""" """, asArgs) & """") With {.UseShellExecute = False}
        oInfo.EnvironmentVariables("MITEVEX_PORT") = PortName
        oInfo.EnvironmentVariables("MITEVEX_DEVICE") = DevicePath
        Return Process.Start(oInfo)
    End Function

    Private Shared Function FindSerialStubs() As String
        Dim sDir = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(sDir, "stubs", "serial"))
            sDir = Path.GetDirectoryName(sDir.TrimEnd("/"c))
        Loop
        Return Path.Combine(sDir, "stubs", "serial")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        RunScript("pair", "stop").WaitForExit()
        Directory.Delete(psDir, True)
    End Sub

End Class
