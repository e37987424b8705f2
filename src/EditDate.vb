''' <summary>
''' Lets the user change a data file's measuring date. The new date is only handed back through
''' NewDateStr; the file itself is not changed.
''' </summary>
Public Class EditDate

    Private psNewDateStr As String = ""

    ''' <summary>
    ''' The chosen date in the fixed layout "yyyy/MM/dd HH:mm:ss" that ChartView.ConvertJPTime reads.
    ''' </summary>
    Public ReadOnly Property NewDateStr() As String
        Get
            Return psNewDateStr
        End Get
    End Property

    Public Sub SetDateTime(ByVal dtDate As Date, ByVal sFileName As String)

        Me.Text = My.Resources.MyRes.EDtitle & " - [" & System.IO.Path.GetFileName(sFileName) & "]"
        '
        ' A file without a date leaves the date below the pickers' range, so now is shown.
        If dtDate < dtpDate.MinDate Then
            dtDate = Now
        End If
        dtpDate.Value = dtDate
        dtpTime.Value = dtDate

    End Sub

    Private Sub EditDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblDate.Text = My.Resources.MyRes.EDlblDate
        lblTime.Text = My.Resources.MyRes.EDlblTime
        btnOK.Text = My.Resources.MyRes.EDbtnOK
        btnCancel.Text = My.Resources.MyRes.EDbtnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        psNewDateStr = Format(dtpDate.Value, "yyyy/MM/dd") & " " & Format(dtpTime.Value, "HH:mm:ss")
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
