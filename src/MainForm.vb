' Main window that lets the user pick a product type and a serial port, start a real-time capture
' or a memory read into a chosen file, and optionally open the result in a chart window. The two
' combo boxes copy their selections into the shared commdlConst.gsProductType and
' commdlConst.gsPortName values. Both capture modes check those values before asking for a file
' name, and the form writes them to user settings on closing. Each capture mode runs as a modal
' dialog that gets Init and SetFileName before it is shown, and afterwards the form may open a
' modeless ChartView on the data. File dialogs are wrapped in helpers that return an empty string
' on cancel, while the event handlers report exceptions in a message box.
Imports System.IO.Ports

Public Class MainForm

    ''' <summary>
    ''' Initialised once in MainForm_Load, before the combo boxes are filled.
    ''' </summary>
    Dim poUsbProfile As New commdlUSB

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'このアプリケーションへの設定を保存する
        My.Settings.sProductType = commdlConst.gsProductType
        ' The shared values are saved as they stand at close, so a port chosen earlier is still
        ' saved even if the port list was refreshed and emptied since.
        My.Settings.sPortName = commdlConst.gsPortName
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Sets all captions from the resources, initialises the USB profile, fills both combo boxes,
    ''' reselects the saved port and builds the title, all inside one Try so any failure is shown as
    ''' a message.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim nCnt As Integer

        Try
            'アプリケーション設定の更新が必要な場合は、移行を実行します
            If My.Settings.UpdateRequired Then
                ' Upgrade migrates the stored user settings once, and clearing the flag before
                ' saving stops later starts from repeating it.
                My.Settings.Upgrade()
                My.Settings.UpdateRequired = False
                My.Settings.Save()
            End If
            '
            'メニューの読み込み
            mnuSave.Text = My.Resources.MyRes.mnuSaveCap
            mnuRT.Text = My.Resources.MyRes.cmdRT
            mnuMS.Text = My.Resources.MyRes.cmbMS
            mnuExit.Text = My.Resources.MyRes.cmdExit
            mnuView.Text = My.Resources.MyRes.mnuViewCap
            mnuShowChart.Text = My.Resources.MyRes.cmdShowCart
            mnuHelp.Text = My.Resources.MyRes.mnuHelpCap
            mnuSearchPort.Text = My.Resources.MyRes.cmdSerachPort
            mnuInfo.Text = My.Resources.MyRes.cmdAboutMe
            '
            'ラベルの読み込み
            lblProductType.Text = My.Resources.MyRes.lblSelectType
            lblPort.Text = My.Resources.MyRes.lblSelectPort
            btnRefresh.Text = My.Resources.MyRes.btnRefresh
            lblGuideContext.Text = My.Resources.MyRes.lblGuide
            btnSaveRT.Text = My.Resources.MyRes.cmdRT
            btnSaveMS.Text = My.Resources.MyRes.cmbMS
            '
            poUsbProfile.Init()
            '
            'コンボボックスに候補をセット
            cobProducts.Items.Add("OMX-MITEVEX")
            ' Setting the index raises cobProducts_SelectedIndexChanged, which fills
            ' commdlConst.gsProductType. The item must be added first, or the product check in
            ' both save modes stops the request.
            cobProducts.SelectedIndex = 0
            ' The list holds one product and is locked, and the index change above has already
            ' stored it in the shared value.
            cobProducts.Enabled = False
            '
            GetAvailablePortNames()
            '
            'COMポートの設定内容をコンボボックスに反映
            If cobAvailablePorts.Items.Count > 0 And My.Settings.sPortName <> "" Then
                For nCnt = 0 To cobAvailablePorts.Items.Count - 1
                    If My.Settings.sPortName = cobAvailablePorts.Items(nCnt).ToString Then
                        cobAvailablePorts.SelectedIndex = nCnt
                        Exit For
                    End If
                Next
            End If

            Me.Text = My.Resources.MyRes.MainTitle & " Ver. " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the port list in the order SerialPort.GetPortNames returns it. Clearing first keeps
    ''' a refresh from adding duplicates, and it also drops the current selection.
    ''' </summary>
    Private Sub GetAvailablePortNames()

        Dim sPortNames As String() = SerialPort.GetPortNames()
        '
        cobAvailablePorts.Items.Clear()
        '
        Dim sCurrPort As String = ""
        For Each sCurrPort In sPortNames
            cobAvailablePorts.Items.Add(sCurrPort)
        Next

    End Sub

    ''' <summary>
    ''' After a refresh no port is selected, but the selection handler skips a null item, so
    ''' commdlConst.gsPortName keeps the last chosen name.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Call GetAvailablePortNames()
    End Sub

    Private Sub btnSaveRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveRT.Click
        Call ShowRealTimeMode()
    End Sub

    Private Sub mnuRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRT.Click
        Call ShowRealTimeMode()
    End Sub

    Private Sub mnuMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMS.Click
        Call ShowMemReadMode()
    End Sub

    Private Sub btnSaveMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveMS.Click
        Call ShowMemReadMode()
    End Sub

    ''' <summary>
    ''' Order matters: both shared values are checked, then a file name is taken, and only then is
    ''' the dialog created. Any early exit leaves no dialog to dispose.
    ''' </summary>
    Private Sub ShowRealTimeMode()

        Try
            '
            'プロダクトタイプが未選択なら処理できない
            If commdlConst.gsProductType = "" Then
                commdlConst.ShowMsgBox(My.Resources.MyRes.mbTypeErr, MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            '
            'COMポート未検出なら処理できない
            If commdlConst.gsPortName = "" Then
                commdlConst.ShowMsgBox(My.Resources.MyRes.mbPortErr, MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            '
            'ファイル名取得
            Dim dlg As RealTimeMode
            ' An empty result means the save dialog was cancelled.
            Dim sFileName As String = Me.GetSaveFileName()
            If sFileName = "" Then
                Exit Sub
            End If
            '
            'リアルタイムモード・ウインドを表示する
            dlg = New RealTimeMode
            '
            dlg.Init()
            dlg.SetFileName(sFileName)
            ' ShowDialog blocks until the capture window closes, so HasSaved is read only after
            ' the capture has ended.
            dlg.ShowDialog()
            '
            'データチャート表示
            If dlg.HasSaved Then
                ' The chart opens modeless on the same file the capture just wrote, and it stays
                ' open after the capture dialog is disposed.
                If commdlConst.ShowMsgBox(My.Resources.MyRes.mbShowChart, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.MyRes.RealTime) = MsgBoxResult.Yes Then
                    Dim oView As New ChartView
                    '
                    oView.Init()
                    oView.SetFileName(sFileName)
                    oView.Show()
                End If
            End If
            '
            dlg.Dispose()
            dlg = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Same checks and file choice as the real-time mode, but receiving is started before the modal
    ''' dialog is shown. A chart is offered only when the dialog reports a first file name.
    ''' </summary>
    Private Sub ShowMemReadMode()
        '
        Dim dlg As MemReadMode
        Dim nHandle As Integer
        Dim sFileName As String
        Dim vFirstFileName As Object
        '
        Try
            'プロダクトタイプ未選択なら処理できない
            If commdlConst.gsProductType = "" Then
                commdlConst.ShowMsgBox(My.Resources.MyRes.mbTypeErr, MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            '
            'COMポート未検出なら処理できない
            If commdlConst.gsPortName = "" Then
                commdlConst.ShowMsgBox(My.Resources.MyRes.mbPortErr, MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            '
            sFileName = Me.GetSaveFileName()
            If sFileName = "" Then
                Exit Sub
            End If
            '
            dlg = New MemReadMode
            dlg.Init()
            dlg.SetFileName(sFileName)
            '
            nHandle = dlg.Handle.ToInt32
            ' StartReceiving runs before ShowDialog, so receiving is already under way when the
            ' modal loop begins.
            dlg.StartReceiving()
            '
            dlg.ShowDialog()
            '
            vFirstFileName = dlg.FirstFileName
            ' An empty FirstFileName is taken to mean no data file was produced, so no chart is
            ' offered.
            If vFirstFileName <> "" Then
                If commdlConst.ShowMsgBox(My.Resources.MyRes.mbShowChart, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.MyRes.MemSampling) = MsgBoxResult.Yes Then
                    ' The open dialog is preset to the first written file, but the user may pick
                    ' another file or cancel.
                    sFileName = Me.GetOpenFileName(CStr(vFirstFileName))
                    If sFileName <> "" Then
                        Dim oView As New ChartView
                        '
                        oView.Init()
                        oView.SetFileName(sFileName)
                        oView.Show()
                    End If
                End If
            End If
            '
            dlg.Dispose()
            dlg = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string if the dialog was cancelled. It starts in My
    ''' Documents with the resource default name and the first filter.
    ''' </summary>
    Private Function GetSaveFileName() As String

        Dim sFileName As String = ""
        '
        Try
            Dim dlg As New SaveFileDialog()
            '
            dlg.FileName = My.Resources.MyRes.sfdNewFile
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            dlg.Filter = My.Resources.MyRes.sfdFilter
            dlg.FilterIndex = 1
            dlg.Title = My.Resources.MyRes.sfdTitle
            '
            dlg.RestoreDirectory = True
            '
            dlg.OverwritePrompt = True
            dlg.CheckPathExists = True
            ' A name typed without an extension gets the extension of the selected filter.
            ' OverwritePrompt asks the user before an existing file is replaced.
            dlg.AddExtension = True
            '
            If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                sFileName = ""
            Else
                sFileName = dlg.FileName
            End If
        Catch ex As Exception
            ' Passes the exception to the caller, whose handler shows it in a message box.
            Throw ex
        End Try
        '
        Return sFileName

    End Function

    ''' <summary>
    ''' Takes the six characters after "(COM" begins and drops a trailing ")".
    ''' </summary>
    Private Function ExtractPortNum() As String
        '
        'ポート名より「COMxxx」を抽出して戻す
        '
        Try
            Dim sTemp As String
            Dim nPos As Integer
            Dim sPort As String
            '
            sPort = cobAvailablePorts.SelectedItem.ToString
            '
            nPos = InStr(1, sPort, "(COM")
            ' Example: "USB Serial Port (COM12)" finds "(COM" at 17, takes "COM12)" from position
            ' 18 and trims it to "COM12". For "(COM3)" the text taken is "COM3)", which becomes
            ' "COM3".
            sTemp = Mid(sPort, nPos + 1, 6)
            '
            If Strings.Right(sTemp, 1) = ")" Then
                ExtractPortNum = Mid(sTemp, 1, Len(sTemp) - 1)
            Else
                ExtractPortNum = sTemp
            End If
            '
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The about box is shown modally, so this handler returns only after it closes.
    ''' </summary>
    Private Sub mnuInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInfo.Click

        Dim dlg As New AboutBox1
        '
        dlg.ShowDialog()
        dlg = Nothing

    End Sub

    Private Sub mnuShowHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowHelp.Click

        ' Process.Start opens the application folder in the shell. The trailing backslash makes
        ' the path clearly a folder.
        Dim sRoot As String = Application.StartupPath
        '
        If Strings.Right(sRoot, 1) <> "\" Then
            sRoot = sRoot + "\"
        End If
        '
        Process.Start(sRoot)

    End Sub

    Private Sub mnuSearchPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearchPort.Click

        Try
            ' Device Manager is launched only if the user answers OK.
            If commdlConst.ShowMsgBox(My.Resources.MyRes.mbOpenDevMgr, MsgBoxStyle.OkCancel, My.Resources.MyRes.mbPortSearchTitle) = MsgBoxResult.Ok Then
                Process.Start("devmgmt.msc")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' A null selection is ignored, so the shared product type keeps its last value.
    ''' </summary>
    Private Sub cobProducts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cobProducts.SelectedIndexChanged
        '
        If IsNothing(cobProducts.SelectedItem) = False Then
            commdlConst.gsProductType = cobProducts.SelectedItem.ToString()
        End If

    End Sub

    Private Sub cobAvailablePorts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cobAvailablePorts.SelectedIndexChanged
        ' Any selection, whether made by the user or set in Load, lands in commdlConst.gsPortName,
        ' which both capture modes require to be non-empty.
        If IsNothing(cobAvailablePorts.SelectedItem) = False Then
            commdlConst.gsPortName = cobAvailablePorts.SelectedItem.ToString
        End If
    End Sub

    ''' <summary>
    ''' Opens any saved data file in a new modeless chart window. Several charts can be open at
    ''' once.
    ''' </summary>
    Private Sub ShowNewChart(sender As Object, e As EventArgs) Handles mnuShowChart.Click
        '
        'データチャートウインド表示
        '
        Try
            Dim sFileName As String
            Dim oView As ChartView
            '
            sFileName = Me.GetOpenFileName("")
            If sFileName = "" Then
                Exit Sub
            End If
            ' The wait cursor covers Init, SetFileName and Show, the steps that load the file.
            oView = New ChartView
            '
            Cursor.Current = Cursors.WaitCursor
            '
            oView.Init()
            oView.SetFileName(sFileName)
            oView.Show()
            '
            Cursor.Current = Cursors.Default
            '
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub


    ''' <summary>
    ''' Like GetSaveFileName, it returns an empty string on cancel. sInitFile presets the file name
    ''' box.
    ''' </summary>
    Private Function GetOpenFileName(Optional ByVal sInitFile As String = "") As String

        Dim sFileName As String = ""
        '
        Try
            Dim dlg As New OpenFileDialog()
            '
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            dlg.Filter = My.Resources.MyRes.sfdFilter
            dlg.FilterIndex = 1
            dlg.Title = My.Resources.MyRes.ofdTitle
            '
            dlg.RestoreDirectory = True
            '
            dlg.CheckPathExists = True
            dlg.AddExtension = True
            ' An empty sInitFile leaves the name box blank.
            dlg.FileName = sInitFile
            '
            If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                sFileName = ""
            Else
                sFileName = dlg.FileName
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return sFileName
        '
    End Function

    ''' <summary>
    ''' Asks the chart question with the memory-sampling title and reports the answer as "button1"
    ''' for Yes or "button2" otherwise.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            If commdlConst.ShowMsgBox(My.Resources.MyRes.mbShowChart, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.MyRes.MemSampling) = MsgBoxResult.Yes Then
                MsgBox("button1")
            Else
                MsgBox("button2")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
