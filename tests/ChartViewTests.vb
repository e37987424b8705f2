Imports System.Reflection
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' The chart window's jobs, each through ChartView as MainForm opens it (Init, SetFileName, Show)
''' on a data file written here in the program's format.
''' </summary>
Public Class ChartViewTests

    ''' <summary>
    ''' Every data file's date line uses this start time, and the expected time-column texts are
    ''' this value plus multiples of the interval.
    ''' </summary>
    Private Shared ReadOnly pdtStart As New Date(2026, 12, 15, 10, 30, 0)

    'Writes the file (Shift-JIS), opens the window with the given X axis settings and runs the job.
    Private Shared Sub WithView(sInterval As String, oData As String(), oJob As Action(Of ChartView), Optional nAxis As Integer = 0, Optional nUnit As Integer = 0)
        ' A fresh name for each call keeps tests from reading each other's files; the Finally
        ' block removes it.
        Dim sFile = Path.Combine(Path.GetTempPath(), "chartview_" & Guid.NewGuid().ToString("N") & ".dat")
        ' The file is laid out as the view parses it: interval line, date line, a blank line, the
        ' header, then the data rows. The backslash before each slash keeps a literal slash
        ' whatever the culture's date separator is.
        Dim oLines = {"収集周期(秒)," & sInterval, "計測日時," & pdtStart.ToString("yyyy\/MM\/dd HH:mm:ss"), "", "強度,分類"}.Concat(oData)
        File.WriteAllText(sFile, String.Join(vbCrLf, oLines) & vbCrLf, Text.Encoding.GetEncoding("shift_jis"))
        ' The axis mode and elapsed-time unit are shared settings, so each test sets them before
        ' the window is created to start from a known mode.
        Global.MITEVEX.My.Settings.nTimeAxis = nAxis
        Global.MITEVEX.My.Settings.nPassTimeUnit = nUnit
        Dim oView As New ChartView
        Try
            oView.Init()
            oView.SetFileName(sFile)
            oView.Show()
            ' Pumping for up to 2 s lets the shown window load and lay out before the job touches
            ' its controls. The result is not checked.
            ModalAnswerer.PumpUntil(Function() oView.Visible, 2000)
            oJob(oView)
        Finally
            ' Closing in Finally means a failed assertion does not leave a window open for the
            ' next test.
            oView.Close()
            File.Delete(sFile)
        End Try
    End Sub

    Private Shared Function Rows(n As Integer) As String()
        ' Rows(3) gives "0100,1.5", "0101,1.5", "0102,1.5": each row has its own strength and all
        ' share one class.
        Return Enumerable.Range(0, n).Select(Function(i) (100 + i).ToString("0000") & ",1.5").ToArray()
    End Function

    Private Shared Function TimeText(dt As Date) As String
        ' This uses the same Format calls as the view's expected text, so it follows the current
        ' culture's short date.
        Return Format(dt, "d") & " " & Format(dt, "HH:mm:ss")
    End Function

    Private Shared Function Cell(v As ChartView, nRow As Integer, nCol As Integer) As String
        ' Column 0 is time, column 1 strength and column 2 class, as the assertions use them.
        Return CStr(v.dgvPlotData.Rows(nRow).Cells(nCol).Value)
    End Function

    <Fact>
    Public Sub OpeningAFileFillsGridDateIntervalAndChart()
        WithView("001", {"0999,3.7", "0050,1.2", "0100,0.5"},
            Sub(v)
                Assert.Equal(3, v.dgvPlotData.Rows.Count)
                ' Leading zeros go: "0999" shows as 999 and "0050" as 50.
                Assert.Equal({"999", "3.7", "50", "1.2", "100", "0.5"}, {Cell(v, 0, 1), Cell(v, 0, 2), Cell(v, 1, 1), Cell(v, 1, 2), Cell(v, 2, 1), Cell(v, 2, 2)})
                Assert.Equal(TimeText(pdtStart), v.lblDate.Text)
                ' The interval "001" shows as 1.
                Assert.Equal("1", v.lblInterval.Text)
                Assert.Equal(3, v.Chart1.Series(0).Points.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub TimeColumnFollowsEachAxisModeAndIsKept()
        WithView("030", Rows(5),
            Sub(v)
                ' With a 30 s interval, row 2 is 2 × 30 = 60 s after the start.
                Assert.Equal(TimeText(pdtStart.AddSeconds(60)), Cell(v, 2, 0))
                v.rbPassTime.Checked = True
                ' With unit index 0, the expected values are the elapsed seconds 0, 30, 60, 90,
                ' 120 divided by 60 and truncated.
                Assert.Equal({"0", "0", "1", "1", "2"}, Enumerable.Range(0, 5).Select(Function(i) Cell(v, i, 0)))
                v.cobHMS.SelectedIndex = 1
                ' Unit index 1 shows the elapsed seconds themselves.
                Assert.Equal({"0", "30", "60", "90", "120"}, Enumerable.Range(0, 5).Select(Function(i) Cell(v, i, 0)))
                ' Toggling the radio buttons and the unit combo writes straight back to the shared
                ' settings.
                Assert.Equal(1, Global.MITEVEX.My.Settings.nTimeAxis)
                Assert.Equal(1, Global.MITEVEX.My.Settings.nPassTimeUnit)
                v.rbDateTime.Checked = True
                ' Row 4 is 4 × 30 = 120 s after the start.
                Assert.Equal(TimeText(pdtStart.AddSeconds(120)), Cell(v, 4, 0))
                Assert.Equal(0, Global.MITEVEX.My.Settings.nTimeAxis)
            End Sub)
    End Sub

    <Fact>
    Public Sub SeriesTogglesKeepOneSeriesOn()
        WithView("001", Rows(3),
            Sub(v)
                ' At first only the strength series is on.
                Assert.False(v.Chart1.Series(1).Enabled)
                v.chkClass.Checked = True
                Assert.True(v.Chart1.Series(1).Enabled)
                ' Turning the class series on also turns on the secondary Y axis.
                Assert.Equal(AxisEnabled.True, v.Chart1.ChartAreas(0).AxisY2.Enabled)
                v.chkValue.Checked = False
                Assert.False(v.Chart1.Series(0).Enabled)
                ' Unchecking the only series still on is undone, so one series always stays
                ' visible.
                v.chkClass.Checked = False
                Assert.True(v.chkClass.Checked)
                Assert.True(v.Chart1.Series(1).Enabled)
            End Sub)
    End Sub

    Private Shared Sub SelectRows(v As ChartView, ParamArray oRows() As Integer)
        v.dgvPlotData.ClearSelection()
        For Each n In oRows
            v.dgvPlotData.Rows(n).Selected = True
        Next
    End Sub

    Private Shared Function Tags(v As ChartView) As IEnumerable(Of String)
        Return v.Chart1.Series(0).Points.Select(Function(p) CStr(p.Tag))
    End Function

    <Fact>
    Public Sub PlotsSelectedRowsOrAllRows()
        WithView("001", Rows(5),
            Sub(v)
                SelectRows(v, 2)
                ' One selected row does not enable plotting the selection; three do.
                Assert.False(v.btnDrawbySelected.Enabled)
                SelectRows(v, 1, 2, 3)
                Assert.True(v.btnDrawbySelected.Enabled)
                v.btnDrawbySelected.PerformClick()
                ' Each point's Tag holds its grid row index, so rows 1 to 3 were plotted.
                Assert.Equal({"1", "2", "3"}, Tags(v))
                Assert.Equal(3, v.Chart1.Series(1).Points.Count)
                v.btnDrawAll.PerformClick()
                ' Draw all plots every row again, tags 0 to 4.
                Assert.Equal({"0", "1", "2", "3", "4"}, Tags(v))
            End Sub)
    End Sub

    <Fact>
    Public Sub AnotherFileReplacesTheGridAndIsPlottedWhole()
        Dim sFile = Path.Combine(Path.GetTempPath(), "chartview_" & Guid.NewGuid().ToString("N") & ".dat")
        ' This file has no interval or date lines, and its header names class before strength.
        File.WriteAllText(sFile, "識別,強度" & vbCrLf & "3.7,0999" & vbCrLf & "1.2,0050" & vbCrLf, Text.Encoding.GetEncoding("shift_jis"))
        WithView("001", Rows(5),
            Sub(v)
                SelectRows(v, 1, 2, 3)
                v.btnDrawbySelected.PerformClick()
                v.SetFileName(sFile)
                'A class-first header: strength still lands in the strength column
                Assert.Equal({"999", "3.7", "50", "1.2"}, {Cell(v, 0, 1), Cell(v, 0, 2), Cell(v, 1, 1), Cell(v, 1, 2)})
                ' Loading the file drops the earlier selection, so both new rows are plotted.
                Assert.Equal({"0", "1"}, Tags(v))
            End Sub)
        File.Delete(sFile)
    End Sub

    Private Shared Sub MoveCursor(v As ChartView, dPosition As Double)
        ' The handler is non-public, so it is found by name and called with a CursorEventArgs for
        ' the X axis at the given position.
        Dim oArea = v.Chart1.ChartAreas(0)
        GetType(ChartView).GetMethod("Chart1_CursorPositionChanging", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(v, {v.Chart1, New CursorEventArgs(oArea, oArea.AxisX, dPosition)})
    End Sub

    <Fact>
    Public Sub ChartCursorHighlightsAndScrollsToItsRow()
        WithView("001", Rows(40),
            Sub(v)
                ' With rows 30 to 33 plotted, cursor position 2 falls on grid row 31 and position
                ' 1 on row 30.
                SelectRows(v, 30, 31, 32, 33)
                v.btnDrawbySelected.PerformClick()
                MoveCursor(v, 2)
                Dim oGrid = v.dgvPlotData
                Assert.Equal(Color.LightGray, oGrid.Rows(31).Cells(0).Style.BackColor)
                ' Row 31 must be scrolled into view: its offset from the first displayed row lies
                ' within the displayed row count.
                Assert.InRange(31 - oGrid.FirstDisplayedScrollingRowIndex, 0, oGrid.DisplayedRowCount(False) - 1)
                MoveCursor(v, 1)
                Assert.Equal(Color.LightGray, oGrid.Rows(30).Cells(2).Style.BackColor)
                ' Once the cursor moves to row 30, the row it left is expected in light blue
                ' instead of gray.
                Assert.Equal(Color.LightBlue, oGrid.Rows(31).Cells(2).Style.BackColor)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewDateFromEditDateReachesLabelAndTimeColumn()
        Dim dtNew As New Date(2027, 1, 2, 8, 0, 5)
        WithView("010", Rows(3),
            Sub(v)
                ' The answerer waits for the EditDate dialog, sets both pickers to the new moment
                ' and clicks OK. Disposing it stops its timer once the click returns.
                Using oAnswer As New ModalAnswerer() With {.OnForm = Sub(f)
                                                                         Dim oEdit = CType(f, EditDate)
                                                                         oEdit.dtpDate.Value = dtNew
                                                                         oEdit.dtpTime.Value = dtNew
                                                                         oEdit.btnOK.PerformClick()
                                                                     End Sub}
                    v.btnEditDate.PerformClick()
                End Using
                Assert.Equal(TimeText(dtNew), v.lblDate.Text)
                ' With a 10 s interval, row 2 is 20 s after the new date.
                Assert.Equal(TimeText(dtNew.AddSeconds(20)), Cell(v, 2, 0))
            End Sub)
    End Sub

    <Fact>
    Public Sub FitDataGridRules()
        ' The fourth data line has the form of a date line but comes after the header.
        WithView("005", {"0012,3.14", "0007,--", "12.0,2", "計測日時,2030/01/01 00:00:00"},
            Sub(v)
                'Date and interval lines come before the header line; after it a line is data
                Assert.Equal("5", v.lblInterval.Text)
                Assert.Equal(TimeText(pdtStart), v.lblDate.Text)
                ' That late date-like line becomes a fourth row and does not change the date
                ' label.
                Assert.Equal(4, v.dgvPlotData.Rows.Count)
                'Whole values stay whole, decimals keep one place, "--" is kept
                Assert.Equal({"12", "3.1", "7", "--", "12.0", "2"}, {Cell(v, 0, 1), Cell(v, 0, 2), Cell(v, 1, 1), Cell(v, 1, 2), Cell(v, 2, 1), Cell(v, 2, 2)})
            End Sub)
    End Sub

End Class
