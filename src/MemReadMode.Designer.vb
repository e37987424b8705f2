<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemReadMode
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MemReadMode))
        Me.lblMSGuideContext = New System.Windows.Forms.Label()
        Me.btnExitMS = New System.Windows.Forms.Button()
        Me.lblCapDataSize = New System.Windows.Forms.Label()
        Me.lblDataSize = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblLamp = New System.Windows.Forms.Label()
        Me.gbxRcv = New System.Windows.Forms.GroupBox()
        Me.txtDataCount = New System.Windows.Forms.TextBox()
        Me.lblCapCount = New System.Windows.Forms.Label()
        Me.gbxRcv.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMSGuideContext
        '
        resources.ApplyResources(Me.lblMSGuideContext, "lblMSGuideContext")
        Me.lblMSGuideContext.Name = "lblMSGuideContext"
        '
        'btnExitMS
        '
        resources.ApplyResources(Me.btnExitMS, "btnExitMS")
        Me.btnExitMS.Name = "btnExitMS"
        Me.btnExitMS.UseVisualStyleBackColor = True
        '
        'lblCapDataSize
        '
        resources.ApplyResources(Me.lblCapDataSize, "lblCapDataSize")
        Me.lblCapDataSize.Name = "lblCapDataSize"
        '
        'lblDataSize
        '
        Me.lblDataSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblDataSize, "lblDataSize")
        Me.lblDataSize.Name = "lblDataSize"
        '
        'Timer1
        '
        '
        'lblLamp
        '
        Me.lblLamp.BackColor = System.Drawing.SystemColors.Control
        Me.lblLamp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblLamp, "lblLamp")
        Me.lblLamp.Name = "lblLamp"
        '
        'gbxRcv
        '
        Me.gbxRcv.Controls.Add(Me.txtDataCount)
        Me.gbxRcv.Controls.Add(Me.lblCapCount)
        Me.gbxRcv.Controls.Add(Me.lblDataSize)
        Me.gbxRcv.Controls.Add(Me.lblLamp)
        Me.gbxRcv.Controls.Add(Me.lblCapDataSize)
        resources.ApplyResources(Me.gbxRcv, "gbxRcv")
        Me.gbxRcv.Name = "gbxRcv"
        Me.gbxRcv.TabStop = False
        '
        'txtDataCount
        '
        resources.ApplyResources(Me.txtDataCount, "txtDataCount")
        Me.txtDataCount.Name = "txtDataCount"
        Me.txtDataCount.ReadOnly = True
        Me.txtDataCount.TabStop = False
        '
        'lblCapCount
        '
        resources.ApplyResources(Me.lblCapCount, "lblCapCount")
        Me.lblCapCount.Name = "lblCapCount"
        '
        'MemReadMode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbxRcv)
        Me.Controls.Add(Me.btnExitMS)
        Me.Controls.Add(Me.lblMSGuideContext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MemReadMode"
        Me.gbxRcv.ResumeLayout(False)
        Me.gbxRcv.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMSGuideContext As System.Windows.Forms.Label
    Friend WithEvents btnExitMS As System.Windows.Forms.Button
    Friend WithEvents lblCapDataSize As System.Windows.Forms.Label
    Friend WithEvents lblDataSize As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblLamp As System.Windows.Forms.Label
    Friend WithEvents gbxRcv As System.Windows.Forms.GroupBox
    Friend WithEvents txtDataCount As System.Windows.Forms.TextBox
    Friend WithEvents lblCapCount As System.Windows.Forms.Label
End Class
