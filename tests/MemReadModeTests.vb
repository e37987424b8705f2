''' <summary>
''' Drives the memory read window against a serial port pair. Each test makes a base name in an
''' empty temp folder, sets the shared product and port, and opens the window with Init, SetFileName
''' and StartReceiving. It then feeds device lines and calls ShowDialog, so the answerer handles the
''' window's message boxes while the window runs. Once ShowDialog returns, the files saved next to
''' the base name are read back in Shift-JIS and compared line by line with Header and the converted
''' readings. The saved name is the base plus the series number, with an underscore suffix when that
''' name is already taken.
''' </summary>
Public Class MemReadModeTests

    Private Shared ReadOnly poShiftJis As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")

    ''' <summary>A base name ("…/base.dat") in a fresh folder, as the save dialog gives it.</summary>
    Private Shared Function BaseName() As String
        ' A new folder for each test means that name collisions and the final empty-folder check
        ' see only this test's files.
        Dim sDir = Path.Combine(Path.GetTempPath(), "mr-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Return Path.Combine(sDir, "base")
    End Function

    ''' <summary>Opens the window as MainForm does and starts receiving; the caller shows it.</summary>
    Private Shared Function StartMemRead(oSerial As SerialFixture, sBase As String, Optional sProduct As String = "OMX-MITEVEX") As MemReadMode
        ' The window takes its product and port from these shared values, so they are set before
        ' the window is created.
        commdlConst.gsProductType = sProduct
        commdlConst.gsPortName = oSerial.PortName
        Dim oForm As New MemReadMode
        oForm.Init()
        oForm.SetFileName(sBase & ".dat")
        oForm.StartReceiving()
        Return oForm
    End Function

    ''' <summary>Answers the message boxes in turn and leaves the read window (shown modally) open.</summary>
    Private Shared Function Answerer(ParamArray answers() As DialogResult) As ModalAnswerer
        ' Forms that are not message boxes are handed to LeaveOpen, which does nothing, so the
        ' answerer never closes the modal read window itself.
        Return New ModalAnswerer(answers) With {.OnForm = AddressOf LeaveOpen}
    End Function

    Private Shared Sub LeaveOpen(oForm As Form)
    End Sub

    Private Shared Function Prompt() As String
        ' The expected restart-or-quit prompt is the first text, a blank line, then the second and
        ' third texts on their own lines.
        Return My.Resources.MyRes.MSmbInvalidProtocol1 & vbCrLf & vbCrLf & My.Resources.MyRes.MSmbInvalidProtocol2 & vbCrLf & My.Resources.MyRes.MSmbInvalidProtocol3
    End Function

    Private Shared Function Header(sNumber As String, sInterval As String, sDate As String) As String()
        ' Expected file head: device number, data number, interval, date, a blank line, then the
        ' value/class title line.
        Return {My.Resources.MyRes.MSDeviceNumber & ",001", My.Resources.MyRes.MSDataNumber & "," & sNumber,
                My.Resources.MyRes.fileTitleInterval & "," & sInterval, My.Resources.MyRes.fileTitleDate & "," & sDate,
                "", My.Resources.MyRes.fileTitleValueClass}
    End Function

    <Fact>
    Public Sub Dump_IsSavedAsOneFilePerSeriesAndTheFirstOpensInTheChart()
        Dim sBase = BaseName()
        Using oSerial As New SerialFixture, oAnswer = Answerer(DialogResult.OK, DialogResult.Cancel)
            Dim oForm = StartMemRead(oSerial, sBase)
            oSerial.Feed(20, "I001,N12,S010,Y26,M12,D15,H10,M30", "C0123,C35", "C1200,C70", "C0005,C00", "Z",
                         "I001,N13,S005,Y26,M12,D16,H09,M05", "C0042,C12", "C0999,C50", "C1000,C51", "Z", "X")
            oForm.ShowDialog()
            Assert.Equal({My.Resources.MyRes.MSmbSaveComplete}, oAnswer.Messages)
            ' FirstFileName is the first series' file, the one the chart window is expected to
            ' open.
            Assert.Equal(sBase & "012.dat", oForm.FirstFileName)
        End Using
        ' Strength 1200 is saved as 0999, and the class values become one decimal place: C35 as
        ' 3.5, C70 as 5.0, C00 as 0.0.
        Assert.Equal(Header("12", "010", "2026/12/15 10:30:00").Concat({"0123,3.5", "0999,5.0", "0005,0.0"}),
                     File.ReadAllLines(sBase & "012.dat", poShiftJis))
        ' C1000,C51 is also saved as 0999,5.0.
        Assert.Equal(Header("13", "005", "2026/12/16 09:05:00").Concat({"0042,1.2", "0999,5.0", "0999,5.0"}),
                     File.ReadAllLines(sBase & "013.dat", poShiftJis))

        Dim oView As New ChartView
        Try
            oView.Init()
            oView.SetFileName(sBase & "012.dat")
            ' In the grid, leading zeros are dropped from strength ("0123" shows as 123), while
            ' the class text keeps its decimal.
            Assert.Equal({"123|3.5", "999|5.0", "5|0.0"},
                         oView.dgvPlotData.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & "|" & r.Cells(2).Value))
            Assert.Equal(Format(New Date(2026, 12, 15), "d") & " 10:30:00", oView.lblDate.Text)
            Assert.Equal("10", oView.lblInterval.Text)
        Finally
            oView.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ExistingFile_IsKeptAndTheSeriesGetsTheNextName()
        Dim sBase = BaseName()
        ' A file already sits at the first series' name before the transfer.
        File.WriteAllText(sBase & "012.dat", "old")
        Using oSerial As New SerialFixture, oAnswer = Answerer(DialogResult.OK, DialogResult.Cancel)
            Dim oForm = StartMemRead(oSerial, sBase)
            oSerial.Feed(20, "I001,N12,S010,Y26,M12,D15,H10,M30", "C0123,C35", "Z", "X")
            oForm.ShowDialog()
            ' The taken name gets "_1" instead of overwriting.
            Assert.Equal(sBase & "012_1.dat", oForm.FirstFileName)
        End Using
        Assert.Equal("old", File.ReadAllText(sBase & "012.dat"))
        Assert.Equal("0123,3.5", File.ReadLines(sBase & "012_1.dat", poShiftJis).Last())
    End Sub

    <Fact>
    Public Sub OlderModel_ClosedMidTransfer_SavesItsPartitionsWhenAsked()
        Dim sBase = BaseName()
        ' A first partition of 900 values, then the start of the second; END has not come yet.
        Dim asLines = {"SR01", "", "010"}.Concat(Enumerable.Repeat("3,0100", 900)).Concat({"FEND", "SR01", "010", "2,0050"}).ToArray()
        ' The three answers go to the exit caution (OK), the save question (Yes) and the
        ' save-complete notice (OK).
        Using oSerial As New SerialFixture, oAnswer = Answerer(DialogResult.OK, DialogResult.Yes, DialogResult.OK)
            Dim oForm = StartMemRead(oSerial, sBase, "OMX-SR")
            ' This Windows Forms timer ticks on the UI thread while ShowDialog pumps, so it can
            ' press exit from inside the modal loop.
            Dim oClose As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler oClose.Tick, Sub()
                                        ' Exit waits until the count box shows every line fed (3 +
                                        ' 900 + 4 = 907), which closes the window mid-transfer.
                                        If oForm.txtDataCount.Text <> asLines.Length.ToString() Then Return
                                        oClose.Stop()
                                        oForm.btnExitMS.PerformClick()
                                    End Sub
            oClose.Start()
            oSerial.Feed(0, asLines)
            oForm.ShowDialog()
            Assert.Equal({My.Resources.MyRes.MSmbExitCaution, My.Resources.MyRes.MSmbSaveConfirm, My.Resources.MyRes.MSmbSaveComplete}, oAnswer.Messages)
        End Using
        Dim asFirst = File.ReadAllLines(sBase & "01.dat", poShiftJis)
        ' Partition files are numbered from 01. The first line carries index 0 and the partition
        ' title, the fifth line has the reading "3,0100" turned round to "0100,3", and FEND stays
        ' as the last line.
        Assert.Equal({"0," & My.Resources.MyRes.MSPartitionNumber, "0100,3", "FEND"}, {asFirst.First(), asFirst(4), asFirst.Last()})
        Dim asSecond = File.ReadAllLines(sBase & "02.dat", poShiftJis)
        ' The unfinished second partition is still saved, with index 1, ending in its only
        ' reading.
        Assert.Equal({"1," & My.Resources.MyRes.MSPartitionNumber, "0050,2"}, {asSecond.First(), asSecond.Last()})
    End Sub

    <Fact>
    Public Sub BadFirstLineOrNoData_AsksToRestartOrQuit()
        Dim sBase = BaseName()
        Using oSerial As New SerialFixture
            ' A first line without I: the prompt after 20 ticks (about 2 s); Cancel quits unsaved.
            Using oAnswer = Answerer(DialogResult.Cancel)
                Dim oForm = StartMemRead(oSerial, sBase)
                ' The first line starts with C instead of I.
                oSerial.Feed(20, "C0123,C35", "C0042,C12")
                Dim oWatch = Diagnostics.Stopwatch.StartNew()
                oForm.ShowDialog()
                Assert.Equal({Prompt()}, oAnswer.Messages)
                ' 20 ticks is about 2 s, so the prompt must come between 1.5 and 4 s.
                Assert.InRange(oWatch.ElapsedMilliseconds, 1500, 4000)
            End Using
            ' No data: the lamp turns to stop and the prompt comes after 51 ticks (about 5 s).
            Using oAnswer = Answerer(DialogResult.Cancel)
                ' The same port pair is reused, and nothing is fed this time.
                Dim oForm = StartMemRead(oSerial, sBase)
                Dim oWatch = Diagnostics.Stopwatch.StartNew()
                oForm.ShowDialog()
                Assert.Equal({Prompt()}, oAnswer.Messages)
                ' 51 ticks is about 5 s, hence the 4.5 to 9 s range.
                Assert.InRange(oWatch.ElapsedMilliseconds, 4500, 9000)
                Assert.Equal(My.Resources.MyRes.MSlblStatStop, oForm.lblLamp.Text)
                Assert.Equal(Color.Red, oForm.lblLamp.BackColor)
            End Using
        End Using
        ' Cancel quits both times unsaved, so the folder stays empty.
        Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(sBase)))
    End Sub

End Class
