''' <summary>
''' Stands in for Windows Device Manager (devmgmt.msc, run by Help > Search port): a window with
''' the serial ports of this machine, as SerialPort.GetPortNames lists them.
''' </summary>
Public Module DevMgmt

    Public Sub Main()
        Dim oTree As New TreeView With {.Dock = DockStyle.Fill}
        Dim oNode = oTree.Nodes.Add("ポート (COM と LPT)")
        For Each sPort In IO.Ports.SerialPort.GetPortNames()
            oNode.Nodes.Add(sPort)
        Next
        oNode.Expand()
        Dim oForm As New Form With {.Text = "デバイス マネージャー", .ClientSize = New Drawing.Size(320, 240)}
        oForm.Controls.Add(oTree)
        Application.Run(oForm)
    End Sub

End Module
