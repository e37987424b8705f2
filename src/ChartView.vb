' Shows one measurement series as a grid and as a two-series chart, with strength on the primary Y
' axis and classification on the secondary. SetFileName reads a file as Shift_JIS text, and
' FitDataGrid parses it into grid rows. The first column of each row comes from MakeTimeValue,
' using the measurement date, the collection interval and the row number. UpdateChart then
' rebuilds the chart from the grid. Live samples arrive through SetRcvData instead and go straight
' to the chart and a text box. Axis, unit and range controls rewrite the time column through
' UpdateTimeValue and redraw, while pbFormLoading silences their handlers during Init.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Imports System.Text
Public Class ChartView

    'データファイル名
    Private psFileName As String
    'データ収集周期
    Private pnInterval As Integer = 1
    'データ計測日時
    Private pdtMeasDate As Date = Nothing
    'フォーム初期化中にTrue
    Private pbFormLoading As Boolean
    '親フォーム
    Private poParentForm As Form
    '非選択データ非表示・非グローにしたかどうか
    Private pbShowAll As Boolean = True
    '下線をつける行
    Private pnHilightRowIndex As Integer = -1
    '下線をつける行以外の背景色
    Private pclLastBackColor As Color
    Private psProductType As String

    'データファイル名
    Public ReadOnly Property FileName() As String
        Get
            Return psFileName
        End Get
    End Property
    'データファイル名をセットする
    Public Sub SetFileName(ByVal sfn As String)
        ' Only a failure to read the file reaches the message box, because FitDataGrid and
        ' UpdateChart swallow their own errors; psFileName then keeps its previous value.
        Try
            ' An empty name only retitles the window for data being received live and leaves the
            ' current grid and chart as they are.
            If sfn = "" Then
                Me.Text = My.Resources.MyRes.CVtitle & " - [受信中のデータ]"
                Exit Sub
            End If
            Me.Text = My.Resources.MyRes.CVtitle & " - [" & System.IO.Path.GetFileName(sfn) & "]"
            Dim s As String
            '文字コードを指定してStreamReaderオブジェクトを作成
            Dim sr As New System.IO.StreamReader(sfn, System.Text.Encoding.GetEncoding("shift_jis"))
            '内容をすべて読み込む
            s = sr.ReadToEnd()
            sr.Close()
            sr.Dispose()
            psFileName = sfn

            'データファイルを画面に表示する。
            FitDataGrid(s)
            'リストデータからChartを更新する。
            UpdateChart()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    '初期化
    Private Sub ChartView_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        lblDateCap.Text = My.Resources.MyRes.CVlblMeasDate
        lblIntervalCap.Text = My.Resources.MyRes.CVlblInterval
        btnPrint.Text = My.Resources.MyRes.CVbtnPrint
        btnEditDate.Text = My.Resources.MyRes.CVbtnEditDT
        lblDataList.Text = My.Resources.MyRes.CVlblData
        clmValue.HeaderText = My.Resources.MyRes.CVStrength
        clmClass.HeaderText = My.Resources.MyRes.CVClassification
        btnDrawbySelected.Text = My.Resources.MyRes.CVbtnPlotRange
        btnDrawAll.Text = My.Resources.MyRes.CVbtnPlotAll
        gbxXaxis.Text = My.Resources.MyRes.CVXaxis
        rbDateTime.Text = My.Resources.MyRes.CVXaxisDateTime
        rbPassTime.Text = My.Resources.MyRes.CVPassing
        gbxYaxis.Text = My.Resources.MyRes.CVYaxis
        chkValue.Text = My.Resources.MyRes.CVStrength
        chkClass.Text = My.Resources.MyRes.CVClassification
        ' For Japanese, stacked text writes the Y-axis titles one character per line down the
        ' axis; other languages let the chart choose the orientation.
        If My.Resources.MyRes.Lang = "jp" Then
            Me.Chart1.ChartAreas(0).AxisY.TextOrientation = TextOrientation.Stacked
            Me.Chart1.ChartAreas(0).AxisY2.TextOrientation = TextOrientation.Stacked
        Else
            Me.Chart1.ChartAreas(0).AxisY.TextOrientation = TextOrientation.Auto
            Me.Chart1.ChartAreas(0).AxisY2.TextOrientation = TextOrientation.Auto
        End If
        Me.Chart1.ChartAreas(0).AxisY.Title = My.Resources.MyRes.CVStrength
        Me.Chart1.ChartAreas(0).AxisY2.Title = My.Resources.MyRes.CVClassification
    End Sub
    ''' <summary>
    ''' Restores the axis mode and the elapsed-time unit from My.Settings and styles the chart.
    ''' Errors are swallowed, but pbFormLoading is still cleared because that assignment sits
    ''' outside the Try.
    ''' </summary>
    Public Sub Init()
        'フォーム初期化中にTrue
        pbFormLoading = True
        Try
            lblDateCap.Text = My.Resources.MyRes.CVlblMeasDate
            lblIntervalCap.Text = My.Resources.MyRes.CVlblInterval
            btnPrint.Text = My.Resources.MyRes.CVbtnPrint
            btnEditDate.Text = My.Resources.MyRes.CVbtnEditDT
            lblDataList.Text = My.Resources.MyRes.CVlblData
            clmDateTime.HeaderText = My.Resources.MyRes.CVlblMeasDate
            clmValue.HeaderText = My.Resources.MyRes.CVStrength
            clmClass.HeaderText = My.Resources.MyRes.CVClassification
            btnDrawbySelected.Text = My.Resources.MyRes.CVbtnPlotRange
            btnDrawAll.Text = My.Resources.MyRes.CVbtnPlotAll
            gbxXaxis.Text = My.Resources.MyRes.CVXaxis
            rbDateTime.Text = My.Resources.MyRes.CVXaxisDateTime
            rbPassTime.Text = My.Resources.MyRes.CVPassing
            ' Index 0 is minutes and 1 is seconds; nPassTimeUnit stores this index, and
            ' MakeTimeValue tells the units apart by comparing the selected item with the minutes
            ' caption.
            cobHMS.Items.Clear()
            cobHMS.Items.Add(My.Resources.MyRes.CVXaxisMinutes)
            cobHMS.Items.Add(My.Resources.MyRes.CVXaxisSecond)
            gbxYaxis.Text = My.Resources.MyRes.CVYaxis
            chkValue.Text = My.Resources.MyRes.CVStrength
            chkClass.Text = My.Resources.MyRes.CVClassification
            If My.Resources.MyRes.Lang = "jp" Then      '英語版予定が現在日本語だけなので文言だけの対応
                Me.Chart1.ChartAreas(0).AxisY.TextOrientation = TextOrientation.Stacked
                Me.Chart1.ChartAreas(0).AxisY2.TextOrientation = TextOrientation.Stacked
            Else
                Me.Chart1.ChartAreas(0).AxisY.TextOrientation = TextOrientation.Auto
                Me.Chart1.ChartAreas(0).AxisY2.TextOrientation = TextOrientation.Auto
            End If
            Me.Chart1.ChartAreas(0).AxisY.Title = My.Resources.MyRes.CVStrength
            Me.Chart1.ChartAreas(0).AxisY2.Title = My.Resources.MyRes.CVClassification
            ' Any saved unit other than 0 selects seconds.
            If My.Settings.nPassTimeUnit = 0 Then
                cobHMS.SelectedIndex = 0
            Else
                cobHMS.SelectedIndex = 1
            End If
            cobHMS.Refresh()
            ' nTimeAxis 0 means absolute date-time on the X axis. Any other value means elapsed
            ' time, whose column header is the pass-time caption followed by the chosen unit in
            ' parentheses.
            If My.Settings.nTimeAxis = 0 Then
                rbDateTime.Checked = True
                dgvPlotData.Columns(Me.clmDateTime.Index).HeaderText = My.Resources.MyRes.CVXaxisDateTime
                cobHMS.Enabled = False
            Else
                rbPassTime.Checked = True
                cobHMS.Enabled = True
                dgvPlotData.Columns(Me.clmDateTime.Index).HeaderText = My.Resources.MyRes.CVPassTime & "(" & cobHMS.SelectedItem.ToString() & ")"
            End If
            chkClass.Checked = True
            chkValue.Checked = True
            ' Zooming and drag selection are turned off, so the axis ranges stay as UpdateChart
            ' and AddPointToChart set them.
            Me.Chart1.ChartAreas(0).AxisX.ScaleView.Zoomable = False
            Me.Chart1.ChartAreas(0).AxisY.ScaleView.Zoomable = False
            Me.Chart1.ChartAreas(0).CursorX.IsUserSelectionEnabled = False
            Me.Chart1.ChartAreas(0).CursorY.IsUserSelectionEnabled = False
            Me.Chart1.ChartAreas(0).CursorX.LineColor = Color.LightGray

            Me.Chart1.Series(0).BorderWidth = 3
            Me.Chart1.Series(1).BorderWidth = 3
            Me.Chart1.ChartAreas(0).AxisX.LineWidth = 3
            Me.Chart1.ChartAreas(0).AxisY.LineWidth = 2
            Me.Chart1.ChartAreas(0).AxisY2.LineWidth = 2
            ' The classification series and its secondary axis start hidden. With pbFormLoading
            ' still True the check-box handler returns early, so the series and axis state are set
            ' directly below.
            chkClass.Checked = False
            Me.Chart1.Series(1).Enabled = chkClass.Checked
            Me.Chart1.ChartAreas(0).AxisY2.Enabled = AxisEnabled.False

        Catch ex As Exception

        End Try
        'フォーム初期化完了
        pbFormLoading = False
    End Sub

    ''' <summary>
    ''' Entry point for one received line of live data; unlike file data, it is added to the chart
    ''' without creating a grid row.
    ''' </summary>
    Public Sub SetRcvData(data As String)
        AddPointToChart(data)
    End Sub

    'Chartにデータを追加する。
    Private Sub AddPointToChart(ByVal data As String)
        Dim nCount As Integer
        Dim i As Integer
        Dim val() As String
        Dim d As Double

        Try
            If Not IsNothing(data) Then
                txtSampledData.AppendText(data & vbNewLine)

                'データをチャートに追加する。

                val = data.Split(",")
                '強度、クラスは順番にデータ化していく。
                For i = 0 To Me.Chart1.Series.Count - 1
                    d = 99
                    Try
                        d = Double.Parse(val(i))
                    Catch ex As Exception
                        d = 99          '99はエラー値
                    End Try
                    Me.Chart1.Series.Item(i).Points.AddY(d)
                Next

                'グラフが見切れるような場合グラフの大きさを全体に広げる。
                nCount = Me.Chart1.Series(0).Points.Count
                ' When the strength series has more points than the X-axis maximum, the maximum
                ' grows by 100. For example, it goes from 100 to 200 on the 101st sample, so newer
                ' points stay inside the plot area.
                If nCount > Me.Chart1.ChartAreas(0).AxisX.Maximum Then
                    Me.Chart1.ChartAreas(0).AxisX.Maximum += 100
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Parses the file text line by line. A single-field first line can supply the measurement
    ''' date. Two-field lines are treated as headers until a column-header line fixes the field
    ''' order, and each one after that is a data row. Lines with any other field count are skipped.
    ''' Earlier rows, labels, date, interval, highlight and show-all state are reset before parsing
    ''' starts.
    ''' </summary>
    Private Sub FitDataGrid(ByVal s As String)
        If s = "" Then Exit Sub
        Try
            Dim i As Integer
            Dim nRow As Integer
            Dim sLine As String
            Dim sFields() As String
            Dim nLayout As Integer
            Dim sLines() As String
            Dim sFirst As String
            Dim sSecond As String

            ' Splitting on LF and stripping CR from each line accepts both CRLF and LF files;
            ' blank lines are skipped.
            sLines = s.Split(vbLf)
            nLayout = 0
            nRow = 0
            lblDate.Text = ""
            lblInterval.Text = ""
            dgvPlotData.Rows.Clear()
            pbShowAll = True
            pnHilightRowIndex = -1
            pdtMeasDate = Nothing
            pnInterval = 1
            'dataファイルを分解するオブジェクト。
            For i = 0 To sLines.Count - 1
                sLine = sLines(i).Replace(vbCr, "")
                If sLine = "" Then Continue For

                sFields = sLine.Split(",") 'valファイルを1行づつ処理

                ' Only the first line counts here, and only when it parses as a date; the interval
                ' is then set to 1.
                If sFields.Count = 1 Then   '計測日時が入力されている
                    If i = 0 Then
                        If sFields(0) <> "" Then
                            If IsDate(sFields(0)) Then
                                lblDate.Text = sFields(0)
                                pdtMeasDate = sFields(0)
                                pnInterval = 1
                                lblInterval.Text = pnInterval.ToString
                            End If
                        End If
                    End If
                ElseIf sFields.Count = 2 Then   'データ項目ラベル数
                    ' Numeric fields are normalized: with a decimal point they keep one decimal
                    ' place, otherwise none. For example, "3.14" becomes "3.1" and "007" becomes
                    ' "7", while text such as "--" passes through unchanged.
                    If sFields(0) <> "" Then
                        If IsNumeric(sFields(0)) Then
                            If InStr(sFields(0), ".") <> 0 Then
                                sFirst = Format(Val(sFields(0)), "0.0")
                            Else
                                sFirst = Format(Val(sFields(0)), "0")
                            End If
                        Else
                            sFirst = sFields(0)
                        End If
                    Else
                        sFirst = sFields(0)
                    End If
                    If sFields(1) <> "" Then
                        If IsNumeric(sFields(1)) Then
                            If InStr(sFields(1), ".") <> 0 Then
                                sSecond = Format(Val(sFields(1)), "0.0")
                            Else
                                sSecond = Format(Val(sFields(1)), "0")
                            End If
                        Else
                            sSecond = sFields(1)
                        End If
                    Else
                        sSecond = sFields(1)
                    End If
                    ' Once a header has set nLayout, every later two-field line is a data row and
                    ' the date and interval checks are no longer reached. Those lines must therefore
                    ' come before the header.
                    If nLayout = 1 Then      '強度、分類の順番
                        ' Layout 1 means the file lists strength then classification, and layout 2
                        ' the reverse; either way the grid holds time, strength and
                        ' classification. nRow counts data rows only, so header lines do not shift
                        ' the computed times.
                        dgvPlotData.Rows.Add(MakeTimeValue(nRow), sFirst, sSecond)
                        nRow += 1
                    ElseIf nLayout = 2 Then   '識別、強度
                        dgvPlotData.Rows.Add(MakeTimeValue(nRow), sSecond, sFirst)
                        nRow += 1
                    ElseIf (InStr(sLine, "計測日時") Or InStr(sLine, "Measuring date")) Then
                        If sFields(1) <> "" Then
                            If IsDate(sFields(1)) Then
                                pdtMeasDate = ConvertJPTime(sFields(1))
                                lblDate.Text = Format(pdtMeasDate, "d") & " " & Format(pdtMeasDate, "HH:mm:ss")
                            Else
                                pdtMeasDate = Now()
                                lblDate.Text = sFields(1)
                            End If
                        Else
                            pdtMeasDate = Now()
                            lblDate.Text = sFields(1)
                        End If
                    ElseIf (InStr(sLine, "周期(秒)") Or InStr(sLine, "Interval(sec")) Then
                        If (InStr(sLine, "収集周期(秒)") Or InStr(sLine, "Interval(sec")) Then
                            Try
                                pnInterval = CInt(sFields(1))
                                lblInterval.Text = pnInterval.ToString
                            Catch ex As Exception
                                lblInterval.Text = sFields(1)
                            End Try
                        Else
                            Try
                                pnInterval = CInt(sFields(0))
                                lblInterval.Text = pnInterval.ToString
                            Catch ex As Exception
                                lblInterval.Text = sFields(0)
                            End Try
                        End If
                    ElseIf InStr(sLine, "識別,強度") Then
                        nLayout = 2
                    ElseIf (InStr(sLine, "Strength") Or InStr(sLine, "強度")) Then
                        nLayout = 1
                    End If
                End If
            Next

            ' Title 0 names the model and product type; titles 1 and 2 carry the date and interval
            ' but stay hidden until btnPrint_Click shows them for printing.
            Chart1.Titles(0).Text = My.Resources.MyRes.ModelName & " ( " & commdlConst.gsProductType & " )"
            Chart1.Titles(1).Text = My.Resources.MyRes.CVlblMeasDate & lblDate.Text
            Chart1.Titles(1).Visible = False
            Chart1.Titles(2).Text = My.Resources.MyRes.CVlblInterval & lblInterval.Text
            Chart1.Titles(2).Visible = False
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Builds the time-column text for data row n. In date-time mode it is the measurement date
    ''' plus n times the interval in seconds; with a 5-second interval, n = 3 is 15 seconds after
    ''' the start. Without a date, or with a non-positive interval, it is just n. In elapsed mode it
    ''' is interval times n in seconds, or that value divided by 60 and truncated for minutes:
    ''' interval 5 and n = 30 give 150 seconds or 2 minutes. Errors return an empty string.
    ''' </summary>
    Public Function MakeTimeValue(ByVal n As Integer) As String
        Dim s As String = ""
        Dim dt As Date
        Try
            If rbDateTime.Checked Then   '日付時刻
                If pdtMeasDate <> Nothing Then
                    If pnInterval > 0 Then
                        dt = pdtMeasDate.AddSeconds(pnInterval * n)
                        s = Format(dt, "d") & " " & Format(dt, "HH:mm:ss")
                    Else
                        s = n
                    End If
                Else
                    s = n
                End If
            Else              '経過時刻
                If pnInterval > 0 Then
                    If cobHMS.SelectedItem = My.Resources.MyRes.CVXaxisMinutes Then   '単位が分
                        s = Int((pnInterval * n) / 60)
                    Else
                        s = pnInterval * n
                    End If
                Else
                    s = n
                End If
            End If
        Catch ex As Exception

        End Try
        Return s
    End Function
    ''' <summary>
    ''' Clears both series and replots them from the grid, so points added live by AddPointToChart
    ''' are removed here. The X-axis label interval is a tenth of the row count, so 250 rows put a
    ''' label every 25 rows.
    ''' </summary>
    Private Sub UpdateChart()
        Cursor.Current = Cursors.WaitCursor
        Dim n As Integer

        Try
            Chart1.Series(0).Points.Clear()
            Chart1.Series(0).BorderWidth = 3
            Chart1.Series(0).Color = ColorTranslator.FromOle(RGB(255, 0, 255))
            Chart1.Series(0).LegendText = My.Resources.MyRes.CVStrength
            Chart1.Series(1).Points.Clear()
            Chart1.Series(1).BorderWidth = 3
            Chart1.Series(1).LegendText = My.Resources.MyRes.CVClassification
            Chart1.Series(1).Color = Color.DarkBlue

            Chart1.ChartAreas(0).AxisX.Title = dgvPlotData.Columns(Me.clmDateTime.Index).HeaderText
            With Chart1.ChartAreas(0).AxisX
                .IsStartedFromZero = False
                .MajorGrid.LineDashStyle = ChartDashStyle.NotSet
                .IntervalOffset = 1
                .Interval = Int(dgvPlotData.Rows.Count / 10)
                .MajorTickMark.Interval = Int(dgvPlotData.Rows.Count / 10)
                .MajorTickMark.TickMarkStyle = TickMarkStyle.InsideArea
                If rbDateTime.Checked Then
                    .Title = My.Resources.MyRes.CVXaxisDateTime
                End If
            End With
            If rbDateTime.Checked Then
                Chart1.Series(0).XValueType = ChartValueType.Date
                Chart1.Series(1).XValueType = ChartValueType.Date
            Else
                Chart1.Series(0).XValueType = ChartValueType.Int32
                Chart1.Series(1).XValueType = ChartValueType.Int32
            End If
            Dim sPrevClass As String = ""
            For n = 0 To dgvPlotData.Rows.Count - 1        'Rowsから値を取得する。
                ' With pbShowAll False, only rows tagged "1" by btnDrawbySelected are plotted.
                ' Each point's Tag stores its grid row index, which Chart1_CursorPositionChanging
                ' uses to find the row, since point positions stop matching row numbers once rows
                ' are filtered out.
                If pbShowAll Or dgvPlotData.Rows(n).Tag = "1" Then
                    Chart1.Series(0).Points.AddXY(dgvPlotData.Rows(n).Cells(Me.clmDateTime.Index).Value, dgvPlotData.Rows(n).Cells(Me.clmValue.Index).Value)
                    Chart1.Series(0).Points.Last.Tag = CStr(n)
                    Chart1.Series(1).Points.AddXY(dgvPlotData.Rows(n).Cells(Me.clmDateTime.Index).Value, dgvPlotData.Rows(n).Cells(Me.clmClass.Index).Value)
                    Chart1.Series(1).Points.Last.Tag = CStr(n)
                    'Nothing/zizroをグラフ表示から消す。
                    If dgvPlotData.Rows(n).Cells(Me.clmClass.Index).Value = "--" Or sPrevClass = "--" Then
                        Chart1.Series(1).Points.Last.Color = Color.Transparent
                    End If
                    sPrevClass = dgvPlotData.Rows(n).Cells(Me.clmClass.Index).Value.ToString
                End If
            Next

        Catch ex As Exception

        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only rbDateTime is handled; choosing the elapsed-time button unchecks it, which raises this
    ''' same event. The handler saves the mode, enables the unit combo only for elapsed time,
    ''' retitles the time column and recomputes every time value.
    ''' </summary>
    Private Sub rbDateTime_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbDateTime.CheckedChanged
        If pbFormLoading Then Exit Sub
        Try

            If rbDateTime.Checked Then
                My.Settings.nTimeAxis = 0
                cobHMS.Enabled = False
                dgvPlotData.Columns(Me.clmDateTime.Index).HeaderText = My.Resources.MyRes.CVXaxisDateTime
                Call UpdateTimeValue()
            Else
                My.Settings.nTimeAxis = 1
                cobHMS.Enabled = True
                dgvPlotData.Columns(Me.clmDateTime.Index).HeaderText = My.Resources.MyRes.CVPassTime & "(" & cobHMS.SelectedItem.ToString() & ")"
                Call UpdateTimeValue()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the unit index and recomputes the elapsed times in the new unit before redrawing.
    ''' </summary>
    Private Sub cobHMS_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cobHMS.SelectedIndexChanged
        If pbFormLoading Then Exit Sub
        Try
            My.Settings.nPassTimeUnit = cobHMS.SelectedIndex
            dgvPlotData.Columns(Me.clmDateTime.Index).HeaderText = My.Resources.MyRes.CVPassTime & "(" & cobHMS.SelectedItem.ToString() & ")"
            Call UpdateTimeValue()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rewrites every row's time cell from its row index, so the column follows the current date,
    ''' interval, mode and unit, then redraws the chart from the grid.
    ''' </summary>
    Public Sub UpdateTimeValue()
        Try
            Dim n As Integer
            For n = 0 To dgvPlotData.Rows.Count - 1        'Rowsから値を取得する。
                dgvPlotData.Rows(n).Cells(Me.clmDateTime.Index).Value = MakeTimeValue(n)
            Next
            Call UpdateChart()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' At least one series must stay on. Unchecking the last one checks it again, which raises this
    ''' event once more and redraws with the box checked.
    ''' </summary>
    Private Sub chkValue_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkValue.CheckedChanged
        If pbFormLoading Then Exit Sub
        If Not chkValue.Checked And Not chkClass.Checked Then
            chkValue.Checked = True
            Exit Sub
        End If
        Chart1.Series(0).Enabled = chkValue.Checked    '強度
        Call UpdateChart()
    End Sub

    ''' <summary>
    ''' Same guard as for strength; the secondary axis is shown only while the classification series
    ''' is.
    ''' </summary>
    Private Sub chkClass_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkClass.CheckedChanged
        If pbFormLoading Then Exit Sub
        If Not chkClass.Checked And Not chkValue.Checked Then
            chkClass.Checked = True
            Exit Sub
        End If
        Chart1.Series(1).Enabled = chkClass.Checked    '分類・ラベル
        If chkClass.Checked Then
            Chart1.ChartAreas(0).AxisY2.Enabled = AxisEnabled.True
        Else
            Chart1.ChartAreas(0).AxisY2.Enabled = AxisEnabled.False
        End If
        Call UpdateChart()
    End Sub
    ''' <summary>
    ''' Turns the current selection into the plot range. Selected rows are tinted light blue, tagged
    ''' "1" and deselected, while every other row is reset to white with an empty tag. If the
    ''' cursor-shaded row is among them, its restore colour is updated to match.
    ''' </summary>
    Private Sub btnDrawbySelected_Click(sender As System.Object, e As System.EventArgs) Handles btnDrawbySelected.Click
        Try
            Dim n As Integer
            For n = 0 To dgvPlotData.Rows.Count - 1        'Rowsから値を取得する。
                If dgvPlotData.Rows(n).Selected Then
                    dgvPlotData.Rows(n).Cells(0).Style.BackColor = Color.LightBlue
                    dgvPlotData.Rows(n).Cells(1).Style.BackColor = Color.LightBlue
                    dgvPlotData.Rows(n).Cells(2).Style.BackColor = Color.LightBlue
                    dgvPlotData.Rows(n).Tag = "1"
                    dgvPlotData.Rows(n).Selected = False
                Else
                    dgvPlotData.Rows(n).Cells(0).Style.BackColor = Color.White
                    dgvPlotData.Rows(n).Cells(1).Style.BackColor = Color.White
                    dgvPlotData.Rows(n).Cells(2).Style.BackColor = Color.White
                    dgvPlotData.Rows(n).Tag = ""
                End If
                If pnHilightRowIndex = n Then
                    If dgvPlotData.Rows(n).Tag = "1" Then
                        pclLastBackColor = Color.LightBlue
                    Else
                        pclLastBackColor = Color.White
                    End If
                End If
            Next
            pbShowAll = False
            Call UpdateChart()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears all range colouring and the selection; rows keep their tags, but pbShowAll True makes
    ''' UpdateChart ignore them.
    ''' </summary>
    Private Sub btnDrawAll_Click(sender As System.Object, e As System.EventArgs) Handles btnDrawAll.Click
        Try
            Dim n As Integer
            For n = 0 To dgvPlotData.Rows.Count - 1        'Rowsから値を取得する。
                dgvPlotData.Rows(n).Cells(0).Style.BackColor = Color.White
                dgvPlotData.Rows(n).Cells(1).Style.BackColor = Color.White
                dgvPlotData.Rows(n).Cells(2).Style.BackColor = Color.White
                dgvPlotData.Rows(n).Selected = False
            Next
            pclLastBackColor = Color.White
            pbShowAll = True
            Call UpdateChart()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Plotting a range needs at least two selected rows.
    ''' </summary>
    Private Sub dgvPlotData_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvPlotData.SelectionChanged
        If dgvPlotData.SelectedRows.Count <= 1 Then
            btnDrawbySelected.Enabled = False
        Else
            btnDrawbySelected.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Treats the new cursor X position as a 1-based point number, so position 1 selects point 0,
    ''' and the point's Tag gives the grid row. The previously shaded row gets its saved colour back
    ''' before the new row is shaded light gray.
    ''' </summary>
    Private Sub Chart1_CursorPositionChanging(sender As Object, e As CursorEventArgs) Handles Chart1.CursorPositionChanging
        Try
            Dim nRow As Integer
            Dim nPoint As Integer
            nPoint = CInt(e.NewPosition - 1)
            If nPoint >= 0 And nPoint < Me.Chart1.Series(0).Points.Count Then
                nRow = Me.Chart1.Series(0).Points(nPoint).Tag
            Else
                Exit Sub
            End If
            If nRow >= 0 And nRow < dgvPlotData.Rows.Count Then
                If pnHilightRowIndex >= 0 Then
                    dgvPlotData.Rows(pnHilightRowIndex).Cells(Me.clmDateTime.Index).Style.BackColor = pclLastBackColor
                    dgvPlotData.Rows(pnHilightRowIndex).Cells(Me.clmValue.Index).Style.BackColor = pclLastBackColor
                    dgvPlotData.Rows(pnHilightRowIndex).Cells(Me.clmClass.Index).Style.BackColor = pclLastBackColor
                End If
                pnHilightRowIndex = nRow
                pclLastBackColor = dgvPlotData.Rows(nRow).Cells(Me.clmDateTime.Index).Style.BackColor
                dgvPlotData.Rows(nRow).Cells(Me.clmDateTime.Index).Style.BackColor = Color.LightGray
                dgvPlotData.Rows(nRow).Cells(Me.clmValue.Index).Style.BackColor = Color.LightGray
                dgvPlotData.Rows(nRow).Cells(Me.clmClass.Index).Style.BackColor = Color.LightGray
                ' Mono's grid does not repaint a cell whose style changes, so the whole grid is redrawn.
                dgvPlotData.Invalidate()

                Dim nCount As Integer
                ' Counts the rows visible from the first displayed one; nCount starts at 1 for
                ' that row and stops at the first row that is not displayed.
                Dim i As Integer = dgvPlotData.FirstDisplayedScrollingRowIndex
                nCount = 1
                Do
                    i += 1
                    If i > dgvPlotData.Rows.Count - 1 Then Exit Do
                    If dgvPlotData.Rows(i).Displayed Then
                        nCount += 1
                    Else
                        Exit Do
                    End If
                Loop
                ' Scrolls only when the row is off screen. Above the view, it becomes the second
                ' visible row, or the first for row 0. Below the view, it is brought near the
                ' bottom: with 10 visible rows and nRow 25, the first displayed row becomes 17.
                If dgvPlotData.FirstDisplayedScrollingRowIndex > nRow Then
                    If nRow > 0 Then
                        dgvPlotData.FirstDisplayedScrollingRowIndex = nRow - 1
                    Else
                        dgvPlotData.FirstDisplayedScrollingRowIndex = nRow
                    End If
                Else
                    If nRow >= dgvPlotData.FirstDisplayedScrollingRowIndex + nCount Then
                        dgvPlotData.FirstDisplayedScrollingRowIndex = nRow - nCount + 2
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses the saved printer when it is valid and otherwise keeps the current one. It then applies
    ''' the saved orientation and the first listed paper size whose kind matches the saved one. A
    ''' setup failure shows an error and cancels printing. Print(True) shows the print dialog first.
    ''' </summary>
    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try
            If Chart1.Printing.PrintDocument.DefaultPageSettings.PrinterSettings.PrinterName <> My.Settings.sPrinterName Then
                Dim sDef As String
                sDef = Chart1.Printing.PrintDocument.DefaultPageSettings.PrinterSettings.PrinterName
                Chart1.Printing.PrintDocument.DefaultPageSettings.PrinterSettings.PrinterName = My.Settings.sPrinterName
                If Chart1.Printing.PrintDocument.DefaultPageSettings.PrinterSettings.IsValid = False Then
                    Chart1.Printing.PrintDocument.DefaultPageSettings.PrinterSettings.PrinterName = sDef
                End If
            End If
            Chart1.Printing.PrintDocument.DefaultPageSettings.Landscape = My.Settings.bLandscape
            Dim papr As System.Drawing.Printing.PaperKind
            Dim pap As System.Drawing.Printing.PaperSize

            papr = CType(My.Settings.nPaperSize, System.Drawing.Printing.PaperKind)

            For Each pap In Chart1.Printing.PrintDocument.PrinterSettings.PaperSizes
                If pap.Kind = papr Then
                    Chart1.Printing.PrintDocument.DefaultPageSettings.PaperSize = pap
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(My.Resources.MyRes.CVPrintErr, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End Try
        '印刷時表示するタイトルの表示
        Chart1.Titles(1).Visible = True
        Chart1.Titles(2).Visible = True
        'グラフ印刷
        Chart1.Printing.Print(True)
        'グラフ印刷後のタイトル非表示
        Chart1.Titles(1).Visible = False
        Chart1.Titles(2).Visible = False
        Try
            ' Whatever printer, orientation and paper remain after printing are saved for the next
            ' print.
            My.Settings.sPrinterName = Chart1.Printing.PrintDocument.DefaultPageSettings.PrinterSettings.PrinterName
            My.Settings.bLandscape = Chart1.Printing.PrintDocument.DefaultPageSettings.Landscape
            My.Settings.nPaperSize = Chart1.Printing.PrintDocument.DefaultPageSettings.PaperSize.Kind
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads fixed character positions in a yyyy?MM?dd?HH?mm?ss layout: year at 1-4, month at 6-7,
    ''' day at 9-10, and the time parts at 12, 15 and 18. The separators are never checked. A field
    ''' that fails to convert, including one from a short string, makes the function return Nothing.
    ''' </summary>
    Private Function ConvertJPTime(ByVal s As String) As Date
        Dim nYear As Integer
        Dim nMonth As Integer
        Dim nDay As Integer
        Dim nHour As Integer
        Dim nMinute As Integer
        Dim nSecond As Integer
        Dim dt As Date
        Try
            nYear = Mid(s, 1, 4)
            nMonth = Mid(s, 6, 2)
            nDay = Mid(s, 9, 2)
            nHour = Mid(s, 12, 2)
            nMinute = Mid(s, 15, 2)
            nSecond = Mid(s, 18, 2)

            ' DateSerial builds the day first, and the hours, minutes and seconds are then added
            ' to it.
            dt = DateSerial(nYear, nMonth, nDay)

            dt = dt.AddHours(nHour)
            dt = dt.AddMinutes(nMinute)
            dt = dt.AddSeconds(nSecond)
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Opens the date editor with the current date and file name. On OK, the returned text is
    ''' parsed with ConvertJPTime, and the label, print title and every time value follow the new
    ''' date. The dialog form is disposed afterwards in either case.
    ''' </summary>
    Private Sub btnEditDate_Click(sender As System.Object, e As System.EventArgs) Handles btnEditDate.Click
        Dim frm As New EditDate
        Try
            frm.SetDateTime(pdtMeasDate, psFileName)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                pdtMeasDate = ConvertJPTime(frm.NewDateStr)
                lblDate.Text = Format(pdtMeasDate, "d") & " " & Format(pdtMeasDate, "HH:mm:ss")
                Chart1.Titles(1).Text = My.Resources.MyRes.CVlblMeasDate & lblDate.Text
                Call UpdateTimeValue()
            End If
        Catch ex As Exception

        End Try
        frm.Dispose()
    End Sub

End Class
