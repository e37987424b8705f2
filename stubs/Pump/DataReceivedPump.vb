''' <summary>
''' Stands in for the framework raising SerialPort.DataReceived, which Mono never does: a worker
''' thread watches the SerialPort fields of every open form and, while such a port is open with
''' bytes waiting, raises the event through SerialPort's internal OnDataReceived on a pool thread,
''' one event at a time per port, as the framework does on Windows.
''' </summary>
Public Class DataReceivedPump
    Private Shared poThread As Thread
    Private Shared poBusy As New HashSet(Of SerialPort)

    ''' <summary>Starts the watching thread once; later calls do nothing.</summary>
    Public Shared Sub Start()
        SyncLock poBusy
            If poThread IsNot Nothing Then Return
            poThread = New Thread(AddressOf Watch) With {.IsBackground = True, .Name = "DataReceivedPump"}
            poThread.Start()
        End SyncLock
    End Sub

    Private Shared Sub Watch()
        Dim oRaise = GetType(SerialPort).GetMethod("OnDataReceived", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(SerialDataReceivedEventArgs)}, Nothing)
        Dim oArgs = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {SerialData.Chars}, Nothing)
        Do
            For Each oPort In OpenPorts()
                SyncLock poBusy
                    If poBusy.Contains(oPort) OrElse Not HasBytes(oPort) Then Continue For
                    poBusy.Add(oPort)
                End SyncLock
                ThreadPool.QueueUserWorkItem(
                    Sub()
                        Try
                            oRaise.Invoke(oPort, {oArgs})
                        Catch ex As Exception
                            Console.Error.WriteLine(ex.ToString())
                        End Try
                        SyncLock poBusy
                            poBusy.Remove(oPort)
                        End SyncLock
                    End Sub)
            Next
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The SerialPort fields of the open forms (read by reflection, off the UI thread).</summary>
    Private Shared Function OpenPorts() As List(Of SerialPort)
        Dim oPorts As New List(Of SerialPort)
        Try
            For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                For Each oField In oForm.GetType().GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                    Dim oPort = TryCast(oField.GetValue(oForm), SerialPort)
                    If oPort IsNot Nothing Then oPorts.Add(oPort)
                Next
            Next
        Catch ex As InvalidOperationException
            ' The form list changed while it was copied; the next round sees it.
        End Try
        Return oPorts
    End Function

    Private Shared Function HasBytes(oPort As SerialPort) As Boolean
        Try
            Return oPort.IsOpen AndAlso oPort.BytesToRead > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
