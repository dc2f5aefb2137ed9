''' <summary>
''' Shown while the program starts: its name and version.
''' </summary>
Friend Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = App.Title
        lblVersion.Text = "Version " & cSubs.AppVersion()
    End Sub

End Class
