Imports FtpUpgradeKit
Imports FtpUpgradeKit.Utilities
Imports DevExpress.XtraBars
Imports DevExpress.XtraTab

Public Class MainWindowExplore
    <Fact>
    Public Sub Explore()
        AnswerDialogs(DialogResult.OK)
        Answered.Clear()
        Console.WriteLine("StartupPath=" & Application.StartupPath)
        PublicVariables.Customer_ID = 15
        PublicVariables.EncryptionKEY = "demo-encryption-key"
        PublicVariables.ApplicationName = "FTP Client 2008"
        Dim f As New FTPClient
        f.Text = PublicVariables.ApplicationName
        f.Show()
        Pump(2)
        Console.WriteLine("answered: " & String.Join(" // ", Answered))
        Dim tabs As XtraTabControl = Field(Of XtraTabControl)(f, "theTabHolder")
        Console.WriteLine("tabs=" & tabs.TabPages.Count)
        Field(Of BarEditItem)(f, "logintrackComboURL").EditValue = "127.0.0.1"
        Field(Of BarEditItem)(f, "logintracktxtUsername").EditValue = FtpUser
        Field(Of BarEditItem)(f, "logintracktxtPassword").EditValue = FtpPass
        Field(Of BarItem)(f, "logintrackbtnGo").PerformClick()
        WaitFor(Function() tabs.TabPages.Count > 0, 10)
        Console.WriteLine("tabs=" & tabs.TabPages.Count)
        Pump(1)
        For Each c As Control In tabs.SelectedTabPage.Controls
            Console.WriteLine(c.GetType.Name & " " & c.Name)
            If TypeOf c Is ListView Then
                For Each it As ListViewItem In CType(c, ListView).Items
                    Console.WriteLine("   " & String.Join(" | ", it.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
                Next
            End If
        Next
        Console.WriteLine("answered: " & String.Join(" // ", Answered))
        Console.WriteLine("pb image: " & (Field(Of PictureBox)(f, "pbAffiliate").Image IsNot Nothing))
        f.Close()
        Pump(1)
        Console.WriteLine("disposed: " & f.IsDisposed & " open forms " & Application.OpenForms.Count)
        Console.WriteLine("answered: " & String.Join(" // ", Answered))
        Dim g As New Form
        g.Show()
        Pump(1)
        Console.WriteLine("g visible: " & g.Visible)
        Answered.Clear()
        Dim t As New Threading.Thread(Sub() MessageBox.Show("hello"))
        MessageBox.Show("hello2")
        Console.WriteLine("answered: " & String.Join(" // ", Answered))
        g.Dispose()
    End Sub
End Class
