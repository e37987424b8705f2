Imports System.IO.Ports

Public Class MainFormTests

    Private Shared Function StartMainForm(sSavedPort As String) As MainForm
        ' The shared product and port are cleared so values from an earlier test do not carry into
        ' this form.
        commdlConst.gsProductType = ""
        commdlConst.gsPortName = ""
        ' This is the saved port the form should select again on load.
        My.Settings.sPortName = sSavedPort
        Dim oForm As New MainForm
        oForm.Show()
        ' Lets the form's load work run before the test reads its controls.
        Application.DoEvents()
        Return oForm
    End Function

    <Fact>
    Public Sub Start_SelectsProductListsPortsReselectsSavedPortAndShowsVersion()
        Dim sPorts = SerialPort.GetPortNames()
        ' This test needs at least one serial port on the machine.
        Assert.NotEmpty(sPorts)
        ' Saving the last port shows that the form reselects it and is not simply taking the first
        ' item.
        Dim oForm = StartMainForm(sPorts.Last())
        Try
            ' The product combo holds the single product type and is locked.
            Assert.Equal("OMX-MITEVEX", oForm.cobProducts.SelectedItem)
            Assert.False(oForm.cobProducts.Enabled)
            Assert.Equal(sPorts, oForm.cobAvailablePorts.Items.Cast(Of String).ToArray())
            Assert.Equal(sPorts.Last(), oForm.cobAvailablePorts.SelectedItem)
            ' The chosen port is also published to the shared port name.
            Assert.Equal(sPorts.Last(), commdlConst.gsPortName)
            Dim oVersion = GetType(MainForm).Assembly.GetName().Version
            ' The title carries only the major and minor parts of the assembly version.
            Assert.Equal(My.Resources.MyRes.MainTitle & " Ver. " & oVersion.Major & "." & oVersion.Minor, oForm.Text)
            Assert.Equal(My.Resources.MyRes.cmdRT, oForm.btnSaveRT.Text)
        Finally
            oForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RealTimeOrMemory_WithoutPort_ShowsPortMessageAndOpensNoDialog()
        Dim oForm = StartMainForm("")
        Try
            Using oAnswer As New ModalAnswerer()
                oForm.btnSaveRT.PerformClick()
                oForm.mnuMS.PerformClick()
                ' Without a port, real-time and memory read each show one port message and open no
                ' dialog.
                Assert.Equal({My.Resources.MyRes.mbPortErr, My.Resources.MyRes.mbPortErr}, oAnswer.Messages)
                Assert.Empty(oAnswer.Dialogs)
            End Using
        Finally
            oForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Close_SavesChosenProductAndPort()
        Dim sPorts = SerialPort.GetPortNames()
        Dim oForm = StartMainForm("")
        ' The last port is chosen through the combo, and closing the form should store it.
        oForm.cobAvailablePorts.SelectedIndex = sPorts.Length - 1
        oForm.Close()
        ' Blanking the setting and then reloading proves the value came from the saved store, not
        ' from memory.
        My.Settings.sPortName = ""
        My.Settings.Reload()
        Assert.Equal(sPorts.Last(), My.Settings.sPortName)
        Assert.Equal("OMX-MITEVEX", My.Settings.sProductType)
    End Sub

    <Fact>
    Public Sub Refresh_RefillsThePortList()
        Dim oForm = StartMainForm("")
        Try
            ' The list is emptied first so the refill can be seen.
            oForm.cobAvailablePorts.Items.Clear()
            oForm.btnRefresh.PerformClick()
            Assert.Equal(SerialPort.GetPortNames(), oForm.cobAvailablePorts.Items.Cast(Of String).ToArray())
        Finally
            oForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsNameVersionAndCompany()
        Dim oForm = StartMainForm("")
        Dim sTexts As New List(Of String)
        Try
            Using oAnswer As New ModalAnswerer() With {.OnForm = Sub(f)
                                                                     ' The About box's control texts are gathered, then
                                                                     ' the box is closed so PerformClick can return.
                                                                     sTexts.AddRange(f.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                                                     f.Close()
                                                                 End Sub}
                oForm.mnuInfo.PerformClick()
                Assert.Equal({GetType(AboutBox1).FullName}, oAnswer.Dialogs)
            End Using
            Assert.Contains(My.Resources.MyRes.AppName, sTexts)
            Assert.Contains(My.Resources.MyRes.CompanyName, sTexts)
            ' Unlike the title, About shows the full version string.
            Assert.Contains(My.Resources.MyRes.Version & " " & GetType(MainForm).Assembly.GetName().Version.ToString, sTexts)
        Finally
            oForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Button1_ReportsTheAnswerToTheChartQuestion()
        Dim oForm = StartMainForm("")
        Try
            ' The chart question gets Yes, the report after it OK, and the second question No; the
            ' report after that gets the default OK.
            Using oAnswer As New ModalAnswerer(DialogResult.Yes, DialogResult.OK, DialogResult.No)
                oForm.Button1.PerformClick()
                oForm.Button1.PerformClick()
                ' After Yes the report reads "button1", after No "button2".
                Assert.Equal({My.Resources.MyRes.mbShowChart, "button1", My.Resources.MyRes.mbShowChart, "button2"}, oAnswer.Messages)
            End Using
        Finally
            oForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SearchPort_RunsDeviceManagerOnlyWhenConfirmed()
        ' A devmgmt.msc of the test's own on PATH notes that it ran.
        Dim sDir = Path.Combine(Path.GetTempPath(), "mitevex-devmgr")
        Dim sMark = Path.Combine(sDir, "ran")
        Directory.CreateDirectory(sDir)
        File.Delete(sMark)
        ' A shell script under the console's name leaves a mark file when it is launched.
        File.WriteAllText(Path.Combine(sDir, "devmgmt.msc"), "#!/bin/sh" & vbLf & "touch '" & sMark & "'" & vbLf)
        ' Made executable so that PATH lookup can run it.
        Process.Start("chmod", "+x " & Path.Combine(sDir, "devmgmt.msc")).WaitForExit()
        Dim sPath = Environment.GetEnvironmentVariable("PATH")
        ' Prepended with a colon so this script is found before any other of the same name.
        Environment.SetEnvironmentVariable("PATH", sDir & ":" & sPath)
        Dim oForm = StartMainForm("")
        Try
            ' The first confirmation is cancelled and the second accepted.
            Using oAnswer As New ModalAnswerer(DialogResult.Cancel, DialogResult.OK)
                oForm.mnuSearchPort.PerformClick()
                ' Allows half a second for a launch that must not happen.
                Threading.Thread.Sleep(500)
                Assert.False(File.Exists(sMark))
                oForm.mnuSearchPort.PerformClick()
                ' The launch may not wait for the script, so the test pumps for up to 5 s until
                ' the mark appears.
                Assert.True(ModalAnswerer.PumpUntil(Function() File.Exists(sMark), 5000))
                Assert.Equal({My.Resources.MyRes.mbOpenDevMgr, My.Resources.MyRes.mbOpenDevMgr}, oAnswer.Messages)
            End Using
        Finally
            oForm.Close()
            ' PATH is restored in Finally so later tests never pick up this script.
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Sub

End Class
