Imports FtpUpgradeKit.Utilities

'Help > About: the program's name (the member's ApplicationName) and its version.
Public Class About

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProductName.Text = PublicVariables.ApplicationName
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

End Class
