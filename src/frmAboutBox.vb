''' <summary>
''' Fills the about window's caption, title and version labels from the application's assembly info
''' when it loads, and closes the window when OK is clicked.
''' </summary>
Public NotInheritable Class frmAboutBox

    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Info " & My.Application.Info.Title
        Me.lblTitle.Text = My.Application.Info.Title
        Me.lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
