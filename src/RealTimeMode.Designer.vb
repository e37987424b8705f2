<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RealTimeMode
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RealTimeMode))
        Me.lblRTGuideContext = New System.Windows.Forms.Label()
        Me.btnStartRT = New System.Windows.Forms.Button()
        Me.btnStopRT = New System.Windows.Forms.Button()
        Me.btnExitRT = New System.Windows.Forms.Button()
        Me.lblCapCount = New System.Windows.Forms.Label()
        Me.gbxReceiveData = New System.Windows.Forms.GroupBox()
        Me.btnShowChart = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.lblFileNameCap = New System.Windows.Forms.Label()
        Me.txtDataCount = New System.Windows.Forms.TextBox()
        Me.txtStartTime = New System.Windows.Forms.TextBox()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.gbxReceiveData.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblRTGuideContext
        '
        resources.ApplyResources(Me.lblRTGuideContext, "lblRTGuideContext")
        Me.lblRTGuideContext.Name = "lblRTGuideContext"
        '
        'btnStartRT
        '
        resources.ApplyResources(Me.btnStartRT, "btnStartRT")
        Me.btnStartRT.Name = "btnStartRT"
        Me.btnStartRT.UseVisualStyleBackColor = True
        '
        'btnStopRT
        '
        resources.ApplyResources(Me.btnStopRT, "btnStopRT")
        Me.btnStopRT.Name = "btnStopRT"
        Me.btnStopRT.UseVisualStyleBackColor = True
        '
        'btnExitRT
        '
        resources.ApplyResources(Me.btnExitRT, "btnExitRT")
        Me.btnExitRT.Name = "btnExitRT"
        Me.btnExitRT.UseVisualStyleBackColor = True
        '
        'lblCapCount
        '
        resources.ApplyResources(Me.lblCapCount, "lblCapCount")
        Me.lblCapCount.Name = "lblCapCount"
        '
        'gbxReceiveData
        '
        Me.gbxReceiveData.Controls.Add(Me.btnShowChart)
        Me.gbxReceiveData.Controls.Add(Me.txtFileName)
        Me.gbxReceiveData.Controls.Add(Me.lblFileNameCap)
        Me.gbxReceiveData.Controls.Add(Me.txtDataCount)
        Me.gbxReceiveData.Controls.Add(Me.txtStartTime)
        Me.gbxReceiveData.Controls.Add(Me.lblStartTime)
        Me.gbxReceiveData.Controls.Add(Me.lblCapCount)
        resources.ApplyResources(Me.gbxReceiveData, "gbxReceiveData")
        Me.gbxReceiveData.Name = "gbxReceiveData"
        Me.gbxReceiveData.TabStop = False
        '
        'btnShowChart
        '
        resources.ApplyResources(Me.btnShowChart, "btnShowChart")
        Me.btnShowChart.Name = "btnShowChart"
        Me.btnShowChart.UseVisualStyleBackColor = True
        '
        'txtFileName
        '
        resources.ApplyResources(Me.txtFileName, "txtFileName")
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.TabStop = False
        '
        'lblFileNameCap
        '
        resources.ApplyResources(Me.lblFileNameCap, "lblFileNameCap")
        Me.lblFileNameCap.Name = "lblFileNameCap"
        '
        'txtDataCount
        '
        resources.ApplyResources(Me.txtDataCount, "txtDataCount")
        Me.txtDataCount.Name = "txtDataCount"
        Me.txtDataCount.ReadOnly = True
        Me.txtDataCount.TabStop = False
        '
        'txtStartTime
        '
        resources.ApplyResources(Me.txtStartTime, "txtStartTime")
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.ReadOnly = True
        Me.txtStartTime.TabStop = False
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.Name = "lblStartTime"
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'RealTimeMode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbxReceiveData)
        Me.Controls.Add(Me.btnExitRT)
        Me.Controls.Add(Me.btnStopRT)
        Me.Controls.Add(Me.btnStartRT)
        Me.Controls.Add(Me.lblRTGuideContext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RealTimeMode"
        Me.gbxReceiveData.ResumeLayout(False)
        Me.gbxReceiveData.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblRTGuideContext As System.Windows.Forms.Label
    Friend WithEvents btnStartRT As System.Windows.Forms.Button
    Friend WithEvents btnStopRT As System.Windows.Forms.Button
    Friend WithEvents btnExitRT As System.Windows.Forms.Button
    Friend WithEvents lblCapCount As System.Windows.Forms.Label
    Friend WithEvents gbxReceiveData As System.Windows.Forms.GroupBox
    Friend WithEvents txtDataCount As System.Windows.Forms.TextBox
    Friend WithEvents txtStartTime As System.Windows.Forms.TextBox
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents btnShowChart As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblFileNameCap As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
