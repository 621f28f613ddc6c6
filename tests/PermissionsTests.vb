Imports FtpUpgradeKit
Imports FtpUpgradeKit.Utilities

''' <summary>
''' The Permissions dialog as FTPClient hands it a file: the rights letters become ticked boxes and
''' the mode number, ticking changes the number, OK hands the number back in intCommand.
''' </summary>
Public Class PermissionsTests
    ''' <summary>
    ''' Each row is one class of user (owner, group, world) in read, write, execute order, so each
    ''' box stands for a digit bit of 4, 2 or 1; Ticked keeps this order, which is why the expected
    ''' arrays below list boxes in it.
    ''' </summary>
    Private Shared ReadOnly Boxes As String() = {"chkOwnerRead", "chkOwnerWrite", "chkOwnerExecute", "chkGroupRead", "chkGroupWrite", "chkGroupExecute", "chkWorldRead", "chkWorldWrite", "chkWorldExecute"}

    ''' <summary>
    ''' Sets the shared variables the dialog displays before creating it, with intCommand at -1 so a
    ''' test can tell whether OK wrote a mode; the short pump lets the form finish loading before
    ''' anything is read.
    ''' </summary>
    Private Function Open(ByVal name As String, ByVal rights As String) As Permissions
        PublicVariables.strFFname = name
        PublicVariables.strPermFormat = rights
        PublicVariables.strWEBname = "127.0.0.1/pub"
        PublicVariables.intCommand = -1
        Dim f As New Permissions
        f.Show()
        Pump(0.2)
        Return f
    End Function

    Private Function Ticked(ByVal f As Permissions) As String()
        Return Boxes.Where(Function(b) Field(Of CheckBox)(f, b).Checked).ToArray()
    End Function

    Private Function Number(ByVal f As Permissions) As String
        Return Field(Of Control)(f, "txtNumValue").Text
    End Function

    <Fact>
    Public Sub RightsLettersGiveTheNumberAndTickingChangesIt()
        ' Owner rw- gives 4+2=6, group r-- gives 4, world r-- gives 4, hence 644.
        Dim f As Permissions = Open("index.html", "rw-r--r--")
        Assert.Equal("644", Number(f))
        Assert.Equal({"chkOwnerRead", "chkOwnerWrite", "chkGroupRead", "chkWorldRead"}, Ticked(f))
        Assert.Equal("rw-r--r--", Field(Of Label)(f, "lblFormat").Text)
        Assert.Equal("index.html", Field(Of Label)(f, "lblFFname").Text)
        Assert.Equal("127.0.0.1/pub", Field(Of Label)(f, "lblServerAddress").Text)
        Assert.NotNull(Field(Of PictureBox)(f, "pbIcon").Image)

        ' World execute adds 1 to the last digit (645); unticking owner write then takes 2 from
        ' the first digit, 6 to 4 (445).
        Field(Of CheckBox)(f, "chkWorldExecute").Checked = True
        Assert.Equal("645", Number(f))
        Field(Of CheckBox)(f, "chkOwnerWrite").Checked = False
        Assert.Equal("445", Number(f))

        Field(Of Button)(f, "btnOK").PerformClick()
        ' OK turns the displayed text into the integer 445.
        Assert.Equal(445, PublicVariables.intCommand)
        Assert.Equal(DialogResult.OK, f.DialogResult)
        ' Waits up to two seconds for the dialog to close or hide after OK.
        Assert.True(WaitFor(Function() f.IsDisposed OrElse Not f.Visible, 2))
    End Sub

    <Fact>
    Public Sub NoRightsTickNothingAndCancelKeepsTheMode()
        ' No rights gives "0"; ticking group write gives 020, shown as "20" without the leading
        ' zero.
        Dim f As Permissions = Open("folder", "")
        Assert.Equal("0", Number(f))
        Assert.Empty(Ticked(f))
        Assert.NotNull(Field(Of PictureBox)(f, "pbIcon").Image)

        Field(Of CheckBox)(f, "chkGroupWrite").Checked = True
        Assert.Equal("20", Number(f))

        Field(Of Button)(f, "btnCancel").PerformClick()
        ' Cancel leaves the -1 that Open stored.
        Assert.Equal(-1, PublicVariables.intCommand)
        Assert.Equal(DialogResult.Cancel, f.DialogResult)
        f.Dispose()
    End Sub
End Class
