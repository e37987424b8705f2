<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.lblPort = New System.Windows.Forms.Label()
        Me.cobAvailablePorts = New System.Windows.Forms.ComboBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.lblGuideContext = New System.Windows.Forms.Label()
        Me.btnSaveRT = New System.Windows.Forms.Button()
        Me.btnSaveMS = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRT = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchPort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.cobProducts = New System.Windows.Forms.ComboBox()
        Me.lblProductType = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPort
        '
        resources.ApplyResources(Me.lblPort, "lblPort")
        Me.lblPort.Name = "lblPort"
        '
        'cobAvailablePorts
        '
        Me.cobAvailablePorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cobAvailablePorts.FormattingEnabled = True
        resources.ApplyResources(Me.cobAvailablePorts, "cobAvailablePorts")
        Me.cobAvailablePorts.Name = "cobAvailablePorts"
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'lblGuideContext
        '
        resources.ApplyResources(Me.lblGuideContext, "lblGuideContext")
        Me.lblGuideContext.Name = "lblGuideContext"
        '
        'btnSaveRT
        '
        resources.ApplyResources(Me.btnSaveRT, "btnSaveRT")
        Me.btnSaveRT.Name = "btnSaveRT"
        Me.btnSaveRT.UseVisualStyleBackColor = True
        '
        'btnSaveMS
        '
        resources.ApplyResources(Me.btnSaveMS, "btnSaveMS")
        Me.btnSaveMS.Name = "btnSaveMS"
        Me.btnSaveMS.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuView, Me.mnuHelp})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'mnuSave
        '
        Me.mnuSave.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRT, Me.mnuMS, Me.ToolStripMenuItem5, Me.mnuExit})
        Me.mnuSave.Name = "mnuSave"
        resources.ApplyResources(Me.mnuSave, "mnuSave")
        '
        'mnuRT
        '
        Me.mnuRT.Name = "mnuRT"
        resources.ApplyResources(Me.mnuRT, "mnuRT")
        '
        'mnuMS
        '
        Me.mnuMS.Name = "mnuMS"
        resources.ApplyResources(Me.mnuMS, "mnuMS")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        resources.ApplyResources(Me.mnuExit, "mnuExit")
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowChart})
        Me.mnuView.Name = "mnuView"
        resources.ApplyResources(Me.mnuView, "mnuView")
        '
        'mnuShowChart
        '
        Me.mnuShowChart.Name = "mnuShowChart"
        resources.ApplyResources(Me.mnuShowChart, "mnuShowChart")
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearchPort, Me.ToolStripMenuItem6, Me.mnuShowHelp, Me.mnuInfo})
        Me.mnuHelp.Name = "mnuHelp"
        resources.ApplyResources(Me.mnuHelp, "mnuHelp")
        '
        'mnuSearchPort
        '
        Me.mnuSearchPort.Name = "mnuSearchPort"
        resources.ApplyResources(Me.mnuSearchPort, "mnuSearchPort")
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'mnuShowHelp
        '
        Me.mnuShowHelp.Name = "mnuShowHelp"
        resources.ApplyResources(Me.mnuShowHelp, "mnuShowHelp")
        '
        'mnuInfo
        '
        Me.mnuInfo.Name = "mnuInfo"
        resources.ApplyResources(Me.mnuInfo, "mnuInfo")
        '
        'SerialPort1
        '
        '
        'cobProducts
        '
        Me.cobProducts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cobProducts.FormattingEnabled = True
        resources.ApplyResources(Me.cobProducts, "cobProducts")
        Me.cobProducts.Name = "cobProducts"
        '
        'lblProductType
        '
        resources.ApplyResources(Me.lblProductType, "lblProductType")
        Me.lblProductType.Name = "lblProductType"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cobProducts)
        Me.Controls.Add(Me.lblProductType)
        Me.Controls.Add(Me.btnSaveMS)
        Me.Controls.Add(Me.btnSaveRT)
        Me.Controls.Add(Me.lblGuideContext)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.cobAvailablePorts)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents 保存方法ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents リアルタイム受信RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メモリサンプリング受信MToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 終了XToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents バージョン情報AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents バージョン情報AToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents cobAvailablePorts As System.Windows.Forms.ComboBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblGuideContext As System.Windows.Forms.Label
    Friend WithEvents btnSaveRT As System.Windows.Forms.Button
    Friend WithEvents btnSaveMS As System.Windows.Forms.Button
    Friend WithEvents 保存SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 終了XToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ポートを検索SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HerupuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents バージョン情報AToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchPort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents cobProducts As System.Windows.Forms.ComboBox
    Friend WithEvents lblProductType As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
