' Stands in for the Chart control, its PrintingManager and CursorEventArgs of
' System.Windows.Forms.DataVisualization 4.0.0.0: only the members MITEVEX.exe calls, with the
' reference assembly's signatures. It draws plainly: the visible titles, the legend, the first
' chart area's axes with their titles, each enabled series as a line (on AxisY2 when its YAxisType
' is Secondary), and the X cursor. A click in the plot area moves the cursor to the nearest point.

Public Class Chart
    Inherits Control
    Implements Global.System.ComponentModel.ISupportInitialize

    Private Shared poCharts As New List(Of Chart)
    'Plot area, X range and point positions of the last screen drawing (for clicks)
    Private prcPlot As Rectangle
    Private pdXMin As Double
    Private pdXMax As Double
    Private poXs As New List(Of Double)

    Public ReadOnly Property ChartAreas As New ChartAreaCollection
    Public ReadOnly Property Legends As New LegendCollection
    Public ReadOnly Property Series As New SeriesCollection
    Public ReadOnly Property Titles As New TitleCollection
    Public ReadOnly Property Printing As PrintingManager
    Public Event CursorPositionChanging As EventHandler(Of CursorEventArgs)

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        BackColor = Color.White
        Printing = New PrintingManager(Me)
        poCharts.Add(Me)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        poCharts.Remove(Me)
        MyBase.Dispose(disposing)
    End Sub

    Private Sub BeginInit() Implements Global.System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Private Sub EndInit() Implements Global.System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    'Any change to the data draws every chart again (from any thread).
    Friend Shared Sub Redraw()
        For Each oChart In poCharts.ToArray()
            If Not oChart.IsHandleCreated Then Continue For
            If oChart.InvokeRequired Then
                oChart.BeginInvoke(New MethodInvoker(AddressOf oChart.Invalidate))
            Else
                oChart.Invalidate()
            End If
        Next
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        DrawChart(e.Graphics, ClientRectangle, True)
    End Sub

    ''' <summary>
    ''' A click in the plot area snaps to the nearest point's X position (1 for the first point of
    ''' text X values) and reports it through CursorPositionChanging before the cursor moves there.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If ChartAreas.Count = 0 OrElse poXs.Count = 0 Then Exit Sub
        Dim oArea = ChartAreas(0)
        If Not oArea.CursorX.IsUserEnabled OrElse Not prcPlot.Contains(e.Location) Then Exit Sub
        '
        Dim dX = pdXMin + (e.X - prcPlot.Left) * (pdXMax - pdXMin) / prcPlot.Width
        Dim dPos = poXs.OrderBy(Function(d) Math.Abs(d - dX)).First()
        Dim oArgs As New CursorEventArgs(oArea, oArea.AxisX, dPos)
        RaiseEvent CursorPositionChanging(Me, oArgs)
        oArea.CursorX.pdPosition = oArgs.NewPosition
        Invalidate()
    End Sub

    'The X position of a point: its value, or 1, 2, 3 … when the series has only text X values.
    Private Shared Function PointXs(oSeries As Series) As List(Of Double)
        Dim bIndexed = oSeries.Points.All(Function(p) p.pdX = 0)
        Return oSeries.Points.Select(Function(p, i) If(bIndexed, i + 1.0, p.pdX)).ToList()
    End Function

    'A round step that gives about five ticks over the span.
    Private Shared Function NiceStep(dSpan As Double) As Double
        Dim dStep = Math.Pow(10, Math.Floor(Math.Log10(dSpan / 5)))
        For Each nMul In {1, 2, 5, 10}
            If dSpan / (dStep * nMul) <= 6 Then Return dStep * nMul
        Next
        Return dStep * 10
    End Function

    'Minimum, maximum and step of a value axis for the values it shows.
    Private Shared Function ScaleOf(oAxis As Axis, oValues As List(Of Double)) As Double()
        Dim dMin = If(oValues.Count > 0, oValues.Min(), 0)
        Dim dMax = If(oValues.Count > 0, oValues.Max(), 1)
        If oAxis.IsStartedFromZero Then dMin = Math.Min(0, dMin)
        If Not Double.IsNaN(oAxis.Minimum) Then dMin = oAxis.Minimum
        If dMax <= dMin Then dMax = dMin + 1
        Dim dStep = NiceStep(dMax - dMin)
        If Double.IsNaN(oAxis.Maximum) Then
            dMax = Math.Ceiling(dMax / dStep) * dStep
        Else
            dMax = oAxis.Maximum
        End If
        Return {dMin, dMax, dStep}
    End Function

    Private Shared Function SeriesColor(oSeries As Series, nIndex As Integer) As Color
        If Not oSeries.Color.IsEmpty Then Return oSeries.Color
        Return {Color.SteelBlue, Color.Orange, Color.Green, Color.Red}(nIndex Mod 4)
    End Function

    'An axis title: stacked (one character a line) or turned a quarter.
    Private Shared Sub DrawAxisTitle(g As Graphics, oAxis As Axis, oFont As Font, nX As Single, nMidY As Single)
        If oAxis.Title = "" Then Exit Sub
        Dim oSize = g.MeasureString(oAxis.Title, oFont)
        If oAxis.TextOrientation = TextOrientation.Stacked Then
            Dim sText = String.Join(vbLf, oAxis.Title.Select(Function(c) CStr(c)))
            Dim oStacked = g.MeasureString(sText, oFont)
            g.DrawString(sText, oFont, Brushes.Black, nX - oStacked.Width / 2, nMidY - oStacked.Height / 2)
        Else
            Dim oState = g.Save()
            g.TranslateTransform(nX, nMidY)
            g.RotateTransform(-90)
            g.DrawString(oAxis.Title, oFont, Brushes.Black, -oSize.Width / 2, -oSize.Height / 2)
            g.Restore(oState)
        End If
    End Sub

    ''' <summary>Draws the whole chart into the rectangle (the screen, or a printed page).</summary>
    Friend Sub DrawChart(g As Graphics, rcBounds As Rectangle, bScreen As Boolean)
        Dim oFont = Font
        Dim nLineH = g.MeasureString("Ag", oFont).Height
        Dim nTop As Single = rcBounds.Top + 4
        g.FillRectangle(New SolidBrush(BackColor), rcBounds)
        '
        'Titles, one a line from the top
        For Each oTitle In Titles.Where(Function(t) t.Visible AndAlso t.Text <> "")
            Dim nW = g.MeasureString(oTitle.Text, oFont).Width
            Dim nX As Single = rcBounds.Left + (rcBounds.Width - nW) / 2
            If oTitle.Alignment.ToString().Contains("Left") Then nX = rcBounds.Left + 6
            If oTitle.Alignment.ToString().Contains("Right") Then nX = rcBounds.Right - nW - 6
            g.DrawString(oTitle.Text, oFont, Brushes.Black, nX, nTop)
            nTop += nLineH + 2
        Next
        '
        Dim oShown = Series.Where(Function(s) s.Enabled).ToList()
        'Legend: one line of coloured strokes and texts
        If Legends.Count > 0 AndAlso oShown.Count > 0 Then
            Dim oTexts = oShown.Select(Function(s) If(s.LegendText <> "", s.LegendText, s.Name)).ToList()
            Dim nW = oTexts.Sum(Function(t) g.MeasureString(t, oFont).Width + 34)
            Dim nX As Single = rcBounds.Left + (rcBounds.Width - nW) / 2
            If Legends(0).Alignment = StringAlignment.Near Then nX = rcBounds.Left + 6
            If Legends(0).Alignment = StringAlignment.Far Then nX = rcBounds.Right - nW - 6
            For i = 0 To oShown.Count - 1
                Using oPen As New Pen(SeriesColor(oShown(i), Series.IndexOf(oShown(i))), 3)
                    g.DrawLine(oPen, nX, nTop + nLineH / 2, nX + 24, nTop + nLineH / 2)
                End Using
                g.DrawString(oTexts(i), oFont, Brushes.Black, nX + 28, nTop)
                nX += g.MeasureString(oTexts(i), oFont).Width + 34
            Next
            nTop += nLineH + 4
        End If
        If ChartAreas.Count = 0 Then Exit Sub
        '
        'Scales: X over every shown point, Y and Y2 over the values of their series
        Dim oArea = ChartAreas(0)
        Dim oXs = oShown.SelectMany(Function(s) PointXs(s)).Distinct().OrderBy(Function(d) d).ToList()
        Dim dXMin = If(oXs.Count > 0, oXs.First(), 0) - 0.5
        Dim dXMax = If(oXs.Count > 0, oXs.Last(), 1) + 0.5
        If Not Double.IsNaN(oArea.AxisX.Minimum) Then dXMin = oArea.AxisX.Minimum
        If Not Double.IsNaN(oArea.AxisX.Maximum) Then dXMax = oArea.AxisX.Maximum
        Dim bY2 = oArea.AxisY2.Enabled = AxisEnabled.True OrElse
            (oArea.AxisY2.Enabled = AxisEnabled.Auto AndAlso oShown.Any(Function(s) s.YAxisType = AxisType.Secondary))
        Dim oY = ScaleOf(oArea.AxisY, oShown.Where(Function(s) s.YAxisType = AxisType.Primary).SelectMany(Function(s) s.Points).Where(Function(p) Not p.pbEmpty).Select(Function(p) p.pdY).ToList())
        Dim oY2 = ScaleOf(oArea.AxisY2, oShown.Where(Function(s) s.YAxisType = AxisType.Secondary).SelectMany(Function(s) s.Points).Where(Function(p) Not p.pbEmpty).Select(Function(p) p.pdY).ToList())
        '
        'Plot area inside room for the labels and axis titles
        Dim nLabelW = g.MeasureString(oY(1).ToString("0.##") & "0", oFont).Width
        Dim nLeft = rcBounds.Left + nLabelW + nLineH * 2 + 8
        Dim nRight = rcBounds.Right - If(bY2, g.MeasureString(oY2(1).ToString("0.##") & "0", oFont).Width + nLineH * 2 + 8, 20)
        Dim rcPlot = Rectangle.Round(RectangleF.FromLTRB(nLeft, nTop + nLineH / 2, nRight, rcBounds.Bottom - nLineH * 2 - 10))
        If rcPlot.Width < 10 OrElse rcPlot.Height < 10 Then Exit Sub
        Dim fnX = Function(d As Double) CSng(rcPlot.Left + (d - dXMin) * rcPlot.Width / (dXMax - dXMin))
        Dim fnY = Function(d As Double, o As Double()) CSng(rcPlot.Bottom - (d - o(0)) * rcPlot.Height / (o(1) - o(0)))
        '
        'Y axes: grid lines at the ticks of AxisY, labels on both sides
        Dim d1 = oY(0)
        Do While d1 <= oY(1) + oY(2) / 1000
            g.DrawLine(Pens.Gainsboro, rcPlot.Left, fnY(d1, oY), rcPlot.Right, fnY(d1, oY))
            Dim sLabel = d1.ToString("0.##")
            g.DrawString(sLabel, oFont, Brushes.Black, rcPlot.Left - g.MeasureString(sLabel, oFont).Width - 4, fnY(d1, oY) - nLineH / 2)
            d1 += oY(2)
        Loop
        If bY2 Then
            d1 = oY2(0)
            Do While d1 <= oY2(1) + oY2(2) / 1000
                g.DrawString(d1.ToString("0.##"), oFont, Brushes.Black, rcPlot.Right + 4, fnY(d1, oY2) - nLineH / 2)
                d1 += oY2(2)
            Loop
        End If
        '
        'X labels: the point texts (or values), spaced so that they do not overlap
        Dim oTextOf As New Dictionary(Of Double, String)
        For Each oSeries In oShown
            Dim oPos = PointXs(oSeries)
            For i = 0 To oPos.Count - 1
                If Not oTextOf.ContainsKey(oPos(i)) Then oTextOf(oPos(i)) = If(oSeries.Points(i).psLabel <> "", oSeries.Points(i).psLabel, oPos(i).ToString("0.##"))
            Next
        Next
        If oXs.Count > 0 Then
            Dim nWidest = oTextOf.Values.Max(Function(t) g.MeasureString(t, oFont).Width) + 10
            Dim nStep = Math.Max(1, CInt(Math.Ceiling(nWidest * oXs.Count / rcPlot.Width)))
            For i = 0 To oXs.Count - 1 Step nStep
                Dim nX = fnX(oXs(i))
                Dim nW = g.MeasureString(oTextOf(oXs(i)), oFont).Width
                g.DrawLine(Pens.Black, nX, rcPlot.Bottom, nX, rcPlot.Bottom + 4)
                g.DrawString(oTextOf(oXs(i)), oFont, Brushes.Black, Math.Max(rcBounds.Left, Math.Min(nX - nW / 2, rcBounds.Right - nW)), rcPlot.Bottom + 5)
            Next
        End If
        '
        'Axis lines and titles
        Using oPen As New Pen(Color.Black, oArea.AxisX.LineWidth)
            g.DrawLine(oPen, rcPlot.Left, rcPlot.Bottom, rcPlot.Right, rcPlot.Bottom)
        End Using
        Using oPen As New Pen(Color.Black, oArea.AxisY.LineWidth)
            g.DrawLine(oPen, rcPlot.Left, rcPlot.Top, rcPlot.Left, rcPlot.Bottom)
        End Using
        If bY2 Then
            Using oPen As New Pen(Color.Black, oArea.AxisY2.LineWidth)
                g.DrawLine(oPen, rcPlot.Right, rcPlot.Top, rcPlot.Right, rcPlot.Bottom)
            End Using
            DrawAxisTitle(g, oArea.AxisY2, oFont, rcBounds.Right - nLineH, rcPlot.Top + rcPlot.Height / 2)
        End If
        DrawAxisTitle(g, oArea.AxisY, oFont, rcBounds.Left + nLineH, rcPlot.Top + rcPlot.Height / 2)
        If oArea.AxisX.Title <> "" Then
            Dim nW = g.MeasureString(oArea.AxisX.Title, oFont).Width
            g.DrawString(oArea.AxisX.Title, oFont, Brushes.Black, rcPlot.Left + (rcPlot.Width - nW) / 2, rcPlot.Bottom + nLineH + 8)
        End If
        '
        'Lines: each stroke takes the colour of the point it ends at; transparent or empty points
        'are not drawn
        Dim oState = g.Save()
        g.SetClip(rcPlot)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        For Each oSeries In oShown
            Dim oPos = PointXs(oSeries)
            Dim oScale = If(oSeries.YAxisType = AxisType.Secondary, oY2, oY)
            Dim oColor = SeriesColor(oSeries, Series.IndexOf(oSeries))
            For i = 1 To oSeries.Points.Count - 1
                Dim oPt = oSeries.Points(i)
                Dim oPrev = oSeries.Points(i - 1)
                If oPt.pbEmpty OrElse oPrev.pbEmpty OrElse oPt.Color.A = 0 AndAlso Not oPt.Color.IsEmpty Then Continue For
                Using oPen As New Pen(If(oPt.Color.IsEmpty, oColor, oPt.Color), oSeries.BorderWidth)
                    g.DrawLine(oPen, fnX(oPos(i - 1)), fnY(oPrev.pdY, oScale), fnX(oPos(i)), fnY(oPt.pdY, oScale))
                End Using
            Next
            If oSeries.Points.Count = 1 AndAlso Not oSeries.Points(0).pbEmpty Then
                g.FillEllipse(New SolidBrush(oColor), fnX(oPos(0)) - 3, fnY(oSeries.Points(0).pdY, oScale) - 3, 6, 6)
            End If
        Next
        If Not Double.IsNaN(oArea.CursorX.pdPosition) Then
            Using oPen As New Pen(oArea.CursorX.LineColor, 1)
                g.DrawLine(oPen, fnX(oArea.CursorX.pdPosition), rcPlot.Top, fnX(oArea.CursorX.pdPosition), rcPlot.Bottom)
            End Using
        End If
        g.Restore(oState)
        '
        If bScreen Then
            prcPlot = rcPlot
            pdXMin = dXMin
            pdXMax = dXMax
            poXs = oXs
        End If
    End Sub

End Class

Public Class CursorEventArgs
    Inherits EventArgs

    Public Sub New(chartArea As ChartArea, axis As Axis, newPosition As Double)
        Me.NewPosition = newPosition
    End Sub
    Public ReadOnly Property NewPosition As Double
End Class

''' <summary>
''' Prints the chart as the screen shows it, scaled into the page margins; Print(True) asks first.
''' </summary>
Public Class PrintingManager
    Private poChart As Chart
    Private WithEvents poDocument As New PrintDocument

    Friend Sub New(oChart As Chart)
        poChart = oChart
    End Sub

    Public ReadOnly Property PrintDocument As PrintDocument
        Get
            Return poDocument
        End Get
    End Property

    'With showPrintDialog, the print dialog comes first and Cancel prints nothing.
    Public Sub Print(showPrintDialog As Boolean)
        If showPrintDialog Then
            Using oDialog As New PrintDialog With {.Document = poDocument, .UseEXDialog = True}
                If oDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            End Using
        End If
        poDocument.Print()
    End Sub

    'The chart is drawn at twice its screen size into a picture, which is scaled into the margins.
    Private Sub poDocument_PrintPage(sender As Object, e As PrintPageEventArgs) Handles poDocument.PrintPage
        Dim nW = Math.Max(1, poChart.Width)
        Dim nH = Math.Max(1, poChart.Height)
        Dim dScale = Math.Min(e.MarginBounds.Width / nW, e.MarginBounds.Height / nH)
        Using oPicture As New Bitmap(nW * 2, nH * 2)
            Using g = Graphics.FromImage(oPicture)
                g.ScaleTransform(2, 2)
                poChart.DrawChart(g, New Rectangle(0, 0, nW, nH), False)
            End Using
            e.Graphics.DrawImage(oPicture, New Rectangle(e.MarginBounds.Left, e.MarginBounds.Top, CInt(nW * dScale), CInt(nH * dScale)))
        End Using
    End Sub
End Class
