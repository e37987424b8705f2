' Receives newline-terminated lines from a serial port, reshapes each one according to
' gsProductType, writes it to a Shift-JIS text file and passes it to an optional chart window. The
' Start button opens the port and starts Timer1. DataReceived runs on the port's own thread,
' builds complete lines and hands each one through Invoke to RcvDataToTextFile on the UI thread.
' While the handler runs, pbRcvThd is True, and the stop, exit and close paths wait for it to drop
' before closing the port; pbFormClosing keeps finished lines from being dispatched. SetFileName
' must come before the first line arrives, because that line creates the file.
Imports System.IO.Ports
Imports System.Text
Imports System.IO

Imports System.Threading

Public Class RealTimeMode
    ''' <summary>
    ''' Full output path. The first handled line creates or overwrites this file, and later lines
    ''' are appended to it.
    ''' </summary>
    Private psFileName As String
    ''' <summary>
    ''' Source of the port settings for every product type except the fixed 9600-baud branch in
    ''' InitPort; Init calls its Init.
    ''' </summary>
    Private poUSBprofile As New commdlUSB
    ''' <summary>
    ''' True while DataReceived is inside its read loop; the stop, exit and close paths spin until
    ''' it is False again.
    ''' </summary>
    Private pbRcvThd As Boolean
    ''' <summary>
    ''' While True, completed lines are dropped instead of being invoked onto the form. Stop sets it
    ''' for the duration of the wait, and FormClosing sets it once the user confirms.
    ''' </summary>
    Private pbFormClosing As Boolean = False
    ''' <summary>
    ''' Number of lines handled. In the branches that detect error codes, error lines are counted
    ''' too, even though they are not written.
    ''' </summary>
    Private pnRcvCnt As Integer = 0
    ''' <summary>
    ''' Codes matched against the start of a received line, before any other reshaping.
    ''' </summary>
    Const ERR_LOBAT As String = "LOBAT"
    Const ERR_SERR As String = "SERR"
    Const ERR_PERR As String = "PERR"
    ''' <summary>
    ''' False until the first line writes the file header; after that, lines are appended. Exposed
    ''' through HasSaved.
    ''' </summary>
    Private pbHasSaved As Boolean = False
    ''' <summary>
    ''' Single chart window, created on demand by btnShowChart_Click.
    ''' </summary>
    Private poChartView As ChartView

    Public ReadOnly Property HasSaved
        Get
            Return pbHasSaved
        End Get
    End Property

    ''' <summary>
    ''' Created lazily by InitPort and disposed and set to Nothing by ClearPort. Timer1_Tick reads
    ''' Nothing as the signal to look for the port again.
    ''' </summary>
    Private SerialPort1 As System.IO.Ports.SerialPort

    ''' <summary>
    ''' Keeps the full path for writing, but the text box shows only the file name part.
    ''' </summary>
    Friend Sub SetFileName(ByVal s As String)
        psFileName = s
        txtFileName.Text = System.IO.Path.GetFileName(psFileName)
    End Sub

    ''' <summary>
    ''' Field indexes in a comma-split line: the value comes first and the class second.
    ''' </summary>
    Private Enum ValueClassPos
        Value = 0
        Cls
    End Enum

    Private Delegate Sub Delegate_RcvDataToTextFile(ByVal data As String)

    ''' <summary>
    ''' Closing Event Procedure
    ''' </summary>
    ''' <param name="sender">Not Used</param>
    ''' <param name="e">Not Used</param>
    ''' <remarks></remarks>
    Private Sub RealTimeMode_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' DoEvents keeps the message loop running, so a pending Invoke from the receive thread can
        ' finish and let pbRcvThd fall; a wait without pumping would block both threads.
        Do Until pbRcvThd = False
            Application.DoEvents()
        Loop

        ' The port is closed and the timer stopped before ClearPort disposes the port, so no tick
        ' runs against a disposed object.
        If Not IsNothing(SerialPort1) AndAlso SerialPort1.IsOpen Then
            SerialPort1.Close()
            Timer1.Stop()
        End If
        ClearPort()
        poUSBprofile = Nothing
    End Sub

    Private Sub RealTimeMode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not IsNothing(SerialPort1) Then
            If SerialPort1.IsOpen = True Then
                ' The prompt appears only while the port is open. Cancel keeps the form open; OK
                ' sets pbFormClosing so no more lines are invoked onto a closing form.
                If commdlConst.ShowMsgBox(My.Resources.MyRes.RTmbExitCaution, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, My.Resources.MyRes.RTmbExit) = vbCancel Then
                    e.Cancel = True
                Else
                    pbFormClosing = True
                    Return
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the buttons and counter, loads the USB profile and picks the guide text that matches
    ''' the product type.
    ''' </summary>
    Public Sub Init()
        Try
            btnStopRT.Enabled = False
            txtDataCount.Text = "0"
            poUSBprofile.Init()

            If gsProductType = "OMX-SR" Then
                lblRTGuideContext.Text = My.Resources.MyRes.RTlblGuideRS & vbNewLine & My.Resources.MyRes.RTlblGuide
            Else
                lblRTGuideContext.Text = My.Resources.MyRes.RTlblGuideUsb & vbNewLine & My.Resources.MyRes.RTlblGuide
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub InitPort()
        ' Handlers are attached only when the object is created, so calling InitPort again on an
        ' existing port never subscribes twice.
        If IsNothing(SerialPort1) Then
            SerialPort1 = New System.IO.Ports.SerialPort()
            AddHandler SerialPort1.DataReceived, AddressOf SerialPort1_DataReceived
            AddHandler SerialPort1.ErrorReceived, AddressOf SerialPort1_ErrorReceived
        End If

        SerialPort1.PortName = gsPortName
        ' This product type uses fixed settings of 9600 baud, 8 data bits, no parity and one stop
        ' bit; every other type takes its settings from poUSBprofile.
        If gsProductType = "OMX-SR" Then
            With SerialPort1
                .BaudRate = 9600
                .DataBits = 8
                .StopBits = StopBits.One
                .Parity = Parity.None
                .Handshake = Handshake.None
                .NewLine = vbLf
                .DtrEnable = True
                .RtsEnable = True
                .Encoding = Encoding.ASCII
            End With
        Else
            With SerialPort1
                .BaudRate = poUSBprofile.BR
                .DataBits = poUSBprofile.DL
                .StopBits = poUSBprofile.SB
                .Parity = poUSBprofile.PB
                .Handshake = poUSBprofile.HS
                .NewLine = vbLf
                .Encoding = Encoding.ASCII
                .DtrEnable = True
                .RtsEnable = True

            End With
        End If

    End Sub

    ''' <summary>
    ''' After disposal the field is Nothing, so the next Start or timer tick builds a fresh port
    ''' through InitPort.
    ''' </summary>
    Private Sub ClearPort()
        If Not IsNothing(SerialPort1) Then
            SerialPort1.Dispose()
            SerialPort1 = Nothing
            GC.Collect()
        End If
    End Sub

    Private Sub RealTimeMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Resources.MyRes.RTtitle
        btnStartRT.Text = My.Resources.MyRes.RTbtnStart
        btnStopRT.Text = My.Resources.MyRes.RTbtnStop
        btnExitRT.Text = My.Resources.MyRes.RTbtnExit
        gbxReceiveData.Text = My.Resources.MyRes.RTgbReceiving

        lblFileNameCap.Text = My.Resources.MyRes.RTlblFileName
        lblStartTime.Text = My.Resources.MyRes.RTlblStartDate
        lblCapCount.Text = My.Resources.MyRes.RTlblCount
    End Sub

    Private Sub btnStartRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartRT.Click
        'Main Entry Here

        If IsNothing(SerialPort1) Then
            InitPort()
        End If

        ' A second click while the port is open does nothing.
        If SerialPort1.IsOpen = True Then
            Return
        End If

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            Me.Refresh()
            ' If Open throws, the buttons stay as they were and Timer1 is not started.
            SerialPort1.Open()
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Me.Refresh()
            btnStartRT.Enabled = False
            btnStopRT.Enabled = True
            btnExitRT.Enabled = False
            Me.Refresh()
            ' The reconnect timer runs only after a successful open.
            Timer1.Start()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return
        End Try
    End Sub

    Private Sub btnStopRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopRT.Click
        'Stop Receiving
        If Not IsNothing(SerialPort1) Then
            Try
                ' Setting pbFormClosing first stops new lines from being dispatched while the loop
                ' waits for the handler to leave.
                pbFormClosing = True
                Do Until pbRcvThd = False
                    Application.DoEvents()
                Loop

                ' The port object is kept, so a later Start reopens the same instance.
                SerialPort1.Close()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            End Try
        End If
        ' Cleared so that lines are dispatched again after the next Start.
        pbFormClosing = False

        ' Stopping the timer also keeps Timer1_Tick from treating this deliberate close as a lost
        ' port.
        Timer1.Stop()
        btnStartRT.Enabled = True
        btnStopRT.Enabled = False
        btnExitRT.Enabled = True
        Me.Refresh()

    End Sub

    Private Sub btnExitRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitRT.Click
        ' Confirmation is asked for only while the port is open; Cancel returns without closing
        ' the form.
        If Not IsNothing(SerialPort1) AndAlso SerialPort1.IsOpen = True Then

            If commdlConst.ShowMsgBox(My.Resources.MyRes.RTmbExitCaution, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, My.Resources.MyRes.RTmbExit) = vbCancel Then
                Return
            End If

            Do Until pbRcvThd = False
                Me.Refresh()
            Loop

            SerialPort1.Close()
            Timer1.Stop()
            ' Because SerialPort1 is now Nothing, the FormClosing raised by Me.Close skips its own
            ' prompt.
            ClearPort()
        End If

        Me.Close()


    End Sub

    ''' <summary>
    ''' Runs on the port's thread. The Static buffer keeps a partial line between events.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)
        Static psReceiveBuf As String

        If SerialPort1.IsOpen = False Then
            Return
        End If

        pbRcvThd = True

        Try
            Do While SerialPort1.BytesToRead <> 0
                Dim DelegateParms(0) As Object
                ' Complete lines are cut at each LF and the unfinished tail is kept. Example:
                ' buffer "12,3" LF "45" sends "12,3" and keeps "45"; the next chunk ",6" LF
                ' completes "45,6".
                psReceiveBuf = psReceiveBuf & SerialPort1.ReadExisting()
                Dim nPos As Integer
                nPos = InStr(psReceiveBuf, vbLf)
                Do While (nPos > 0)

                    DelegateParms(0) = Mid(psReceiveBuf, 1, nPos - 1)

                    If pbFormClosing = False Then
                        ' Invoke is synchronous, so each line is processed and written before the
                        ' next one is taken from the buffer.
                        Me.Invoke(New Delegate_RcvDataToTextFile(AddressOf RcvDataToTextFile), DelegateParms)
                    End If

                    psReceiveBuf = Mid(psReceiveBuf, nPos + 1)
                    nPos = InStr(psReceiveBuf, vbLf)
                Loop
            Loop
        Catch Ex As IO.IOException
            'The I/O operation has been aborted because of either a thread exit or an application request.
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Cleared on every exit from the handler, including after a caught exception, so the
        ' waiting loops can finish.
        pbRcvThd = False
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. CR characters are removed first, then each product-type branch
    ''' reshapes s, and then s is written to the file and passed to the chart.
    ''' </summary>
    Private Sub RcvDataToTextFile(ByVal data As String)
        Dim s As String
        Dim arData() As String
        Dim sBuf As String
        Try
            s = data.Replace(vbCr, "")
            If gsProductType = "OMX-SRM" Then

                Dim IsError As Boolean = False
                ' An error code replaces the line. It is counted, but the Return below skips the
                ' file write and the chart.
                If Microsoft.VisualBasic.Left(data, 5) = ERR_LOBAT Then
                    s = Microsoft.VisualBasic.Left(data, 5)
                    IsError = True
                ElseIf Microsoft.VisualBasic.Left(data, 4) = ERR_SERR Then
                    s = Microsoft.VisualBasic.Left(data, 4)
                    IsError = True
                ElseIf Microsoft.VisualBasic.Left(data, 4) = ERR_PERR Then
                    s = Microsoft.VisualBasic.Left(data, 5)
                    IsError = True
                Else
                    ' Strips every "C" and turns ",99" into ",--". The same rewrite is used for
                    ' OMX-TDM and OMX-MITEVEX.
                    s = s.Replace("C", "").Replace(",99", ",--")
                End If
                s = s & vbCrLf

                If s <> "" Then
                    pnRcvCnt = pnRcvCnt + 1
                    txtDataCount.Text = pnRcvCnt
                End If

                If IsError = True Then
                    Return
                End If

            ElseIf gsProductType = "OMX-SR" Then

                If s <> "" Then
                    ' With two or more fields, the first two are swapped and only those two are
                    ' kept. Example: "A,B,C" becomes "B,A".
                    arData = s.Split(",")
                    If arData.Count >= 2 Then
                        sBuf = arData(0)
                        arData(0) = arData(1)
                        arData(1) = sBuf
                    End If
                    s = arData(ValueClassPos.Value) & "," & arData(ValueClassPos.Cls)
                End If

                s = s & vbCrLf

                If s <> "" Then
                    pnRcvCnt = pnRcvCnt + 1
                    txtDataCount.Text = pnRcvCnt
                End If
            ElseIf gsProductType = "OMX-TDM" Then
                Dim IsError As Boolean = False
                If Microsoft.VisualBasic.Left(data, 5) = ERR_LOBAT Then
                    s = Microsoft.VisualBasic.Left(data, 5)
                    IsError = True
                ElseIf Microsoft.VisualBasic.Left(data, 4) = ERR_SERR Then
                    s = Microsoft.VisualBasic.Left(data, 4)
                    IsError = True
                ElseIf Microsoft.VisualBasic.Left(data, 4) = ERR_PERR Then
                    s = Microsoft.VisualBasic.Left(data, 5)
                    IsError = True
                Else
                    s = s.Replace("C", "").Replace(",99", ",--")
                End If

                ' Only the first field survives. Example: "0123C,45" becomes "0123,45" after the
                ' rewrite and then "0123".
                If s <> "" Then
                    arData = s.Split(",")
                    If arData.Count >= 1 Then
                        s = arData(ValueClassPos.Value)
                    Else
                        s = "0000"
                    End If
                End If

                s = s & vbCrLf

                If s <> "" Then
                    pnRcvCnt = pnRcvCnt + 1
                    txtDataCount.Text = pnRcvCnt
                End If
                If IsError = True Then
                    Return
                End If
            ElseIf gsProductType = "OMX-MITEVEX" Then
                Dim IsError As Boolean = False
                If Microsoft.VisualBasic.Left(data, 5) = ERR_LOBAT Then
                    s = Microsoft.VisualBasic.Left(data, 5)
                    IsError = True
                ElseIf Microsoft.VisualBasic.Left(data, 4) = ERR_SERR Then
                    s = Microsoft.VisualBasic.Left(data, 4)
                    IsError = True
                ElseIf Microsoft.VisualBasic.Left(data, 4) = ERR_PERR Then
                    s = Microsoft.VisualBasic.Left(data, 5)
                    IsError = True
                Else
                    s = s.Replace("C", "").Replace(",99", ",--")

                    arData = s.Split(",")

                    ' A non-numeric value makes CInt throw. The catch below then shows the
                    ' message, and the line is neither counted nor written.
                    Dim nValue As Integer = CInt(arData(ValueClassPos.Value))

                    ' Values above 999 are clamped, then padded to four digits. Example: 1234
                    ' becomes "0999", and 7 becomes "0007".
                    If nValue > 999 Then nValue = 999

                    arData(ValueClassPos.Value) = Format(nValue, "0000")

                    If arData(ValueClassPos.Cls) <> "--" Then
                        ' A "--" class is kept as it is. Otherwise the class is clamped to 50 and
                        ' divided by 10. Example: 73 becomes "5.0", and 23 becomes "2.3".
                        nValue = CInt(arData(ValueClassPos.Cls))

                        If nValue > 50 Then nValue = 50

                        'Data field is 1 digit.So must be divided by 10
                        arData(ValueClassPos.Cls) = Format(nValue / 10, "0.0")
                    End If

                    s = arData(ValueClassPos.Value) & "," & arData(ValueClassPos.Cls)
                End If
                s = s & vbCrLf
                If s <> "" Then
                    pnRcvCnt = pnRcvCnt + 1
                    txtDataCount.Text = pnRcvCnt
                End If
                If IsError = True Then
                    Return
                End If
            End If

            'In the first receive, create a file from scratch
            If Not pbHasSaved Then
                ' Opening with append set to False overwrites any existing file, then writes the
                ' header rows before the first data line. The same timestamp is reused for the
                ' start-time box.
                Dim myNow As Date = Now
                Using sw As New System.IO.StreamWriter(psFileName, False,
                                                System.Text.Encoding.GetEncoding("shift_jis"))
                    sw.WriteLine(My.Resources.MyRes.fileTitleInterval & ",001")
                    sw.WriteLine(My.Resources.MyRes.fileTitleDate & "," & Format(myNow, "yyyy/MM/dd HH:mm:ss"))
                    sw.WriteLine("")
                    sw.WriteLine(My.Resources.MyRes.fileTitleValueClass)
                    sw.Write(s)
                End Using
                txtStartTime.Text = Format(myNow, "d") & " " & Format(myNow, "HH:mm:ss")
                pbHasSaved = True
            Else
                'If the file is already there then
                Using sw As New System.IO.StreamWriter(psFileName, True,
                                                System.Text.Encoding.GetEncoding("shift_jis"))
                    ' The file is opened and closed for each line, so everything written so far is
                    ' on disk if the program stops.
                    sw.Write(s)
                End Using
            End If
            ' The chart gets the line without its trailing CRLF, and only while its window has not
            ' been disposed.
            If Not IsNothing(poChartView) AndAlso Not poChartView.IsDisposed Then poChartView.SetRcvData(s.Replace(vbCrLf, ""))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    Private Sub btnShowChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowChart.Click
        ' One chart window is kept; it is made again only after it has been closed.
        If IsNothing(poChartView) OrElse poChartView.IsDisposed Then
            poChartView = New ChartView
            poChartView.Init()
            poChartView.SetFileName("")
        End If
        poChartView.Show()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The timer is paused while the check runs and restarted at the end.
        Timer1.Stop()
        ' Nothing means the port was released. The port names currently present are scanned, and
        ' the port is reopened only once the configured name appears again.
        If IsNothing(SerialPort1) Then
            ' !Port is released forcibly (Cable disconnect)
            Dim ports() As String = System.IO.Ports.SerialPort.GetPortNames()
            'SerialPort1.GetPortNames i.e "COM12"
            'commdlConst.gsPortName i.e COM12

            Dim port As String
            For Each port In ports
                If port.ToString = commdlConst.gsPortName Then
                    ' A failed open leaves the port closed, so a later tick clears it and tries again.
                    Try
                        InitPort()
                        SerialPort1.Open()
                    Catch ex As Exception
                    End Try
                    Exit For
                End If
            Next
        ElseIf Not SerialPort1.IsOpen Then
            'Port is closed

            ClearPort()
        End If
        Timer1.Start()
    End Sub

    Private Sub SerialPort1_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs)
        ' Clears the busy flag so a waiting stop, exit or close loop can continue after a port
        ' error.
        pbRcvThd = False
    End Sub

End Class
