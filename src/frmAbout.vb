Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The title is the main window's, and gProgVer is the program's version.
        lblTitle.Text = frmMain.Text
        lblVersion.Text = "Version " & frmMain.gProgVer
    End Sub
End Class
