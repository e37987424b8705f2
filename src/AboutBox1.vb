''' <summary>
''' Fills the about box's caption, labels and button from the MyRes resources on load, adding the
''' running assembly's version number after the version word.
''' </summary>
Public Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = My.Resources.MyRes.VersionInfo
        lblAppName.Text = My.Resources.MyRes.AppName
        lblVersion.Text = My.Resources.MyRes.Version & " " & My.Application.Info.Version.ToString
        lblCompanyName.Text = My.Resources.MyRes.CompanyName
        lblDescription.Text = My.Resources.MyRes.Description
        btnOK.Text = My.Resources.MyRes.OkButton

    End Sub

End Class
