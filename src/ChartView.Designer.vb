<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartView
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChartView))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim Title2 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim Title3 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.txtSampledData = New System.Windows.Forms.TextBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnEditDate = New System.Windows.Forms.Button()
        Me.dgvPlotData = New System.Windows.Forms.DataGridView()
        Me.clmDateTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmClass = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnDrawbySelected = New System.Windows.Forms.Button()
        Me.btnDrawAll = New System.Windows.Forms.Button()
        Me.gbxYaxis = New System.Windows.Forms.GroupBox()
        Me.lblIndicateClass = New System.Windows.Forms.Label()
        Me.lblIndicateValue = New System.Windows.Forms.Label()
        Me.chkClass = New System.Windows.Forms.CheckBox()
        Me.chkValue = New System.Windows.Forms.CheckBox()
        Me.lblDataList = New System.Windows.Forms.Label()
        Me.gbxXaxis = New System.Windows.Forms.GroupBox()
        Me.rbDateTime = New System.Windows.Forms.RadioButton()
        Me.cobHMS = New System.Windows.Forms.ComboBox()
        Me.rbPassTime = New System.Windows.Forms.RadioButton()
        Me.lblInterval = New System.Windows.Forms.Label()
        Me.lblIntervalCap = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblDateCap = New System.Windows.Forms.Label()
        Me.btnPrint = New System.Windows.Forms.Button()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvPlotData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxYaxis.SuspendLayout()
        Me.gbxXaxis.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chart1
        '
        resources.ApplyResources(Me.Chart1, "Chart1")
        ChartArea1.AlignmentOrientation = System.Windows.Forms.DataVisualization.Charting.AreaAlignmentOrientations.All
        ChartArea1.AxisX.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisX.Interval = 1.0R
        ChartArea1.AxisX.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea1.AxisX.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea1.AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea1.AxisX.LineWidth = 2
        ChartArea1.AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
        ChartArea1.AxisX.MajorTickMark.Interval = 0.0R
        ChartArea1.AxisX.Title = "計測時間"
        ChartArea1.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY.IsStartedFromZero = False
        ChartArea1.AxisY.LineWidth = 2
        ChartArea1.AxisY.Minimum = 0.0R
        ChartArea1.AxisY.Title = "Strength"
        ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY2.LineWidth = 2
        ChartArea1.AxisY2.Minimum = 0.0R
        ChartArea1.AxisY2.Title = "Classifcation"
        ChartArea1.CursorX.IsUserEnabled = True
        ChartArea1.CursorX.IsUserSelectionEnabled = True
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Alignment = System.Drawing.StringAlignment.Far
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Top
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Name = "Chart1"
        Series1.BorderWidth = 3
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.EmptyPointStyle.IsVisibleInLegend = False
        Series1.Legend = "Legend1"
        Series1.LegendText = "強度"
        Series1.MarkerBorderWidth = 3
        Series1.Name = "srsVale"
        Series2.BorderWidth = 3
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Legend = "Legend1"
        Series2.Name = "srsClass"
        Series2.YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Title1.Name = "Title1"
        Title1.Text = "においモニター"
        Title2.Alignment = System.Drawing.ContentAlignment.MiddleLeft
        Title2.Name = "Title2"
        Title2.Text = "計測日時："
        Title3.Alignment = System.Drawing.ContentAlignment.MiddleLeft
        Title3.Name = "Title3"
        Title3.Text = "周期(秒)"
        Me.Chart1.Titles.Add(Title1)
        Me.Chart1.Titles.Add(Title2)
        Me.Chart1.Titles.Add(Title3)
        '
        'txtSampledData
        '
        Me.txtSampledData.AcceptsReturn = True
        resources.ApplyResources(Me.txtSampledData, "txtSampledData")
        Me.txtSampledData.BackColor = System.Drawing.SystemColors.Window
        Me.txtSampledData.Name = "txtSampledData"
        Me.txtSampledData.ReadOnly = True
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnEditDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvPlotData)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnDrawbySelected)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnDrawAll)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gbxYaxis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDataList)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gbxXaxis)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblInterval)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblIntervalCap)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDateCap)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSampledData)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnPrint)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Chart1)
        '
        'btnEditDate
        '
        resources.ApplyResources(Me.btnEditDate, "btnEditDate")
        Me.btnEditDate.Name = "btnEditDate"
        Me.btnEditDate.UseVisualStyleBackColor = True
        '
        'dgvPlotData
        '
        Me.dgvPlotData.AllowUserToAddRows = False
        Me.dgvPlotData.AllowUserToDeleteRows = False
        Me.dgvPlotData.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvPlotData, "dgvPlotData")
        Me.dgvPlotData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPlotData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDateTime, Me.clmValue, Me.clmClass})
        Me.dgvPlotData.Name = "dgvPlotData"
        Me.dgvPlotData.ReadOnly = True
        Me.dgvPlotData.RowHeadersVisible = False
        Me.dgvPlotData.RowTemplate.Height = 21
        Me.dgvPlotData.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmDateTime
        '
        Me.clmDateTime.Frozen = True
        resources.ApplyResources(Me.clmDateTime, "clmDateTime")
        Me.clmDateTime.Name = "clmDateTime"
        Me.clmDateTime.ReadOnly = True
        Me.clmDateTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clmValue
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clmValue.DefaultCellStyle = DataGridViewCellStyle2
        Me.clmValue.Frozen = True
        resources.ApplyResources(Me.clmValue, "clmValue")
        Me.clmValue.Name = "clmValue"
        Me.clmValue.ReadOnly = True
        Me.clmValue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clmClass
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clmClass.DefaultCellStyle = DataGridViewCellStyle3
        Me.clmClass.Frozen = True
        resources.ApplyResources(Me.clmClass, "clmClass")
        Me.clmClass.Name = "clmClass"
        Me.clmClass.ReadOnly = True
        Me.clmClass.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'btnDrawbySelected
        '
        resources.ApplyResources(Me.btnDrawbySelected, "btnDrawbySelected")
        Me.btnDrawbySelected.Name = "btnDrawbySelected"
        Me.btnDrawbySelected.UseVisualStyleBackColor = True
        '
        'btnDrawAll
        '
        resources.ApplyResources(Me.btnDrawAll, "btnDrawAll")
        Me.btnDrawAll.Name = "btnDrawAll"
        Me.btnDrawAll.UseVisualStyleBackColor = True
        '
        'gbxYaxis
        '
        resources.ApplyResources(Me.gbxYaxis, "gbxYaxis")
        Me.gbxYaxis.Controls.Add(Me.lblIndicateClass)
        Me.gbxYaxis.Controls.Add(Me.lblIndicateValue)
        Me.gbxYaxis.Controls.Add(Me.chkClass)
        Me.gbxYaxis.Controls.Add(Me.chkValue)
        Me.gbxYaxis.Name = "gbxYaxis"
        Me.gbxYaxis.TabStop = False
        '
        'lblIndicateClass
        '
        Me.lblIndicateClass.BackColor = System.Drawing.Color.DarkBlue
        resources.ApplyResources(Me.lblIndicateClass, "lblIndicateClass")
        Me.lblIndicateClass.Name = "lblIndicateClass"
        '
        'lblIndicateValue
        '
        Me.lblIndicateValue.BackColor = System.Drawing.Color.Magenta
        resources.ApplyResources(Me.lblIndicateValue, "lblIndicateValue")
        Me.lblIndicateValue.Name = "lblIndicateValue"
        '
        'chkClass
        '
        resources.ApplyResources(Me.chkClass, "chkClass")
        Me.chkClass.Checked = True
        Me.chkClass.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClass.Name = "chkClass"
        Me.chkClass.UseVisualStyleBackColor = True
        '
        'chkValue
        '
        resources.ApplyResources(Me.chkValue, "chkValue")
        Me.chkValue.BackColor = System.Drawing.SystemColors.Control
        Me.chkValue.Checked = True
        Me.chkValue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkValue.Name = "chkValue"
        Me.chkValue.UseVisualStyleBackColor = False
        '
        'lblDataList
        '
        resources.ApplyResources(Me.lblDataList, "lblDataList")
        Me.lblDataList.Name = "lblDataList"
        '
        'gbxXaxis
        '
        resources.ApplyResources(Me.gbxXaxis, "gbxXaxis")
        Me.gbxXaxis.Controls.Add(Me.rbDateTime)
        Me.gbxXaxis.Controls.Add(Me.cobHMS)
        Me.gbxXaxis.Controls.Add(Me.rbPassTime)
        Me.gbxXaxis.Name = "gbxXaxis"
        Me.gbxXaxis.TabStop = False
        '
        'rbDateTime
        '
        resources.ApplyResources(Me.rbDateTime, "rbDateTime")
        Me.rbDateTime.Name = "rbDateTime"
        Me.rbDateTime.TabStop = True
        Me.rbDateTime.UseVisualStyleBackColor = True
        '
        'cobHMS
        '
        Me.cobHMS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cobHMS.FormattingEnabled = True
        resources.ApplyResources(Me.cobHMS, "cobHMS")
        Me.cobHMS.Name = "cobHMS"
        '
        'rbPassTime
        '
        resources.ApplyResources(Me.rbPassTime, "rbPassTime")
        Me.rbPassTime.Checked = True
        Me.rbPassTime.Name = "rbPassTime"
        Me.rbPassTime.TabStop = True
        Me.rbPassTime.UseVisualStyleBackColor = True
        '
        'lblInterval
        '
        Me.lblInterval.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblInterval, "lblInterval")
        Me.lblInterval.Name = "lblInterval"
        '
        'lblIntervalCap
        '
        resources.ApplyResources(Me.lblIntervalCap, "lblIntervalCap")
        Me.lblIntervalCap.Name = "lblIntervalCap"
        '
        'lblDate
        '
        Me.lblDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'lblDateCap
        '
        resources.ApplyResources(Me.lblDateCap, "lblDateCap")
        Me.lblDateCap.Name = "lblDateCap"
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'ChartView
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "ChartView"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvPlotData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxYaxis.ResumeLayout(False)
        Me.gbxYaxis.PerformLayout()
        Me.gbxXaxis.ResumeLayout(False)
        Me.gbxXaxis.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSampledData As System.Windows.Forms.TextBox
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents lblIntervalCap As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblDateCap As System.Windows.Forms.Label
    Friend WithEvents cobHMS As System.Windows.Forms.ComboBox
    Friend WithEvents rbPassTime As System.Windows.Forms.RadioButton
    Friend WithEvents rbDateTime As System.Windows.Forms.RadioButton
    Friend WithEvents lblDataList As System.Windows.Forms.Label
    Friend WithEvents gbxXaxis As System.Windows.Forms.GroupBox
    Friend WithEvents btnDrawbySelected As System.Windows.Forms.Button
    Friend WithEvents btnDrawAll As System.Windows.Forms.Button
    Friend WithEvents gbxYaxis As System.Windows.Forms.GroupBox
    Friend WithEvents chkClass As System.Windows.Forms.CheckBox
    Friend WithEvents chkValue As System.Windows.Forms.CheckBox
    Friend WithEvents dgvPlotData As System.Windows.Forms.DataGridView
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnEditDate As System.Windows.Forms.Button
    Friend WithEvents clmDateTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmClass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblIndicateClass As System.Windows.Forms.Label
    Friend WithEvents lblIndicateValue As System.Windows.Forms.Label
End Class
