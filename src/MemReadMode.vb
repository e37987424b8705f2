' Receives a memory dump from a measuring device over a serial port and saves it as one or more
' .dat files. Init configures the port for the product type, StartReceiving opens it, and each
' LF-terminated line read on the port's DataReceived thread is passed through Invoke to
' RcvDataToBuffer, which appends it to psRcvBuf and flags bad framing or the end code. Timer1
' reads that shared state on the UI thread. It reports silence, offers a restart after invalid
' data, and once the end code arrives it closes the port and calls SaveReceivedData.
' SaveOldMemData or SaveMemData then split the buffer into files named by MakeNewFileNameOld or
' MakeNewFileName, from the base name given to SetFileName.
Imports System.IO.Ports

Public Class MemReadMode
    Private psFileName As String
    Private poUSBprofile As New commdlUSB
    ''' <summary>
    ''' True while SerialPort1_DataReceived is draining the port. The close and restart paths spin
    ''' on it so they never close the port under a running read.
    ''' </summary>
    Private pbRcvThd As Boolean
    ''' <summary>
    ''' When True, the receive loop still consumes lines from the port but stops counting them and
    ''' stops forwarding them to the UI thread.
    ''' </summary>
    Private pbFormClosing As Boolean = False

    Private pnRcvCnt As Integer = 0
    ''' <summary>
    ''' Set by RcvDataToBuffer when a line contains psEndCode. The next Timer1 tick then saves and
    ''' closes the form.
    ''' </summary>
    Private pbCompleteReceive As Boolean = False
    ''' <summary>
    ''' Every forwarded line, concatenated in arrival order. Both save routines parse this buffer,
    ''' and a non-empty buffer at close triggers the save prompt.
    ''' </summary>
    Private psRcvBuf As String = ""
    Private pnLampCount As Integer = 0
    ''' <summary>
    ''' Timer1 ticks since the last received line. RcvDataToBuffer resets it to 0, and Timer1 uses
    ''' it to detect silence.
    ''' </summary>
    Private pnBreakCount As Integer = 0
    Private pbInvalidMode As Boolean = False
    Private pnCautionCnt As Integer = 0
    ''' <summary>
    ''' Indexes into the comma-separated fields of an ID header line. Each field carries a
    ''' one-letter prefix that SaveMemData strips.
    ''' </summary>
    Private Enum HeaderInfoPos
        ID
        hNumber
        hInterval

        hYear
        hMonth
        hDay
        hHour
        hMinutes
    End Enum
    ''' <summary>
    ''' Positions of the value and class fields in a data line that SaveMemData handles.
    ''' </summary>
    Private Enum ValueClassPos
        Value
        Cls
    End Enum
    ''' <summary>
    ''' SaveMemData uses the first character of a line to pick header, data or file-separator
    ''' handling.
    ''' </summary>
    Private Const CODE_ID As String = "I"
    Private Const CODE_DATA As String = "C"
    Private Const CODE_SEPARATE As String = "Z"
    Private Const CODE_END As String = "X"
    ''' <summary>
    ''' In the partitioned format, FEND ends each partition. RcvDataToBuffer rewrites it to TERM so
    ''' that the END end code does not match inside it, and SaveOldMemData writes FEND back into the
    ''' file.
    ''' </summary>
    Private Const CODE_FEND As String = "FEND"
    Private Const CODE_END_OLD As String = "END"
    Private Const CODE_TERM As String = "TERM"
    ''' <summary>
    ''' Set by Init to END for the partitioned format and to X for all others. RcvDataToBuffer
    ''' completes on any line that contains it.
    ''' </summary>
    Private psEndCode As String
    Private psFirstFileName As String = ""

    Private SerialPort1 As SerialPort
    ''' <summary>
    ''' Name of the first file produced by either name builder since the form was created. It stays
    ''' fixed after the first assignment.
    ''' </summary>
    Public ReadOnly Property FirstFileName
        Get
            Return psFirstFileName
        End Get
    End Property
    ''' <summary>
    ''' Removes every ".dat" occurrence. The name builders append a number and ".dat" to the result.
    ''' </summary>
    Friend Sub SetFileName(ByVal s As String)
        psFileName = s.Replace(".dat", "")
    End Sub
    ''' <summary>
    ''' Init must run first, because InitPort creates SerialPort1. If Open throws, Timer1 is never
    ''' enabled.
    ''' </summary>
    Friend Sub StartReceiving()
        pnRcvCnt = 0
        txtDataCount.Text = pnRcvCnt.ToString
        pnLampCount = 3

        SerialPort1.Open()
        Timer1.Enabled = True

    End Sub

    Private Delegate Sub Delegate_RcvDataToBuffer(ByVal data As Object)

    Private Sub btnExitMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitMS.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The DoEvents loop is needed because the receive thread blocks in Invoke until the UI thread
    ''' runs RcvDataToBuffer. Without pumping messages here, pbRcvThd would never clear.
    ''' </summary>
    Private Sub MemReadMode_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '受信中のスレッドが終わるまで待つ
        While pbRcvThd
            System.Windows.Forms.Application.DoEvents()
        End While

        '
        If Not IsNothing(SerialPort1) Then
            If SerialPort1.IsOpen = True Then
                Try
                    SerialPort1.Close()
                Catch ex As Exception

                End Try
            End If
            ClearPort()
        End If

        poUSBprofile = Nothing

    End Sub

    ''' <summary>
    ''' Cancelling the warning keeps the form and the port open. Otherwise pbFormClosing stops
    ''' further lines from reaching the UI before the port is torn down in FormClosed.
    ''' </summary>
    Private Sub MemReadMode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim nRet As Integer

        If (IsNothing(SerialPort1) = False) Then
            If (SerialPort1.IsOpen = True) Then
                nRet = commdlConst.ShowMsgBox(My.Resources.MyRes.MSmbExitCaution, MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, My.Resources.MyRes.MSmbExit)
                If (nRet = MsgBoxResult.Cancel) Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            pbFormClosing = True
        End If

        Timer1.Enabled = False

        ' Reached for a manual exit, and also after an automatic save failed. The completion path
        ' clears psRcvBuf only when the save succeeds.
        If psRcvBuf <> "" Then
            nRet = commdlConst.ShowMsgBox(My.Resources.MyRes.MSmbSaveConfirm, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, My.Resources.MyRes.MSmbSaveTitle)
            If nRet = MsgBoxResult.Yes Then
                If SaveReceivedData() Then
                    commdlConst.ShowMsgBox(My.Resources.MyRes.MSmbSaveComplete, MsgBoxStyle.Information, My.Resources.MyRes.MSmbSaveTitle)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Any exception is shown and swallowed. In that case psEndCode and the port settings may be
    ''' left unset for StartReceiving.
    ''' </summary>
    Public Sub Init()
        Try
            lblDataSize.Text = "0"
            lblLamp.Text = My.Resources.MyRes.MSlblStatWaiting

            ' poUSBprofile must be initialised before InitPort, because the non-partitioned branch
            ' reads its baud, data bits, stop bits, parity and handshake values.
            poUSBprofile.Init()

            InitPort()

            If commdlConst.gsProductType = "OMX-SR" Then
                lblMSGuideContext.Text = My.Resources.MyRes.MSlblGuideRS & vbCrLf & My.Resources.MyRes.MSlblGuide
                psEndCode = CODE_END_OLD
            Else
                lblMSGuideContext.Text = My.Resources.MyRes.MSlblGuideUsb & vbCrLf & My.Resources.MyRes.MSlblGuide
                psEndCode = CODE_END
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub MemReadMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.MyRes.MStitle
        btnExitMS.Text = My.Resources.MyRes.MSbtnStop

        gbxRcv.Text = My.Resources.MyRes.MSgbReceiving
        lblCapCount.Text = My.Resources.MyRes.MSlblCount

    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread raised by SerialPort. It splits the incoming text at LF and
    ''' hands each line to the UI thread one at a time.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        ' A Static local, so text after the last LF survives until the next event completes the
        ' line.
        Static sData As String
        Dim nPos As Integer
        Dim data() As Object

        If SerialPort1.IsOpen = False Then
            Exit Sub
        End If

        pbRcvThd = True

        Try
            While SerialPort1.BytesToRead <> 0
                ReDim data(0)

                sData &= SerialPort1.ReadExisting()

                Do While True
                    ' For example, if sData is "ab" & vbLf & "cd", the line "ab" is forwarded and
                    ' "cd" is kept for the next read. The LF itself is dropped.
                    nPos = InStr(sData, vbLf)
                    If nPos <= 0 Then
                        Exit Do
                    End If

                    data(0) = Mid(sData, 1, nPos - 1)

                    ' A line is still removed from sData when it is not forwarded, so a closing
                    ' form discards input instead of re-reading it.
                    If (pbFormClosing = False) Then
                        pnRcvCnt += 1

                        ' Invoke blocks this serial thread until RcvDataToBuffer finishes on the
                        ' UI thread, so lines reach psRcvBuf in arrival order.
                        Me.Invoke(New Delegate_RcvDataToBuffer(AddressOf RcvDataToBuffer), data)
                    End If
                    sData = Mid(sData, nPos + 1)
                Loop
            End While
        Catch ioe As IO.IOException
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        pbRcvThd = False

    End Sub

    '受信したデータをテキストボックスに書きこむ
    Private Sub RcvDataToBuffer(ByVal data As String)
        Try
            ' For non-partitioned models, the first line must start with the ID code. When it
            ' does, the buffer is cleared so stale text is dropped.
            If (pnRcvCnt = 1) Then
                If commdlConst.gsProductType <> "OMX-SR" Then
                    If Microsoft.VisualBasic.Left(data, 1) = CODE_ID Then
                        psRcvBuf = ""
                    Else
                        pbInvalidMode = True
                    End If
                End If
            End If

            ' For the partitioned model, the third line must be exactly 4 characters long.
            If (pnRcvCnt = 3) Then
                If commdlConst.gsProductType = "OMX-SR" Then
                    If Len(data) <> 4 Then
                        pbInvalidMode = True
                    End If
                End If
            End If

            Dim sdata As String = ""
            If commdlConst.gsProductType = "OMX-SR" Then
                ' FEND contains END. Without this replacement, the first partition end would
                ' satisfy the InStr check below and stop the transfer early.
                sdata = data.Replace(CODE_FEND, CODE_TERM)
                psRcvBuf &= sdata
            Else
                psRcvBuf &= data
                sdata = data
            End If

            lblLamp.Text = My.Resources.MyRes.MSlblStatReceiving
            lblLamp.BackColor = Color.Lime
            pnBreakCount = 0

            txtDataCount.Text = pnRcvCnt

            ' The match is a substring test, so a line that only contains psEndCode among other
            ' text also completes the transfer.
            If InStr(sdata, psEndCode) Then
                pbCompleteReceive = True
                Exit Sub
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The event handlers are attached only when the port object is created, so calling this again
    ''' to restart does not attach them twice. Port settings are reapplied on every call.
    ''' </summary>
    Private Sub InitPort()

        If IsNothing(SerialPort1) Then
            SerialPort1 = New SerialPort()
            AddHandler SerialPort1.DataReceived, AddressOf SerialPort1_DataReceived
            AddHandler SerialPort1.ErrorReceived, AddressOf SerialPort1_ErrorReceived
        End If
        SerialPort1.PortName = commdlConst.gsPortName

        ' The partitioned model uses fixed 9600 8N1 settings with no handshake. Every other model
        ' takes its line settings from poUSBprofile.
        If commdlConst.gsProductType = "OMX-SR" Then
            With SerialPort1
                .BaudRate = 9600
                .DataBits = 8
                .StopBits = StopBits.One
                .Parity = Parity.None
                .Handshake = Handshake.None
                .NewLine = vbLf
                .DtrEnable = True
                .RtsEnable = True
                .Encoding = System.Text.Encoding.ASCII
            End With
        Else
            With SerialPort1
                .BaudRate = poUSBprofile.BR
                .DataBits = poUSBprofile.DL
                .StopBits = poUSBprofile.SB
                .Parity = poUSBprofile.PB
                .Handshake = poUSBprofile.HS
                .NewLine = vbLf
                .Encoding = System.Text.Encoding.ASCII
                .DtrEnable = True
                .RtsEnable = True
            End With

        End If

    End Sub

    ''' <summary>
    ''' Disposes the port and drops the reference. The next InitPort then builds a fresh port and
    ''' attaches new handlers.
    ''' </summary>
    Private Sub ClearPort()
        If IsNothing(SerialPort1) = False Then
            SerialPort1.Dispose()
            SerialPort1 = Nothing
            GC.Collect()
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread. In order, it checks for invalid framing, then for silence, then
    ''' refreshes the counter, then handles completion.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim n As Integer

        ' A port that closed on its own is discarded here. Later Close calls in this method then
        ' see Nothing.
        If IsNothing(SerialPort1) = False Then
            If SerialPort1.IsOpen = False Then
                ClearPort()
            End If
        End If

        ' Invalid framing is reported only after 20 ticks, so lines already in flight still arrive
        ' and are shown.
        If pbInvalidMode = True Then
            pnCautionCnt += 1
            If (pnCautionCnt = 20) Then
                pnCautionCnt = 0
                Timer1.Stop()

                ' Setting pbFormClosing makes the receive loop stop invoking, so the wait below
                ' ends instead of blocking on Invoke.
                pbFormClosing = True

                ' thread 自身を待つ
                Do While pbRcvThd
                    System.Windows.Forms.Application.DoEvents()
                Loop

                If IsNothing(SerialPort1) = False Then
                    SerialPort1.Close()
                    ClearPort()
                End If

                pbFormClosing = False

                n = commdlConst.ShowMsgBox(My.Resources.MyRes.MSmbInvalidProtocol1 + vbCrLf + vbCrLf + My.Resources.MyRes.MSmbInvalidProtocol2 + vbCrLf + My.Resources.MyRes.MSmbInvalidProtocol3, MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, "")
                ' OK resets the counters, the buffer and the lamp, builds a new port and restarts
                ' the timer. An Open failure here is ignored. Cancel discards the buffer, so
                ' closing the form does not offer to save it.
                If n = MsgBoxResult.Ok Then
                    '再開
                    pnRcvCnt = 0
                    psRcvBuf = ""
                    lblLamp.Text = My.Resources.MyRes.MSlblStatWaiting
                    lblLamp.BackColor = System.Drawing.SystemColors.Control
                    pbInvalidMode = False

                    InitPort()
                    Try
                        SerialPort1.Open()
                    Catch ex As Exception
                    End Try


                    Timer1.Start()
                    Exit Sub
                Else
                    psRcvBuf = ""
                    Me.Close()
                End If
            End If
        End If

        '受信停止
        If pnBreakCount > 4 Then
            lblLamp.BackColor = System.Drawing.SystemColors.Control
            lblLamp.Text = My.Resources.MyRes.MSlblStatWaiting
        End If
        pnBreakCount += 1

        ' The restart here mirrors the invalid-framing path. Any failure while reopening is shown
        ' and closes the form.
        If pnBreakCount > 50 Then
            lblLamp.BackColor = Color.Red
            lblLamp.Text = My.Resources.MyRes.MSlblStatStop
            pnBreakCount = 0
            Timer1.Stop()

            If IsNothing(SerialPort1) = False Then
                pbFormClosing = True

                ' thread 自身を待つ
                Do While pbRcvThd
                    System.Windows.Forms.Application.DoEvents()
                Loop

                SerialPort1.Close()
                pbFormClosing = False
            End If

            n = commdlConst.ShowMsgBox(My.Resources.MyRes.MSmbInvalidProtocol1 + vbCrLf + vbCrLf + My.Resources.MyRes.MSmbInvalidProtocol2 + vbCrLf + My.Resources.MyRes.MSmbInvalidProtocol3, MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, My.Resources.MyRes.MsMbRcvErrTitle)
            If n = MsgBoxResult.Ok Then
                '再開
                pnRcvCnt = 0
                psRcvBuf = ""
                lblLamp.Text = My.Resources.MyRes.MSlblStatWaiting
                lblLamp.BackColor = System.Drawing.SystemColors.Control
                pbInvalidMode = False

                Try
                    InitPort()
                    SerialPort1.Open()
                    Timer1.Start()
                Catch ex As Exception
                    MsgBox(ex.Message, vbCritical, "Error")
                    Me.Close()
                End Try
                Exit Sub
            Else
                Me.Close()
            End If
        End If

        txtDataCount.Text = pnRcvCnt

        Me.Refresh()

        ' The port is closed before saving, so no new lines can change psRcvBuf while it is
        ' parsed.
        If pbCompleteReceive = True Then
            Timer1.Stop()
            Try
                SerialPort1.Close()
            Catch ex As Exception
            End Try
            lblLamp.Text = My.Resources.MyRes.MSlblStatSaving
            lblLamp.BackColor = Color.Orange
            Me.Refresh()

            ' When saving failed, the data stays buffered and closing offers to save it again.
            If SaveReceivedData() Then
                commdlConst.ShowMsgBox(My.Resources.MyRes.MSmbSaveComplete, MsgBoxStyle.Information, My.Resources.MyRes.MSmbSaveTitle)
                psRcvBuf = ""
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' OMX-SR's partitioned dump goes to SaveOldMemData, every other model's to SaveMemData.
    ''' </summary>
    Private Function SaveReceivedData() As Boolean
        If commdlConst.gsProductType = "OMX-SR" Then
            Return SaveOldMemData()
        End If
        Return SaveMemData()
    End Function

    ''' <summary>
    ''' Writes one file per Z separator line. Each file gets the text built from the ID header and
    ''' the data lines since the previous separator. It returns True if at least one file was
    ''' written and no error occurred.
    ''' </summary>
    Private Function SaveMemData() As Boolean
        Dim bRes As Boolean = False
        Dim sFileName As String = ""

        Cursor.Current = Cursors.WaitCursor

        '終了処理
        Try

            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()

            Dim i As Integer
            Dim sLines() As String
            Dim sSaveData As String = ""
            Dim sFields() As String
            Dim nSeq As Integer = 0
            Dim sbuf As String = ""
            Dim nValue As Integer

            sSaveData = ""

            sLines = psRcvBuf.Split(vbCrLf)

            nSeq = 0
            sFileName = ""

            ' The loop stops before the last element, which is the text after the final separator.
            For i = 0 To UBound(sLines) - 1
                If sLines(i) <> "" Then
                    If Microsoft.VisualBasic.Left(sLines(i), 1) = CODE_ID Then		'データヘッダの場合
                        lblLamp.Text = My.Resources.MyRes.MSlblStatSaving & System.IO.Path.GetFileName(sFileName)
                        lblLamp.Refresh()

                        sFields = sLines(i).Split(",")
                        'Header情報
                        sSaveData = My.Resources.MyRes.MSDeviceNumber + "," + sFields(HeaderInfoPos.ID).Replace(CODE_ID, "") + vbCrLf

                        ' The number after N selects the file number. Empty or non-numeric text
                        ' gives 0.
                        sbuf = sFields(HeaderInfoPos.hNumber).Replace("N", "")
                        If sbuf <> "" Then
                            If IsNumeric(sbuf) Then
                                nSeq = CInt(sbuf)
                            Else
                                nSeq = 0
                            End If
                        Else
                            nSeq = 0
                        End If
                        sSaveData &= My.Resources.MyRes.MSDataNumber & "," & sbuf & vbCrLf
                        sSaveData &= My.Resources.MyRes.fileTitleInterval & "," & sFields(HeaderInfoPos.hInterval).Replace("S", "") & vbCrLf

                        ' The year field gets "20" in front, and the time is written with ":00"
                        ' seconds.
                        sSaveData &= My.Resources.MyRes.fileTitleDate & ",20" & sFields(HeaderInfoPos.hYear).Replace("Y", "") & "/"
                        sSaveData &= sFields(HeaderInfoPos.hMonth).Replace("M", "") & "/"
                        sSaveData &= sFields(HeaderInfoPos.hDay).Replace("D", "") & " "
                        sSaveData &= sFields(HeaderInfoPos.hHour).Replace("H", "") & ":"
                        sSaveData &= sFields(HeaderInfoPos.hMinutes).Replace("M", "") & ":00" & vbCrLf

                        sSaveData &= vbCrLf
                        sSaveData &= My.Resources.MyRes.fileTitleValueClass & vbCrLf

                    ElseIf Microsoft.VisualBasic.Left(sLines(i), 1) = CODE_DATA Then

                        sFields = sLines(i).Split(",")
                        Select Case commdlConst.gsProductType
                            Case "OMX-SRM"
                                ' The value is zero-padded to four digits and given one decimal
                                ' place, so C123 becomes 012.3 and C5 becomes 000.5. A class of
                                ' C99 is written as "--".
                                sbuf = Microsoft.VisualBasic.Right("0000" & sFields(ValueClassPos.Value).Replace(CODE_DATA, ""), 4)
                                sFields(ValueClassPos.Value) = Mid(sbuf, 1, 3) & "." & Mid(sbuf, 4, 1)
                                If sFields(ValueClassPos.Cls) = "C99" Then
                                    sFields(ValueClassPos.Cls) = "C--"
                                End If

                                sSaveData &= sFields(ValueClassPos.Value) & ","        'Value
                                sSaveData &= sFields(ValueClassPos.Cls).Replace(CODE_DATA, "") & vbCrLf        'Class

                            ' This model writes only the value column. A class field is ignored.
                            Case "OMX-TDM"
                                sSaveData &= sFields(ValueClassPos.Value).Replace(CODE_DATA, "") & vbCrLf        'Value

                            Case "OMX-MITEVEX"
                                ' For OMX-MITEVEX the value is capped at 999 and written with four
                                ' digits, so 1200 becomes "0999". The class is capped at 50 and
                                ' divided by 10, so C35 gives 3.5 and C70 gives 5.0. CInt throws
                                ' on non-numeric text, which ends the whole save in the outer
                                ' Catch.
                                nValue = CInt(sFields(ValueClassPos.Value).Replace(CODE_DATA, ""))
                                If nValue > 999 Then nValue = 999
                                sFields(ValueClassPos.Value) = Format(nValue, "0000")

                                nValue = CInt(sFields(ValueClassPos.Cls).Replace(CODE_DATA, ""))
                                If nValue > 50 Then nValue = 50
                                sFields(ValueClassPos.Cls) = Format(nValue / 10, "0.0")

                                sSaveData &= sFields(ValueClassPos.Value).Replace(CODE_DATA, "") & ","        'Value
                                sSaveData &= sFields(ValueClassPos.Cls).Replace(CODE_DATA, "") & vbCrLf        'Class
                        End Select

                    ElseIf Microsoft.VisualBasic.Left(sLines(i), 1) = CODE_SEPARATE Then

                        sFileName = MakeNewFileName(nSeq)
                        If sFileName = "" Then
                            'ファイル名設定で失敗した場合
                            commdlConst.ShowMsgBox(My.Resources.MyRes.MSFileNameErr & vbCrLf & My.Resources.MyRes.MSFileNameRetry, MsgBoxStyle.OkOnly, "")
                            bRes = False
                            Exit Try
                        End If


                        Dim sw As New System.IO.StreamWriter(sFileName, False, System.Text.Encoding.GetEncoding("shift_jis"))

                        sw.Write(sSaveData)
                        sw.Close()
                        bRes = True
                        sSaveData = ""

                    End If
                End If
            Next

            ' Text left after the last separator, for example when no Z line arrived, is written
            ' to one more file under the last header's number.
            If sSaveData <> "" Then

                sFileName = MakeNewFileName(nSeq)
                If sFileName <> "" Then
                    Dim sw As New System.IO.StreamWriter(sFileName, False, System.Text.Encoding.GetEncoding("shift_jis"))
                    sw.Write(sSaveData)
                    sw.Close()
                    bRes = True
                Else
                    commdlConst.ShowMsgBox(My.Resources.MyRes.MSFileNameErr & vbCrLf & My.Resources.MyRes.MSFileNameRetry, MsgBoxStyle.OkOnly, "")
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            bRes = False
        End Try

        Cursor.Current = Cursors.Default
        SaveMemData = bRes

    End Function

    ''' <summary>
    ''' Parses the partitioned dump. Each partition starts after a header line, carries a
    ''' 3-character interval line and value,class lines, and ends at TERM, where it is written to
    ''' its own file. It returns True if at least one file was written and no error occurred.
    ''' </summary>
    Private Function SaveOldMemData() As Boolean
        Dim bRes As Boolean = False
        Dim sFileName As String

        Cursor.Current = Cursors.WaitCursor

        '終了処理
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()

            Dim nCnt As Integer
            Dim sLines() As String
            Dim sSaveData As String
            Dim sFields() As String
            Dim bHead As Boolean
            Dim nSeq As Integer
            Dim nPartition As Integer
            Dim nCount As Integer
            Dim sLastFile As String

            sSaveData = ""

            sLines = psRcvBuf.Split(vbCrLf)

            bHead = True
            nPartition = 1
            nSeq = 0
            nCount = 0
            sLastFile = ""
            For nCnt = 0 To sLines.Count - 1
                ' The first line, and the line right after each TERM, are skipped without being
                ' written.
                If bHead Then
                    bHead = False
                ElseIf sLines(nCnt) = CODE_TERM Then             'ファイル終端
                    ' FEND goes back into the file here, because RcvDataToBuffer replaced it with
                    ' TERM during reception.
                    sSaveData &= CODE_FEND & vbCrLf

                    sFileName = MakeNewFileNameOld(nPartition)
                    If sFileName = "" Then
                        'ファイル名設定で失敗した場合
                        commdlConst.ShowMsgBox(My.Resources.MyRes.MSFileNameErr & vbCrLf & My.Resources.MyRes.MSFileNameRetry, MsgBoxStyle.Critical, "")
                        bRes = False
                        Exit Try
                    End If

                    Dim sw As New System.IO.StreamWriter(sFileName, False, System.Text.Encoding.GetEncoding("shift_jis"))

                    sw.Write(sSaveData)
                    sw.Close()
                    sLastFile = sFileName
                    bRes = True
                    sSaveData = ""
                    ' nPartition is passed ByRef, so MakeNewFileNameOld may already have advanced
                    ' it past existing files. The next partition starts after the number actually
                    ' used.
                    nPartition = nPartition + 1
                    bHead = True

                    ' Each partition takes one sequence number per 1636 values, plus one.
                    nSeq += (nCount \ 1636) + 1
                    nCount = 0


                ElseIf sLines(nCnt) = CODE_END_OLD Then      'データ終端
                    If sSaveData <> "" Then
                        sSaveData &= sLines(nCnt) & vbCrLf
                        If sLastFile <> "" Then
                            Dim sw As New System.IO.StreamWriter(sLastFile, True, System.Text.Encoding.GetEncoding("shift_jis"))
                            sw.Write(sSaveData)
                            sw.Close()
                            bRes = True
                            sSaveData = ""
                        End If
                    End If

                ElseIf sLines(nCnt).Length = 3 Then      '最初（ファイル先頭）
                    'Header情報
                    sSaveData &= Hex(nSeq).ToUpper & "," & My.Resources.MyRes.MSPartitionNumber & vbCrLf
                    sSaveData &= My.Resources.MyRes.fileTitleInterval & "," & sLines(nCnt) & vbCrLf & vbCrLf
                    sSaveData &= My.Resources.MyRes.fileTitleValueClass & vbCrLf

                    sFileName = MakeNewFileNameOld(nPartition)
                    lblLamp.Text = My.Resources.MyRes.MSlblStatSaving & System.IO.Path.GetFileName(sFileName)

                ElseIf sLines(nCnt) <> "" Then
                    sFields = sLines(nCnt).Split(",")
                    If sFields.Count >= 2 Then     'OMX-SR Value, Class
                        sSaveData &= sFields(1) & "," & sFields(0) & vbCrLf
                    Else
                        sSaveData &= sLines(nCnt) & vbCrLf
                    End If
                    nCount += 1
                End If

            Next

            ' Pending text after the final TERM or END goes to a new partition file.
            If sSaveData <> "" Then
                sFileName = MakeNewFileNameOld(nPartition)
                If sFileName <> "" Then
                    Dim sw As New System.IO.StreamWriter(sFileName, False, System.Text.Encoding.GetEncoding("shift_jis"))

                    sw.Write(sSaveData)
                    sw.Close()
                    bRes = True
                Else
                    commdlConst.ShowMsgBox(My.Resources.MyRes.MSFileNameErr & vbCrLf & My.Resources.MyRes.MSFileNameRetry, MsgBoxStyle.Critical, "")
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            bRes = False
        End Try

        Cursor.Current = Cursors.Default
        SaveOldMemData = bRes

    End Function

    ''' <summary>
    ''' Tries the base name plus a two-digit number, such as data01.dat. While that file exists, it
    ''' increments n, which also changes the caller's variable, and switches to three digits above
    ''' 99, so it can reach data100.dat.
    ''' </summary>
    Private Function MakeNewFileNameOld(ByRef n As Integer) As String
        Dim rstr As String = ""
        Dim sfmt As String

        Try
            sfmt = "00"
            Do While True
                rstr = psFileName & Format(n, sfmt) & ".dat"
                If System.IO.File.Exists(rstr) Then
                    '既にファイルがある場合
                    n += 1          '辞めたはずのインクリメント
                    If n > 99 Then
                        sfmt = "000"
                    End If
                Else
                    Exit Do
                End If
            Loop

            MakeNewFileNameOld = rstr
            Exit Try

        Catch ex As Exception

            MakeNewFileNameOld = ""
        End Try

        If psFirstFileName = "" Then psFirstFileName = rstr
    End Function
    ''' <summary>
    ''' Tries the base name plus a three-digit number, such as data005.dat. If that exists, it tries
    ''' data005_1.dat, data005_2.dat and so on. Here n itself is never changed.
    ''' </summary>
    Private Function MakeNewFileName(ByRef n As Integer) As String
        Dim rstr As String = ""
        Dim sfmt As String
        Dim i As Integer

        Try
            sfmt = "000"

            i = 1

            rstr = psFileName & Format(n, sfmt) & ".dat"
            If System.IO.File.Exists(rstr) = False Then
                MakeNewFileName = rstr
                Exit Try
            End If
            Do While True
                rstr = psFileName & Format(n, sfmt) & "_" & i & ".dat"
                If System.IO.File.Exists(rstr) Then
                    '既にファイルがある場合
                    i += 1
                Else
                    Exit Do
                End If
            Loop

            MakeNewFileName = rstr
            Exit Try

        Catch ex As Exception
            MakeNewFileName = ""
        End Try

        If psFirstFileName = "" Then psFirstFileName = rstr
    End Function

    ''' <summary>
    ''' Clearing the flag on a port error lets the close and restart waits continue.
    ''' </summary>
    Private Sub SerialPort1_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs)
        pbRcvThd = False
    End Sub

End Class
