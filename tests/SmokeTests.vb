Imports FtpUpgradeKit
Imports FtpUpgradeKit.Utilities

Public Class SmokeTests
    <Fact>
    Public Sub EmptyUserNameIsRefused()
        AnswerDialogs(DialogResult.OK)
        Answered.Clear()
        Dim f As New LoginScreen
        f.Show()
        Pump(1)
        Field(Of DevExpress.XtraEditors.SimpleButton)(f, "Login").PerformClick()
        Assert.True(WaitFor(Function() Answered.Count > 0, 10))
        Assert.Contains("user", Answered(0).ToLower)
        f.Dispose()
    End Sub
End Class
