Public Class RealTimeModeTests

    Private Shared ReadOnly poShiftJis As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")

    ''' <summary>Opens the recording window as MainForm does (Init, SetFileName), then clicks Start.</summary>
    Private Shared Function StartRecording(oSerial As SerialFixture, sFileName As String) As RealTimeMode
        ' Set before the window exists, since the window takes product and port from these shared
        ' values.
        commdlConst.gsProductType = "OMX-MITEVEX"
        commdlConst.gsPortName = oSerial.PortName
        Dim oForm As New RealTimeMode
        oForm.Init()
        oForm.SetFileName(sFileName)
        oForm.Show()
        ' Recording begins on Start, not on opening the window.
        oForm.btnStartRT.PerformClick()
        Return oForm
    End Function

    Private Shared Sub StopRecording(oForm As RealTimeMode)
        oForm.btnStopRT.PerformClick()
        oForm.Close()
    End Sub

    Private Shared Function DataFile() As String
        Return Path.Combine(Path.GetTempPath(), "rt-" & Guid.NewGuid().ToString("N") & ".dat")
    End Function

    ''' <summary>The Y of each point: the chart stand-in keeps it in its Friend field pdY (the framework's YValues(0)).</summary>
    Private Shared Function YValues(oSeries As DataVisualization.Charting.Series) As Double()
        ' A single FieldInfo is fetched once and reused to read the Y of every point.
        Dim oField = GetType(DataVisualization.Charting.DataPoint).GetField("pdY", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return oSeries.Points.Select(Function(p) CDbl(oField.GetValue(p))).ToArray()
    End Function

    <Fact>
    Public Sub Recording_WritesConvertedReadingsAfterHeaderAndCountsEveryLine()
        Dim sFile = DataFile()
        Using oSerial As New SerialFixture
            Dim oForm = StartRecording(oSerial, sFile)
            ' Five lines but four readings: LOBAT raises the count without adding a file line.
            oSerial.Feed(50, "C1234,C37", "C0050,C12", "LOBAT", "C0100,C05", "C0200,C99")
            Assert.True(ModalAnswerer.PumpUntil(Function() oForm.txtDataCount.Text = "5"))
            StopRecording(oForm)
            Assert.True(oForm.HasSaved)
        End Using
        Dim asLines = File.ReadAllLines(sFile, poShiftJis)
        Assert.Equal(My.Resources.MyRes.fileTitleInterval & ",001", asLines(0))
        Assert.Matches("^" & My.Resources.MyRes.fileTitleDate & ",\d{4}/\d\d/\d\d \d\d:\d\d:\d\d$", asLines(1))
        ' C1234 is capped at 0999, C37 becomes 3.7, C05 becomes 0.5, and C99 is written as "--".
        Assert.Equal({"", My.Resources.MyRes.fileTitleValueClass, "0999,3.7", "0050,1.2", "0100,0.5", "0200,--"}, asLines.Skip(2))
    End Sub

    <Fact>
    Public Sub ReadingThatCannotBeSaved_IsReported()
        ' The parent folder does not exist, so the first write cannot succeed.
        Dim sFile = Path.Combine(Path.GetTempPath(), "rt-" & Guid.NewGuid().ToString("N"), "missing-folder.dat")
        Using oSerial As New SerialFixture, oAnswer As New ModalAnswerer()
            Dim oForm = StartRecording(oSerial, sFile)
            oSerial.Feed(50, "C0010,C01")
            ' The answerer's default OK closes the error message once it has been recorded.
            Assert.True(ModalAnswerer.PumpUntil(Function() oAnswer.Messages.Count = 1))
            StopRecording(oForm)
            ' HasSaved stays false when no reading reached the file.
            Assert.False(oForm.HasSaved)
        End Using
    End Sub

    <Fact>
    Public Sub FirstReading_ReplacesAnOldFile()
        Dim sFile = DataFile()
        ' An old file at the chosen name.
        File.WriteAllText(sFile, "old" & vbCrLf)
        Using oSerial As New SerialFixture
            Dim oForm = StartRecording(oSerial, sFile)
            oSerial.Feed(50, "C0010,C01")
            Assert.True(ModalAnswerer.PumpUntil(Function() oForm.txtDataCount.Text = "1"))
            StopRecording(oForm)
        End Using
        ' The new title line comes first, so the first reading replaced the old content rather
        ' than appending to it.
        Assert.Equal(My.Resources.MyRes.fileTitleInterval & ",001", File.ReadLines(sFile, poShiftJis).First())
        Assert.Equal("0010,0.1", File.ReadLines(sFile, poShiftJis).Last())
    End Sub

    <Fact>
    Public Sub ErrorLinesBeforeTheFirstReading_AreCountedButTheReadingStillStartsTheFile()
        Dim sFile = DataFile()
        Using oSerial As New SerialFixture
            Dim oForm = StartRecording(oSerial, sFile)
            ' The two error lines raise the count to 3 but write nothing, and the reading that
            ' follows still writes the file head.
            oSerial.Feed(50, "SERR", "PERR", "C0020,C02")
            Assert.True(ModalAnswerer.PumpUntil(Function() oForm.txtDataCount.Text = "3"))
            StopRecording(oForm)
            Assert.True(oForm.HasSaved)
        End Using
        Dim asLines = File.ReadAllLines(sFile, poShiftJis)
        ' After the interval, date and blank lines: the title line, then the single reading.
        Assert.Equal({My.Resources.MyRes.fileTitleValueClass, "0020,0.2"}, asLines.Skip(3))
    End Sub

    <Fact>
    Public Sub LineSplitAcrossTwoReads_IsJoined()
        Dim sFile = DataFile()
        Using oSerial As New SerialFixture
            Dim oForm = StartRecording(oSerial, sFile)
            ' Half a line with no CR LF.
            oSerial.Send("C0050,")
            ' The condition is never true, so this simply pumps for 500 ms and lets the first half
            ' be read on its own.
            ModalAnswerer.PumpUntil(Function() False, 500)
            oSerial.Send("C12" & vbCrLf)
            Assert.True(ModalAnswerer.PumpUntil(Function() oForm.txtDataCount.Text = "1"))
            StopRecording(oForm)
        End Using
        ' The two halves are joined into one reading.
        Assert.Equal("0050,1.2", File.ReadLines(sFile, poShiftJis).Last())
    End Sub

    <Fact>
    Public Sub ChartButton_ShowsReadingsAsTheyArrive()
        Using oSerial As New SerialFixture
            Dim oForm = StartRecording(oSerial, DataFile())
            oForm.btnShowChart.PerformClick()
            ' Single fails unless the button opened exactly one chart window.
            Dim oChart = Application.OpenForms.OfType(Of ChartView).Single()
            oSerial.Feed(50, "C0050,C12", "C0100,C05")
            Assert.True(ModalAnswerer.PumpUntil(Function() oChart.Chart1.Series(0).Points.Count = 2))
            StopRecording(oForm)
            oChart.Close()
            ' Series 0 holds the strengths and series 1 the class values, C12 as 1.2 and C05 as
            ' 0.5.
            Assert.Equal({50.0, 100.0}, YValues(oChart.Chart1.Series(0)))
            Assert.Equal({1.2, 0.5}, YValues(oChart.Chart1.Series(1)))
        End Using
    End Sub

End Class
