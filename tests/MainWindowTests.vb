Imports System.Reflection
Imports System.Threading
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports FtpUpgradeKit
Imports FtpUpgradeKit.Utilities

''' <summary>
''' Drives the main window (FTPClient) as a user does after logging in as the demo member: the top bar,
''' menus, tool bar, context menu, the local tree and lists, answering its dialogs.
''' </summary>
Friend Module MainWindowDriver
    ''' <summary>A file beside the program (where it keeps Language.txt, Skin.txt, Lastconnection.xml).</summary>
    Public Function Beside(ByVal name As String) As String
        ' Every settings file the tests save, delete or write back is resolved here, so the
        ' fixture touches exactly the files that sit in the program's startup folder.
        Return Path.Combine(Application.StartupPath, name)
    End Function

    ''' <summary>What the login window learns about the demo member, read as it reads it.</summary>
    Public Sub LoginAsDemo()
        ' The member is looked up by user name through a parameter. The six columns are then read
        ' by position, so the order of this SELECT list must match the ordinals 0 to 5 used below,
        ' or each value lands in the wrong shared variable.
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand("SELECT CustomerID, CustomerNickName, CustomerEncryptionKey, ApplicationName, CustomerUniqueID, CustomerUpgrade FROM Members WHERE CustomerUserName = @u", PublicVariables.mysqlcon)
        cmd.Parameters.AddWithValue("@u", "demo")
        ' The shared connection is opened only for this read and closed in Finally, so a failing
        ' query or a bad column still leaves it closed for the next test.
        PublicVariables.mysqlcon.Open()
        Try
            Using r As Data.IDataReader = cmd.ExecuteReader()
                ' Only the first row is read. ApplicationName becomes the window title in
                ' OpenMain, and EncryptionKEY is what the encryption test uses to derive its key
                ' and IV, so this must run before either.
                r.Read()
                PublicVariables.Customer_ID = r.GetInt32(0)
                PublicVariables.CustomerNickName = r.GetString(1)
                PublicVariables.EncryptionKEY = r.GetString(2)
                PublicVariables.ApplicationName = r.GetString(3)
                PublicVariables.CustomerUniqueID = r.GetString(4)
                PublicVariables.CustomerUpgrade = r.GetString(5)
            End Using
        Finally
            PublicVariables.mysqlcon.Close()
        End Try
    End Sub

    ''' <summary>The window's controls, menu items and context menu whose enabled state or cursor a worker thread changed itself.</summary>
    Public ReadOnly ChangedOffItsThread As New List(Of String)

    ''' <summary>
    ''' Notes each change of the enabled state or cursor of item and what it holds that is not made on ui; a dialog
    ''' that a worker thread shows disables and enables the windows itself.
    ''' </summary>
    Private Sub WatchThread(ByVal item As Object, ByVal ui As Thread)
        ' The handler compares the thread raising the event with ui. A change from any other
        ' thread is recorded, unless a ShowDialog call is somewhere on the current stack, because
        ' a modal dialog disables and re-enables the windows by itself.
        Dim note As EventHandler = Sub(sender As Object, e As EventArgs)
                                       ' A fresh StackTrace is walked on every event. A worker
                                       ' thread that shows a dialog has ShowDialog on its own
                                       ' stack, so the enable and disable changes made by that
                                       ' dialog are not counted as off-thread changes.
                                       If Thread.CurrentThread IsNot ui AndAlso Not New StackTrace().GetFrames().Any(Function(frame) frame.GetMethod().Name = "ShowDialog") Then
                                           SyncLock ChangedOffItsThread
                                               ' The list is shared with worker threads, hence the
                                               ' SyncLock. Controls are recorded by Name;
                                               ' ToolStripItems are not Controls, so they are
                                               ' recorded by ToString.
                                               ChangedOffItsThread.Add(If(TypeOf sender Is Control, CType(sender, Control).Name, sender.ToString))
                                           End SyncLock
                                       End If
                                   End Sub
        ' For a ToolStripItem only EnabledChanged is hooked. The walk goes down through drop-down
        ' items, so nested menu entries are watched too, and Return keeps these items away from
        ' the Control cast below.
        If TypeOf item Is ToolStripItem Then
            AddHandler CType(item, ToolStripItem).EnabledChanged, note
            If TypeOf item Is ToolStripDropDownItem Then
                For Each child As ToolStripItem In CType(item, ToolStripDropDownItem).DropDownItems
                    WatchThread(child, ui)
                Next
            End If
            Return
        End If
        ' Anything that is not a ToolStripItem must be a Control, or this cast throws.
        Dim c As Control = CType(item, Control)
        AddHandler c.EnabledChanged, note
        AddHandler c.CursorChanged, note
        ' ControlAdded hooks controls created later, such as each new tab page and its list, with
        ' the same ui thread. Without it, a control that appears after OpenMain would go
        ' unwatched.
        AddHandler c.ControlAdded, Sub(sender As Object, e As ControlEventArgs) WatchThread(e.Control, ui)
        For Each child As Control In c.Controls
            WatchThread(child, ui)
        Next
        ' The items of a ToolStrip are not in its Controls collection, so they are walked
        ' separately.
        If TypeOf c Is ToolStrip Then
            For Each child As ToolStripItem In CType(c, ToolStrip).Items
                WatchThread(child, ui)
            Next
        End If
    End Sub

    ''' <summary>Opens the main window as the login does, and lets its Load run.</summary>
    Public Function OpenMain() As FTPClient
        ' The window is built directly, and its title is set from the ApplicationName read by
        ' LoginAsDemo, so the fixture's constructor has to have run first.
        Dim f As New FTPClient
        f.Text = PublicVariables.ApplicationName
        ' Watching starts before Show, so the handlers are attached before Load runs, and the test
        ' thread counts as the ui thread. The context menu is hooked on its own because it is a
        ' component and not part of the form's control tree.
        WatchThread(f, Thread.CurrentThread)
        WatchThread(Field(Of ContextMenuStrip)(f, "ServerSideContextMenu"), Thread.CurrentThread)
        f.Show()
        ' Pumping for half a second gives Load and the first layout time to run before the caller
        ' reads the window.
        Pump(0.5)
        Return f
    End Function

    ''' <summary>Clicks a tool bar or menu item, a context menu item or a button of the window.</summary>
    Public Sub Click(ByVal f As FTPClient, ByVal name As String)
        ' The member is fetched from the form by its field name, so name must match the designer's
        ' field. Its type picks the click: a DevExpress BarItem, a WinForms ToolStripItem, or
        ' otherwise a Button; any other type makes the last cast throw.
        Dim c As Object = Field(Of Object)(f, name)
        If TypeOf c Is BarItem Then
            CType(c, BarItem).PerformClick()
        ElseIf TypeOf c Is ToolStripItem Then
            CType(c, ToolStripItem).PerformClick()
        Else
            CType(c, Button).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' The DevExpress tab control holds one page per connection; Connect counts its pages to tell
    ''' that a connection succeeded.
    ''' </summary>
    Public Function Tabs(ByVal f As FTPClient) As XtraTabControl
        Return Field(Of XtraTabControl)(f, "theTabHolder")
    End Function

    ''' <summary>The selected tab's list of the server's files.</summary>
    Public Function ServerList(ByVal f As FTPClient) As ListView
        ' Each tab page holds its own server list. The first ListView whose name starts with
        ' ServerFiles is taken from the selected page, so there must be a selected tab and such a
        ' list, or this throws.
        Return Tabs(f).SelectedTabPage.Controls.OfType(Of ListView).First(Function(l) l.Name.StartsWith("ServerFiles"))
    End Function

    ''' <summary>The selected tab's box with the server folder shown.</summary>
    Public Function PathBox(ByVal f As FTPClient) As ComboBoxEdit
        ' The path box is the first ComboBoxEdit on the first PanelControl of the selected tab.
        ' The tests' up button is the first SimpleButton on that same panel.
        Return Tabs(f).SelectedTabPage.Controls.OfType(Of PanelControl).First.Controls.OfType(Of ComboBoxEdit).First
    End Function

    Public Function Names(ByVal lv As ListView) As List(Of String)
        ' Item texts come back in display order, which is what the ordering asserts compare
        ' against.
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList
    End Function

    Public Function Row(ByVal lv As ListView, ByVal name As String) As String()
        ' SubItems(0) of a ListViewItem is the item itself, so the array begins with the name and
        ' Row(...)(1) is the second column. First throws when no row has that name.
        Return lv.Items.Cast(Of ListViewItem).First(Function(i) i.Text = name).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray
    End Function

    ''' <summary>Fills the top bar and clicks the given connect item; waits for the new tab.</summary>
    Public Sub Connect(ByVal f As FTPClient, ByVal address As String, Optional ByVal item As String = "logintrackbtnGo")
        ' The page count before the click is the baseline. Success means exactly one more page, so
        ' a click that opens no tab, or two, fails the assert. The message then lists the dialog
        ' texts that were answered, which tells why no tab came.
        Dim before As Integer = Tabs(f).TabPages.Count
        Field(Of BarEditItem)(f, "logintrackComboURL").EditValue = address
        Field(Of BarEditItem)(f, "logintracktxtUsername").EditValue = FtpUser
        Field(Of BarEditItem)(f, "logintracktxtPassword").EditValue = FtpPass
        Click(f, item)
        Assert.True(WaitFor(Function() Tabs(f).TabPages.Count = before + 1), "no tab for " & address & ": " & String.Join(" / ", Answered))
        Pump(0.2)
    End Sub

    ''' <summary>Selects exactly the named rows of a list.</summary>
    Public Sub SelectRows(ByVal lv As ListView, ByVal ParamArray names As String())
        For Each i As ListViewItem In lv.Items
            ' Every row is set, so rows that are not named are deselected, and a call with no
            ' names clears the selection.
            i.Selected = names.Contains(i.Text)
        Next
    End Sub

    ''' <summary>Double-clicks a list as its wired DoubleClick handlers see it.</summary>
    Public Sub DoubleClick(ByVal c As Control)
        ' The protected OnDoubleClick is called directly, so the wired handlers run without mouse
        ' input. They act on whatever rows are selected, which is why every caller uses SelectRows
        ' first.
        CallPrivate(c, "OnDoubleClick", EventArgs.Empty)
    End Sub

    ''' <summary>Picks the folder in the local tree and selects the named items in the local list.</summary>
    Public Sub PickLocal(ByVal f As FTPClient, ByVal folder As String, ByVal ParamArray names As String())
        ' Expanding the node makes the window fill lv1. The wait checks that the first item's
        ' CShItem path starts with folder, so a list still showing the previous folder is not
        ' mistaken for the new one.
        Field(Of ExpTreeLib.ExpTree)(f, "ExpTree1").ExpandANode(New ExpTreeLib.CShItem(folder))
        Dim lv1 As ListView = Field(Of ListView)(f, "lv1")
        Assert.True(WaitFor(Function() lv1.Items.Count > 0 AndAlso CType(lv1.Items(0).Tag, ExpTreeLib.CShItem).Path.StartsWith(folder)))
        ' The short pump gives the remaining rows time to arrive before SelectRows picks among
        ' them.
        Pump(0.3)
        SelectRows(lv1, names)
    End Sub

    ''' <summary>The transfer list.</summary>
    Public Function Transfers(ByVal f As FTPClient) As ListView
        ' One row per running transfer; the tests expect the list to be empty again once every
        ' transfer has ended.
        Return Field(Of ListView)(f, "ListView1")
    End Function

    ''' <summary>Waits for the window's worker threads (they call back into it), then disposes it.</summary>
    Public Sub CloseMain(ByVal f As FTPClient)
        ' Dispose calls this for every open FTPClient, so a window that a test already closed is
        ' skipped here.
        If f.IsDisposed Then Return
        ' The banner timer is stopped first, so its ticks do not reach a form that is being
        ' disposed.
        Field(Of Windows.Forms.Timer)(f, "tmrRotatorBanner").Enabled = False
        ' Reflection finds every private instance field of type Thread on FTPClient, for example
        ' updFileThread, dragFileThread, downFileThread and chnPermThread. Each thread that has
        ' been created is waited on, with the limit 30, until it stops. A field still Nothing is
        ' skipped, and a thread that was never started is not alive.
        For Each fi As FieldInfo In GetType(FTPClient).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(x) x.FieldType Is GetType(Thread))
            Dim t As Thread = CType(fi.GetValue(f), Thread)
            If t IsNot Nothing Then WaitFor(Function() Not t.IsAlive, 30)
        Next
        ' The pump after the threads end lets their last invoked callbacks run before the form and
        ' its controls are disposed.
        Pump(0.3)
        f.Dispose()
    End Sub

    ''' <summary>A shell script that notes in marker that it was started.</summary>
    Public Function Script(ByVal marker As String) As String
        ' The script only writes "started" into marker, so the marker file existing proves that
        ' the program launched the script. Lines end in vbLf because sh reads the file.
        Return "#!/bin/sh" & vbLf & "echo started > '" & marker & "'" & vbLf
    End Function

    Public Sub MakeExecutable(ByVal file As String)
        ' WaitForExit makes sure the execute bit is set before the caller asks the window to start
        ' the file.
        Process.Start("chmod", "+x " & file).WaitForExit()
    End Sub

    ''' <summary>Drags files and folders over a list and drops them there; gives the effect the list offered.</summary>
    Public Function Drop(ByVal lv As ListView, ByVal ParamArray paths As String()) As DragDropEffects
        ' All effects are allowed and the effect starts at None. The same event args go through
        ' OnDragEnter and then OnDragDrop, so the effect returned is whatever the list's drag
        ' handlers set. The paths travel as FileDrop, the format used for files dragged from a
        ' file manager.
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        CallPrivate(lv, "OnDragEnter", e)
        CallPrivate(lv, "OnDragDrop", e)
        Return e.Effect
    End Function

    ''' <summary>A file's mode on this machine as octal digits, e.g. "644".</summary>
    Public Function Mode(ByVal file As String) As String
        ' stat -c %a prints the permission bits in octal. For example, 644 with group write added
        ' prints 664. Standard output is read to the end before WaitForExit, so the process is
        ' never left waiting on a full pipe.
        Dim p As Process = Process.Start(New ProcessStartInfo("stat", "-c %a " & file) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text As String = p.StandardOutput.ReadToEnd.Trim
        p.WaitForExit()
        Return text
    End Function
End Module

''' <summary>
''' Each test starts with no saved connections and as the demo member; afterwards the main windows are closed, the
''' files beside the program, the UI culture and the test folders are put back, and no handler may have thrown.
''' </summary>
Public MustInherit Class MainWindowFixture
    Implements IDisposable

    ''' <summary>
    ''' Maps each settings file name to its text from before the test, or to Nothing if the file did
    ''' not exist, so Dispose can tell whether to write the file back or delete it.
    ''' </summary>
    Private ReadOnly saved As New Dictionary(Of String, String)
    ''' <summary>
    ''' The UI culture is captured when the fixture is built, and Dispose puts it back on the test
    ''' thread.
    ''' </summary>
    Private ReadOnly culture As Globalization.CultureInfo = Thread.CurrentThread.CurrentUICulture
    ''' <summary>
    ''' Folders created by Remote and Local, both on the FTP root and locally, are collected here
    ''' and deleted recursively in Dispose.
    ''' </summary>
    Private ReadOnly folders As New List(Of String)

    Public Sub New()
        For Each name As String In {"Language.txt", "Skin.txt", "Lastconnection.xml"}
            saved(name) = If(File.Exists(Beside(name)), File.ReadAllText(Beside(name)), Nothing)
        Next
        ' The saved connections are read into saved before this delete, so each test starts with
        ' none and Dispose can restore them.
        File.Delete(Beside("Lastconnection.xml"))
        ' OK becomes the default answer to dialogs. Answered, UiErrors and ChangedOffItsThread are
        ' shared between tests, so they are emptied here before any window opens.
        AnswerDialogs(DialogResult.OK)
        Answered.Clear()
        UiErrors.Clear()
        ChangedOffItsThread.Clear()
        ' This runs last, so ApplicationName and the member's key are in place before a test calls
        ' OpenMain.
        LoginAsDemo()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the open forms first, because disposing a form removes it from
        ' Application.OpenForms during the loop.
        For Each f As FTPClient In Application.OpenForms.OfType(Of FTPClient).ToList
            CloseMain(f)
        Next
        For Each entry As KeyValuePair(Of String, String) In saved
            ' Nothing in saved means the file did not exist before the test, so any file the
            ' window wrote under that name is deleted.
            If entry.Value Is Nothing Then File.Delete(Beside(entry.Key)) Else File.WriteAllText(Beside(entry.Key), entry.Value)
        Next
        Thread.CurrentThread.CurrentUICulture = culture
        ' Clearing FileDialogAnswer keeps a later test's save dialog from getting this test's
        ' path.
        FileDialogAnswer = Nothing
        For Each folder As String In folders
            ' Remote folders are deleted as FtpRoot plus their name, directly on the disk under
            ' the FTP root. The tests read and write that disk the same way to check what the
            ' server holds.
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
        ' The errors and off-thread changes are asserted only after every restore step, so a
        ' failing assert still leaves the settings files, the culture and the folders put back.
        Dim errors As String = String.Join(" / ", UiErrors.Select(Function(e) e.Message))
        UiErrors.Clear()
        Assert.True(errors = "", "exceptions in the window's handlers: " & errors)
        Assert.True(ChangedOffItsThread.Count = 0, "changed by a worker thread, not through Invoke: " & String.Join(", ", ChangedOffItsThread.Distinct))
    End Sub

    ''' <summary>A new folder on the test FTP server, removed after the test; "/name/".</summary>
    Protected Function Remote() As String
        Dim name As String = NewFtpFolder()
        folders.Add(FtpRoot & name)
        Return name
    End Function

    ''' <summary>A new local folder with files (name, content), removed after the test.</summary>
    Protected Function Local(ByVal ParamArray files As String()) As String
        Dim dir As String = NewLocalFolder(files)
        folders.Add(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Uploads a big file to the open tab's folder (with the arrow button, or dropped on the tab's list) and waits
    ''' until part of it is on the server.
    ''' </summary>
    Protected Function StartBigUpload(ByVal f As FTPClient, ByVal folder As String, ByVal name As String, Optional ByVal dropped As Boolean = False) As String
        ' Called with no files, Local gives an empty folder that is removed after the test.
        Dim dir As String = Local()
        Using fs As FileStream = File.Create(Path.Combine(dir, name))
            ' 100 << 20 is 104,857,600 bytes, which is 100 MiB. SetLength sizes the file without
            ' writing it, and the file is large enough that the upload is still running when the
            ' wait below ends.
            fs.SetLength(100 << 20)
        End Using
        If dropped Then
            ' dropped sends the file through the server list's drop handling; otherwise the local
            ' pick and the arrow button are used. The abort test relies on these starting
            ' dragFileThread and updFileThread respectively.
            Drop(ServerList(f), Path.Combine(dir, name))
        Else
            PickLocal(f, dir, name)
            Click(f, "btnArrowUpdate")
        End If
        Dim onServer As String = FtpRoot & folder & name
        ' The wait ends only once the file exists on the server with at least one byte and a
        ' transfer row carries its name, so the upload is in progress and not just queued.
        Assert.True(WaitFor(Function() File.Exists(onServer) AndAlso New FileInfo(onServer).Length > 0 AndAlso Names(Transfers(f)).Contains(name)))
        Return onServer
    End Function
End Class

''' <summary>The main window: browsing, connecting, transfers and the remote file and folder commands.</summary>
Public Class MainWindowTests
    Inherits MainWindowFixture

    <Fact>
    Public Sub LocalFolderListsItsItemsAndOpensThemOnDoubleClick()
        ' Local takes name and content in pairs. a.txt holds 5120 bytes, which is shown as "5 KB";
        ' b.txt holds "hello", which is shown as "5 Bytes"; .hidden holds one byte.
        Dim dir As String = Local("a.txt", New String("x"c, 5120), "b.txt", "hello", ".hidden", "h")
        ' The read-only attribute is expected to show as "R" in the second column, and the name
        ' starting with a dot as "H".
        File.SetAttributes(Path.Combine(dir, "b.txt"), FileAttributes.ReadOnly)
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        Dim marker As String = Path.Combine(dir, "started")
        File.WriteAllText(Path.Combine(dir, "sub", "run.sh"), Script(marker))
        MakeExecutable(Path.Combine(dir, "sub", "run.sh"))
        Dim f As FTPClient = OpenMain()
        PickLocal(f, dir)
        Dim lv1 As ListView = Field(Of ListView)(f, "lv1")

        ' Folders come first, then the files by name, with ".hidden" ahead of "a.txt".
        Assert.Equal({"sub", ".hidden", "a.txt", "b.txt"}, Names(lv1).ToArray)
        Assert.Equal({"a.txt", "", "5 KB", "TXT File", CStr(File.GetLastWriteTime(Path.Combine(dir, "a.txt")))}, Row(lv1, "a.txt"))
        Assert.Equal({"b.txt", "R", "5 Bytes", "TXT File"}, Row(lv1, "b.txt").Take(4).ToArray)
        Assert.Equal("H", Row(lv1, ".hidden")(1))
        Assert.Equal("File Folder", Row(lv1, "sub")(3))
        ' The caption is the folder path, a run of spaces, and then the counts: 1 directory (sub)
        ' and 3 files (.hidden, a.txt and b.txt).
        Assert.Equal(dir & "                 1 Directories 3 Files", Field(Of BarStaticItem)(f, "statusBarShowInfo").Caption)

        SelectRows(lv1, "sub")
        ' A double-click on a folder opens it in the same list; a double-click on run.sh must
        ' start it, which the marker file proves.
        DoubleClick(lv1)
        Assert.True(WaitFor(Function() Names(lv1).SequenceEqual({"run.sh"})))
        Assert.StartsWith(Path.Combine(dir, "sub") & " ", Field(Of BarStaticItem)(f, "statusBarShowInfo").Caption)
        Pump(0.3)
        SelectRows(lv1, "run.sh")
        DoubleClick(lv1)
        Assert.True(WaitFor(Function() File.Exists(marker), 5), "the file was not started: " & String.Join(" / ", Answered))

        ' Two folders picked one right after the other: the second waits for the first one's icons. Were those to wait
        ' for the window in turn, the watchdog would have to release them.
        Dim stuck As Boolean = False
        ' Event1 is a private static ManualResetEvent of FTPClient, taken by reflection. The
        ' watchdog fires once after 10000 ms; if the second ExpandANode is still blocked by then,
        ' it marks stuck and sets the event so the test can finish and fail.
        Dim iconsDone As ManualResetEvent = CType(GetType(FTPClient).GetField("Event1", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), ManualResetEvent)
        ' A period of Timeout.Infinite makes the timer fire at most once. Using disposes it as
        ' soon as both expands return, so on a quick pass it never fires.
        Using watchdog As New System.Threading.Timer(Sub(state)
                                                         stuck = True
                                                         iconsDone.Set()
                                                     End Sub, Nothing, 10000, Timeout.Infinite)
            Field(Of ExpTreeLib.ExpTree)(f, "ExpTree1").ExpandANode(New ExpTreeLib.CShItem(dir))
            Field(Of ExpTreeLib.ExpTree)(f, "ExpTree1").ExpandANode(New ExpTreeLib.CShItem(Path.Combine(dir, "sub")))
        End Using
        Assert.False(stuck, "picking the second folder hung")
        ' The list must end on the second folder picked, showing only run.sh.
        Assert.True(WaitFor(Function() Names(lv1).SequenceEqual({"run.sh"})))
    End Sub

    <Fact>
    Public Sub GoConnectButtonAndFileConnectEachOpenATabOnTheServerRoot()
        ' The folder is given in the address, so the tab treats it as "/". Its one folder and one
        ' file are the expected listing.
        Dim folder As String = Remote()
        Directory.CreateDirectory(FtpRoot & folder & "sub")
        File.WriteAllText(FtpRoot & folder & "r.txt", "r")
        Dim f As FTPClient = OpenMain()
        ' Before any connection the blank panel is shown and Upload is disabled. The asserts after
        ' the loop check the reverse.
        Assert.True(Field(Of PanelControl)(f, "panelBlankConnection").Visible)
        Assert.False(Field(Of BarItem)(f, "toolBarUpload").Enabled)

        ' The same address is used through each of the three connect items. Every one must add its
        ' own tab, hence three pages at the end.
        For Each item As String In {"logintrackbtnGo", "toolBarConnect", "submenuConnect"}
            Connect(f, "127.0.0.1" & folder, item)
            Assert.Equal("127.0.0.1" & folder, Tabs(f).SelectedTabPage.Text)
            Assert.Equal("/", PathBox(f).Text)
            Assert.Equal({"sub", "r.txt"}, Names(ServerList(f)).ToArray)
            Assert.Equal("Folder", Row(ServerList(f), "sub")(2))
            ' A one-byte file is expected to be listed as "0 KB", with "File" as its type.
            Assert.Equal({"r.txt", "0 KB", "File"}, Row(ServerList(f), "r.txt").Take(3).ToArray)
        Next
        Assert.Equal(3, Tabs(f).TabPages.Count)
        Assert.False(Field(Of PanelControl)(f, "panelBlankConnection").Visible)
        Assert.True(Field(Of BarItem)(f, "toolBarUpload").Enabled)
        ' No dialog at all may appear while connecting.
        Assert.Empty(Answered)
    End Sub

    <Fact>
    Public Sub EmptyAddressUnknownHostAndWrongPasswordEachGetTheirMessage()
        Dim f As FTPClient = OpenMain()
        Click(f, "logintrackbtnGo")
        ' Answered is checked right after the click with no wait, so the empty-address message
        ' must be shown during the click itself.
        Assert.Equal({"Please enter the server URL to the Address field"}, Answered.ToArray)

        Answered.Clear()
        ' Names under .invalid never resolve in DNS, so this connect fails at the host lookup.
        Field(Of BarEditItem)(f, "logintrackComboURL").EditValue = "no-such-host.invalid"
        Field(Of BarEditItem)(f, "logintracktxtUsername").EditValue = FtpUser
        Field(Of BarEditItem)(f, "logintracktxtPassword").EditValue = FtpPass
        Click(f, "logintrackbtnGo")
        Assert.True(WaitFor(Function() Answered.Count > 0))
        ' Only the difference from the wrong-password message is checked, not the wording of the
        ' unknown-host message.
        Dim unknownHost As String = Answered(0)

        Answered.Clear()
        Field(Of BarEditItem)(f, "logintrackComboURL").EditValue = FtpHost
        ' The user name is left as FtpUser from the step above, so only the password is wrong.
        Field(Of BarEditItem)(f, "logintracktxtPassword").EditValue = "wrong"
        Click(f, "logintrackbtnGo")
        Assert.True(WaitFor(Function() Answered.Count > 0))
        Dim wrongPassword As String = Answered(0)
        Pump(0.5)
        Assert.Equal(0, Tabs(f).TabPages.Count)
        Assert.NotEqual(unknownHost, wrongPassword)
        ' 530 is the FTP reply code for a login the server refused, and the message must carry it.
        ' The pump before the tab count makes sure no late tab appears.
        Assert.Contains("530", wrongPassword)
    End Sub

    <Fact>
    Public Sub EachConnectionHasItsTabAndPickingOnePutsItsLoginBack()
        Dim one As String = Remote(), two As String = Remote()
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & one)
        ' two.txt is written only after the first tab is listed, so only the second tab lists it
        ' and the first tab's list stays empty.
        File.WriteAllText(FtpRoot & two & "two.txt", "2")
        Connect(f, "127.0.0.1" & two)
        Assert.Equal({"two.txt"}, Names(ServerList(f)).ToArray)
        ' The top bar is emptied, so switching tabs must refill it from the login that the chosen
        ' tab keeps.
        Field(Of BarEditItem)(f, "logintrackComboURL").EditValue = ""
        Field(Of BarEditItem)(f, "logintracktxtUsername").EditValue = ""

        Tabs(f).SelectedTabPageIndex = 0
        Pump(0.2)
        Assert.Equal("127.0.0.1" & one, Field(Of BarEditItem)(f, "logintrackComboURL").EditValue)
        Assert.Equal(FtpUser, Field(Of BarEditItem)(f, "logintracktxtUsername").EditValue)
        Assert.Equal(FtpPass, Field(Of BarEditItem)(f, "logintracktxtPassword").EditValue)
        Assert.Empty(Names(ServerList(f)))
        Tabs(f).SelectedTabPageIndex = 1
        Pump(0.2)
        Assert.Equal("127.0.0.1" & two, Field(Of BarEditItem)(f, "logintrackComboURL").EditValue)
    End Sub

    <Fact>
    Public Sub DoubleClickEntersAFolderAndUpGoesBack()
        Dim folder As String = Remote()
        Directory.CreateDirectory(FtpRoot & folder & "sub/deeper")
        File.WriteAllText(FtpRoot & folder & "sub/x.txt", "x")
        File.WriteAllText(FtpRoot & folder & "top.txt", "t")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        ' A double-click on a file opens nothing and leaves the tab as it was.
        SelectRows(ServerList(f), "top.txt")
        DoubleClick(ServerList(f))
        Pump(0.3)
        ' The Go item still being enabled shows that the double-click on a file did not lock the
        ' window.
        Assert.True(Field(Of BarItem)(f, "logintrackbtnGo").Enabled)
        SelectRows(ServerList(f), "sub")
        DoubleClick(ServerList(f))
        Assert.True(WaitFor(Function() Names(ServerList(f)).SequenceEqual({"deeper", "x.txt"})))
        Assert.Equal("/sub/", PathBox(f).Text)
        ' The up button is the first SimpleButton on the tab's panel, the same panel that holds
        ' the path box.
        Tabs(f).SelectedTabPage.Controls.OfType(Of PanelControl).First.Controls.OfType(Of SimpleButton).First.PerformClick()
        Assert.True(WaitFor(Function() Names(ServerList(f)).SequenceEqual({"sub", "top.txt"})))
        Assert.Equal("/", PathBox(f).Text)
    End Sub

    <Fact>
    Public Sub RefreshFromToolBarFileMenuAndContextMenuRelistsTheServer()
        Dim folder As String = Remote()
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        For Each item As String In {"toolBarRefresh", "submenuRefresh", "contextRefresh"}
            ' A new file is written before each click, so each refresh is proven by a name the
            ' previous listing could not contain.
            File.WriteAllText(FtpRoot & folder & item & ".txt", item)
            Click(f, item)
            Assert.True(WaitFor(Function() Names(ServerList(f)).Contains(item & ".txt")), item)
        Next
    End Sub

    <Fact>
    Public Sub UploadFromArrowToolBarAndFileMenuWithProgressRows()
        Dim folder As String = Remote()
        Dim dir As String = Local("m.txt", "menu", "t.txt", "tool")
        ' 1 MiB whose bytes cycle through 0 to 250, so the byte-for-byte compare below would catch
        ' a block written at the wrong offset.
        File.WriteAllBytes(Path.Combine(dir, "big.bin"), Enumerable.Range(0, 1 << 20).Select(Function(i) CByte(i Mod 251)).ToArray)
        Directory.CreateDirectory(Path.Combine(dir, "tree", "deep"))
        File.WriteAllText(Path.Combine(dir, "tree", "deep", "d.txt"), "deep")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)

        PickLocal(f, dir, "big.bin")
        Click(f, "btnArrowUpdate")
        Assert.True(WaitFor(Function() Transfers(f).Items.Count > 0))
        ' The first row is captured as soon as it appears. Its name, the status "Upload ..." and a
        ' fourth sub-item of "0" are checked later.
        Dim first As String() = Row(Transfers(f), "big.bin")
        Dim progress As New List(Of String)
        Assert.True(WaitFor(Function()
                                ' Each poll records the third column of the first transfer row.
                                ' Every recorded value must convert with CInt and lie from 0 to
                                ' 100; a non-numeric text makes CInt throw and fails the test.
                                If Transfers(f).Items.Count > 0 Then progress.Add(Transfers(f).Items(0).SubItems(2).Text)
                                Return Names(ServerList(f)).Contains("big.bin")
                            End Function))
        Assert.Equal({"big.bin", "Upload ...", "0"}, {first(0), first(1), first(4)})
        Assert.All(progress, Sub(p) Assert.InRange(CInt(p), 0, 100))
        Assert.Equal(File.ReadAllBytes(Path.Combine(dir, "big.bin")), File.ReadAllBytes(FtpRoot & folder & "big.bin"))
        ' Once the upload is done its row must be gone from the transfer list.
        Assert.Empty(Transfers(f).Items)

        ' A folder and a file are selected together; the folder must arrive with its nested
        ' subfolder and file.
        SelectRows(Field(Of ListView)(f, "lv1"), "tree", "t.txt")
        Click(f, "toolBarUpload")
        Assert.True(WaitFor(Function() Names(ServerList(f)).Contains("tree") AndAlso Names(ServerList(f)).Contains("t.txt")))
        Assert.Equal("deep", File.ReadAllText(FtpRoot & folder & "tree/deep/d.txt"))

        SelectRows(Field(Of ListView)(f, "lv1"), "m.txt")
        Click(f, "submenuUpload")
        Assert.True(WaitFor(Function() Names(ServerList(f)).Contains("m.txt")))
        Assert.Equal("menu", File.ReadAllText(FtpRoot & folder & "m.txt"))
    End Sub

    <Fact>
    Public Sub TickedBoxUploadsTheFileEncryptedWithTheMembersKey()
        Dim folder As String = Remote()
        Dim dir As String = Local("secret.txt", "the plain content of a secret file")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        PickLocal(f, dir, "secret.txt")
        Field(Of CheckEdit)(f, "chkEncrypt").Checked = True
        Click(f, "btnArrowUpdate")
        ' With the box ticked, the upload is expected under the name secret_txt.encrypt: the dot
        ' is replaced by an underscore and .encrypt is appended. The plain name must not appear,
        ' and the box must untick itself afterwards.
        Dim uploaded As String = FtpRoot & folder & "secret_txt.encrypt"
        Assert.True(WaitFor(Function() File.Exists(uploaded) AndAlso Not Field(Of CheckEdit)(f, "chkEncrypt").Checked), String.Join(" / ", Answered))
        Assert.False(File.Exists(FtpRoot & folder & "secret.txt"))
        Dim plain As Byte() = File.ReadAllBytes(Path.Combine(dir, "secret.txt"))
        Assert.NotEqual(plain, File.ReadAllBytes(uploaded))

        ' The round trip: the program's own decryption with the member's key gives the plain file back.
        Dim back As String = Path.Combine(dir, "back.txt")
        ' CryptoAction is a private enum nested in FTPClient. Its value 2 is built here and passed
        ' as the decrypt action.
        Dim decrypt As Object = [Enum].ToObject(GetType(FTPClient).GetNestedType("CryptoAction", BindingFlags.NonPublic), 2)
        ' CreateKey and CreateIV are both derived from the member's EncryptionKEY read at login.
        ' All three private methods are called through reflection.
        CallPrivate(f, "EncryptOrDecryptFile", uploaded, back, CallPrivate(f, "CreateKey", PublicVariables.EncryptionKEY), CallPrivate(f, "CreateIV", PublicVariables.EncryptionKEY), decrypt)
        Assert.Equal(plain, File.ReadAllBytes(back))

        ' A folder that lies directly in the temp folder is uploaded encrypted and stays as it was.
        Dim name As String = Path.GetFileName(dir)
        ' The parent of dir is opened, and the wait until dir's own name is listed is needed
        ' before it can be selected.
        PickLocal(f, Path.GetDirectoryName(dir))
        Assert.True(WaitFor(Function() Names(Field(Of ListView)(f, "lv1")).Contains(name)))
        SelectRows(Field(Of ListView)(f, "lv1"), name)
        Field(Of CheckEdit)(f, "chkEncrypt").Checked = True
        Click(f, "btnArrowUpdate")
        Assert.True(WaitFor(Function() File.Exists(FtpRoot & folder & name & "/secret_txt.encrypt") AndAlso Not Field(Of CheckEdit)(f, "chkEncrypt").Checked), String.Join(" / ", Answered))
        ' After the encrypted folder upload, the local folder must hold only back.txt and
        ' secret.txt, so no encrypted copy is left behind locally.
        Assert.Equal({"back.txt", "secret.txt"}, Directory.GetFiles(dir).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n).ToArray)
    End Sub

    <Fact>
    Public Sub FilesAndFoldersDroppedOnTheRemoteListAreUploaded()
        Dim folder As String = Remote()
        Dim dir As String = Local("drop.txt", "dropped")
        Directory.CreateDirectory(Path.Combine(dir, "tree", "deep"))
        File.WriteAllText(Path.Combine(dir, "tree", "t.txt"), "t")
        File.WriteAllText(Path.Combine(dir, "tree", "deep", "d.txt"), "d")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        ' The drop must offer All and be accepted for both a file and a folder.
        Assert.Equal(DragDropEffects.All, Drop(ServerList(f), Path.Combine(dir, "drop.txt"), Path.Combine(dir, "tree")))
        ' The tree folder is listed before drop.txt because folders come first.
        Assert.True(WaitFor(Function() Names(ServerList(f)).SequenceEqual({"tree", "drop.txt"})))
        Assert.Equal("dropped", File.ReadAllText(FtpRoot & folder & "drop.txt"))
        Assert.Equal("t", File.ReadAllText(FtpRoot & folder & "tree/t.txt"))
        Assert.Equal("d", File.ReadAllText(FtpRoot & folder & "tree/deep/d.txt"))
    End Sub

    ''' <summary>A folder dropped on a tab that shows a subfolder is uploaded into that subfolder.</summary>
    <Fact>
    Public Sub FolderDroppedInsideASubfolderLandsThere()
        Dim folder As String = Remote()
        Directory.CreateDirectory(FtpRoot & folder & "sub")
        Dim dir As String = Local()
        Directory.CreateDirectory(Path.Combine(dir, "tree"))
        File.WriteAllText(Path.Combine(dir, "tree", "t.txt"), "t")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        SelectRows(ServerList(f), "sub")
        DoubleClick(ServerList(f))
        ' Entering sub has to finish first, with path "/sub/" and an empty list, so the drop
        ' targets the subfolder.
        Assert.True(WaitFor(Function() PathBox(f).Text = "/sub/" AndAlso Names(ServerList(f)).Count = 0))
        Drop(ServerList(f), Path.Combine(dir, "tree"))
        ' The end of the drag thread is awaited without asserting it; the file check decides the
        ' test, and its message lists where the folder went instead.
        WaitFor(Function() Not Field(Of Thread)(f, "dragFileThread").IsAlive)
        Assert.True(File.Exists(FtpRoot & folder & "sub/tree/t.txt"), "the dropped folder went to " & String.Join(", ", Directory.GetDirectories(FtpRoot & folder)))
    End Sub

    <Fact>
    Public Sub DownloadAsksForEachSelectedFileSavesItAndTheWindowStaysOpen()
        Dim folder As String = Remote()
        Dim dir As String = Local()
        File.WriteAllText(FtpRoot & folder & "one.txt", "first")
        File.WriteAllText(FtpRoot & folder & "two.txt", "second")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        ' The user browses to the new folder first: Mono's dialog refuses a typed path while the folder it opened in
        ' (its last one, or the missing ~/Desktop here) does not exist.
        Field(Of SaveFileDialog)(f, "DownloadDestination").InitialDirectory = dir
        ' First one file, then two. Each saved copy is prefixed with the count of the round, for
        ' example "1one.txt", then "2one.txt" and "2two.txt", so the second round never overwrites
        ' the first.
        For Each selected As String() In {({"one.txt"}), ({"one.txt", "two.txt"})}
            Answered.Clear()
            SelectRows(ServerList(f), selected)
            Click(f, "btnArrowDownload")
            ' The dialogs come one after the other; each gets its own new file.
            For Each name As String In selected
                ' The answer for a file is set before waiting for that file's prompt, so the save
                ' dialog for it gets its own path.
                FileDialogAnswer = Path.Combine(dir, selected.Length & name)
                Assert.True(WaitFor(Function() Answered.Contains("Please select a new destination for the " & name)), String.Join(" / ", Answered))
            Next
            ' The download thread must have ended and the transfer list must be empty; then there
            ' must have been exactly one destination prompt per selected file.
            Assert.True(WaitFor(Function() Not Field(Of Thread)(f, "downFileThread").IsAlive AndAlso Transfers(f).Items.Count = 0))
            Assert.Equal(selected.Length, Answered.Where(Function(a) a.StartsWith("Please select a new destination")).Count)
            For Each name As String In selected
                Assert.Equal(File.ReadAllText(FtpRoot & folder & name), File.ReadAllText(Path.Combine(dir, selected.Length & name)))
            Next
        Next
        Assert.True(f.Visible)
        Assert.Equal({"one.txt", "two.txt"}, Names(ServerList(f)).ToArray)
    End Sub

    ''' <summary>One of the remote commands: each of the three items, with its dialog answered, then the list.</summary>
    Private Sub ThroughDialog(ByVal items As String(), ByVal prepare As Action(Of FTPClient, Form, Integer), ByVal done As Func(Of FTPClient, String, Integer, Boolean), Optional ByVal before As Action(Of FTPClient, Integer) = Nothing)
        ' Each folder dirN and file fileN.txt is made for the item with index N, so each of the
        ' three items works on its own pair and the checks do not interfere.
        Dim folder As String = Remote()
        For i As Integer = 0 To 2
            Directory.CreateDirectory(FtpRoot & folder & "dir" & i)
            File.WriteAllText(FtpRoot & folder & "file" & i & ".txt", "file" & i)
        Next
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        For i As Integer = 0 To items.Length - 1
            ' n copies i because the lambdas below capture a variable, and a For loop's own
            ' variable is shared across its iterations.
            Dim n As Integer = i
            ' Each dialog the command opens is first filled by prepare with the window, the dialog
            ' and the index, and then answered with OK.
            AnswerDialogs(DialogResult.OK, Sub(d) prepare(f, d, n))
            ' before runs ahead of the click; the rename and delete tests use it to select the row
            ' the command works on.
            If before IsNot Nothing Then before(f, i)
            Click(f, items(i))
            ' done is polled until both the server disk and the list agree. On failure, the
            ' message shows the list and the answered dialogs.
            Assert.True(WaitFor(Function() done(f, FtpRoot & folder, n)), items(i) & ": " & String.Join(", ", Names(ServerList(f))) & " / " & String.Join(" / ", Answered))
        Next
    End Sub

    <Fact>
    Public Sub NewFolderFromToolBarFileMenuAndContextMenu()
        ThroughDialog({"toolBarNewFolder", "submenuNewFolder", "contextNewFolder"},
                      Sub(f, d, i) Field(Of TextBox)(d, "txtNewFolder").Text = "new" & i,
                      Function(f, root, i) Directory.Exists(root & "new" & i) AndAlso Names(ServerList(f)).Contains("new" & i))
    End Sub

    <Fact>
    Public Sub RenameFolderFromToolBarFileMenuAndContextMenu()
        ThroughDialog({"toolBarRenameFolder", "submenuRenameFolder", "contextRenameFolder"},
                      Sub(f, d, i) Field(Of TextBox)(d, "txtNewName").Text = "renamed" & i,
                      Function(f, root, i) Directory.Exists(root & "renamed" & i) AndAlso Not Directory.Exists(root & "dir" & i) AndAlso Names(ServerList(f)).Contains("renamed" & i),
                      Sub(f, i) SelectRows(ServerList(f), "dir" & i))
    End Sub

    <Fact>
    Public Sub DeleteFolderFromToolBarFileMenuAndContextMenu()
        ' Only the dialog's type is checked; answering OK then confirms the delete.
        ThroughDialog({"toolBarDeleteFolder", "submenuDeleteFolder", "contextDeleteFolder"},
                      Sub(f, d, i) Assert.IsType(Of DeleteFolderDialog)(d),
                      Function(f, root, i) Not Directory.Exists(root & "dir" & i) AndAlso Not Names(ServerList(f)).Contains("dir" & i),
                      Sub(f, i) SelectRows(ServerList(f), "dir" & i))
    End Sub

    <Fact>
    Public Sub RenameFileFromToolBarFileMenuAndContextMenu()
        ThroughDialog({"toolBarRenameFile", "submenuRenameFile", "contextRenameFile"},
                      Sub(f, d, i) Field(Of TextBox)(d, "txtNewName").Text = "renamed" & i & ".txt",
                      Function(f, root, i) File.Exists(root & "renamed" & i & ".txt") AndAlso Not File.Exists(root & "file" & i & ".txt") AndAlso Names(ServerList(f)).Contains("renamed" & i & ".txt"),
                      Sub(f, i) SelectRows(ServerList(f), "file" & i & ".txt"))
    End Sub

    <Fact>
    Public Sub DeleteFileFromToolBarFileMenuAndContextMenu()
        ThroughDialog({"toolBarDeleteFile", "submenuDeleteFile", "contextDeleteFile"},
                      Sub(f, d, i) Assert.IsType(Of DeleteFileDialog)(d),
                      Function(f, root, i) Not File.Exists(root & "file" & i & ".txt") AndAlso Not Names(ServerList(f)).Contains("file" & i & ".txt"),
                      Sub(f, i) SelectRows(ServerList(f), "file" & i & ".txt"))
    End Sub

    ''' <summary>Cancel in each of the five dialogs puts the window back as it was before the command.</summary>
    <Fact>
    Public Sub CancelInEachDialogLeavesConnectAndDoubleClickWorking()
        Dim folder As String = Remote()
        Directory.CreateDirectory(FtpRoot & folder & "dir")
        File.WriteAllText(FtpRoot & folder & "file.txt", "f")
        Dim f As FTPClient = OpenMain()
        ' Two tabs on the same folder with the first one selected, so each cancelled command must
        ' leave the second tab enabled.
        Connect(f, "127.0.0.1" & folder)
        Connect(f, "127.0.0.1" & folder)
        Tabs(f).SelectedTabPageIndex = 0
        AnswerDialogs(DialogResult.Cancel)
        For Each item As String In {"toolBarNewFolder", "submenuRenameFolder", "contextDeleteFolder", "toolBarRenameFile", "contextDeleteFile"}
            ' Items ending in "File" act on file.txt; the folder items act on dir.
            SelectRows(ServerList(f), If(item.EndsWith("File"), "file.txt", "dir"))
            Click(f, item)
            Pump(0.2)
            Assert.True(Field(Of BarItem)(f, "logintrackbtnGo").Enabled AndAlso Field(Of BarItem)(f, "submenuConnect").Enabled, item)
            Assert.True(Tabs(f).TabPages(1).PageEnabled, item)
        Next
        AnswerDialogs(DialogResult.OK)
        ' After the cancels, a connect through the tool bar must still add a tab, a double-click
        ' must still enter dir, and the server must still hold exactly dir and file.txt.
        Connect(f, "127.0.0.1" & folder, "toolBarConnect")
        Tabs(f).SelectedTabPageIndex = 0
        SelectRows(ServerList(f), "dir")
        DoubleClick(ServerList(f))
        Assert.True(WaitFor(Function() PathBox(f).Text = "/dir/"))
        Assert.Equal({"dir", "file.txt"}, Directory.GetFileSystemEntries(FtpRoot & folder).Select(Function(e) Path.GetFileName(e)).OrderBy(Function(n) n).ToArray)
    End Sub

    ''' <summary>Rename file with a folder selected, or rename folder with nothing selected, sends no rename.</summary>
    <Fact>
    Public Sub RenameWithNoSuitableRowChangesNothingOnTheServer()
        Dim folder As String = Remote()
        Directory.CreateDirectory(FtpRoot & folder & "dir")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        ' Every dialog gets "renamed" typed in and OK, so any rename that was sent would show on
        ' the server.
        AnswerDialogs(DialogResult.OK, Sub(d) Field(Of TextBox)(d, "txtNewName").Text = "renamed")
        SelectRows(ServerList(f), "dir")
        Click(f, "toolBarRenameFile")
        ' The message is checked right after the click, so it must come during the click itself.
        Assert.Contains("Use another action to rename a file", Answered)
        ' No names clears the selection, so the rename folder item runs with no row.
        SelectRows(ServerList(f))
        Click(f, "contextRenameFolder")
        Pump(1)
        ' "renamed" must appear neither in the test folder nor at the FTP root.
        Assert.True(Directory.Exists(FtpRoot & folder & "dir") AndAlso Not Directory.Exists(FtpRoot & "renamed"))
        Assert.Equal({"dir"}, Directory.GetFileSystemEntries(FtpRoot & folder).Select(Function(e) Path.GetFileName(e)).ToArray)
        Assert.True(Field(Of BarItem)(f, "toolBarConnect").Enabled)
    End Sub

    <Fact>
    Public Sub PermissionsShowsTheRightsAndOkChangesThemOnTheServer()
        Dim folder As String = Remote()
        File.WriteAllText(FtpRoot & folder & "p.txt", "p")
        ' 644 is rw-r--r--: owner read and write, group and world read only.
        Process.Start("chmod", "644 " & FtpRoot & folder & "p.txt").WaitForExit()
        Dim shown As String = Nothing
        AnswerDialogs(DialogResult.OK, Sub(d)
                                           ' Records the format label, the numeric box, and six
                                           ' boxes as 1 or 0 in this order: owner read, write and
                                           ' execute, group read and write, world read. For 644
                                           ' that gives "110101". Group write is then ticked and
                                           ' OK pressed, so 644 becomes 664, which is rw-rw-r--.
                                           shown = Field(Of Label)(d, "lblFormat").Text & " " & Field(Of TextBox)(d, "txtNumValue").Text & " " &
                                               String.Join("", {"chkOwnerRead", "chkOwnerWrite", "chkOwnerExecute", "chkGroupRead", "chkGroupWrite", "chkWorldRead"}.Select(Function(c) If(Field(Of CheckBox)(d, c).Checked, "1", "0")))
                                           Field(Of CheckBox)(d, "chkGroupWrite").Checked = True
                                           Field(Of Button)(d, "btnOK").PerformClick()
                                       End Sub)
        Dim f As FTPClient = OpenMain()
        ' The command goes to the server in the tab and the top bar's port, so the tab holds the host alone.
        Connect(f, FtpHost)
        ' Trim turns "/name/" into "name", the row for the test folder at the server root.
        SelectRows(ServerList(f), folder.Trim("/"c))
        DoubleClick(ServerList(f))
        Assert.True(WaitFor(Function() Names(ServerList(f)).SequenceEqual({"p.txt"})))
        ' The fifth column holds the rights as text, which must follow the change after OK.
        Assert.Equal("rw-r--r--", Row(ServerList(f), "p.txt")(4))
        SelectRows(ServerList(f), "p.txt")
        Click(f, "contextPermissions")
        Assert.Equal("rw-r--r-- 644 110101", shown)
        Assert.True(WaitFor(Function() Names(ServerList(f)).Contains("p.txt") AndAlso Row(ServerList(f), "p.txt")(4) = "rw-rw-r--"), String.Join(" / ", Answered))
        Assert.Equal("664", Mode(FtpRoot & folder & "p.txt"))
        ' The permissions thread is awaited so that it finishes before the test ends.
        WaitFor(Function() Not Field(Of Thread)(f, "chnPermThread").IsAlive)
    End Sub

    ''' <summary>
    ''' With the tab's folder gone from the server, each command shows the server's refusal and leaves the window
    ''' unlocked: Connect and the other tab enabled, no wait cursor, the context menu on, double-click hooked once.
    ''' </summary>
    <Fact>
    Public Sub ARefusalOfTheServerIsShownAndTheWindowUnlocked()
        Dim folder As String = Remote()
        Directory.CreateDirectory(FtpRoot & folder & "dir")
        File.WriteAllText(FtpRoot & folder & "file.txt", "f")
        Dim dir As String = Local("up.txt", "u")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        Connect(f, "127.0.0.1" & folder)
        Tabs(f).SelectedTabPageIndex = 0
        ' Two tabs on the folder with the first selected, then the folder is deleted on disk, so
        ' every command in the first tab fails at the server.
        Directory.Delete(FtpRoot & folder, True)
        Field(Of SaveFileDialog)(f, "DownloadDestination").InitialDirectory = dir
        ' A download prompt gets a local path, so the download goes on to the server and fails
        ' there instead of stopping at the dialog.
        FileDialogAnswer = Path.Combine(dir, "file.txt")
        AnswerDialogs(DialogResult.OK, Sub(d)
                                           ' Find with True searches nested controls. Whichever
                                           ' name box a dialog has gets "renamed", so new folder
                                           ' and the renames send a real request.
                                           For Each box As Control In d.Controls.Find("txtNewFolder", True).Concat(d.Controls.Find("txtNewName", True))
                                               box.Text = "renamed"
                                           Next
                                       End Sub)
        ' Eleven actions. "drop", "double-click" and "up" are not field names but labels for the
        ' branches below.
        For Each item As String In {"toolBarRefresh", "toolBarNewFolder", "submenuRenameFolder", "contextDeleteFolder", "toolBarRenameFile", "contextDeleteFile",
                                    "contextPermissions", "btnArrowDownload", "drop", "double-click", "up"}
            Answered.Clear()
            ' File commands, permissions and download act on file.txt; the rest act on dir.
            SelectRows(ServerList(f), If(item.Contains("File") OrElse item = "contextPermissions" OrElse item = "btnArrowDownload", "file.txt", "dir"))
            If item = "drop" Then
                Drop(ServerList(f), Path.Combine(dir, "up.txt"))
            ElseIf item = "double-click" Then
                DoubleClick(ServerList(f))
            ElseIf item = "up" Then
                Tabs(f).SelectedTabPage.Controls.OfType(Of PanelControl).First.Controls.OfType(Of SimpleButton).First.PerformClick()
            Else
                Click(f, item)
            End If
            ' A refusal counts only as an answered message other than a "Please select" prompt,
            ' which the download shows first. Every lock the window set must be gone as well,
            ' including the context menu and the transfer rows.
            Assert.True(WaitFor(Function() Answered.Any(Function(a) Not a.Contains("Please select")) AndAlso Field(Of BarItem)(f, "toolBarConnect").Enabled AndAlso Tabs(f).TabPages(1).PageEnabled AndAlso
                                    ServerList(f).Cursor IsNot Cursors.WaitCursor AndAlso Field(Of ContextMenuStrip)(f, "ServerSideContextMenu").Enabled AndAlso Transfers(f).Items.Count = 0),
                        item & ": " & String.Join(" / ", Answered))
            Pump(0.3)
        Next
        ' Only dir is recreated; CreateDirectory also makes the missing test folder. The path must
        ' still be "/", and one double-click must reach "/dir/".
        Directory.CreateDirectory(FtpRoot & folder & "dir")
        Assert.Equal("/", PathBox(f).Text)
        SelectRows(ServerList(f), "dir")
        DoubleClick(ServerList(f))
        Assert.True(WaitFor(Function() PathBox(f).Text = "/dir/" AndAlso Field(Of BarItem)(f, "toolBarConnect").Enabled))
        Pump(0.5)
        ' After half a second the path must still be "/dir/"; a second run of the double-click
        ' handler would move it on again.
        Assert.Equal("/dir/", PathBox(f).Text)
    End Sub

    <Fact>
    Public Sub DisconnectFromToolBarFileMenuAndContextMenuClosesTabs()
        Dim folder As String = Remote()
        File.WriteAllText(FtpRoot & folder & "row.txt", "r")
        Dim f As FTPClient = OpenMain()
        For i As Integer = 1 To 3
            ' Three tabs on the same folder, one closed by each disconnect item.
            Connect(f, "127.0.0.1" & folder)
        Next
        For Each item As String In {"toolBarDisconnect", "submenuDisconnect", "contextDisconnect"}
            Dim before As Integer = Tabs(f).TabPages.Count
            ' A row of the tab's list is clicked first, so the focus is in the tab being closed.
            Assert.True(ServerList(f).Focus(), item)
            SelectRows(ServerList(f), "row.txt")
            Click(f, item)
            Assert.True(WaitFor(Function() Tabs(f).TabPages.Count = before - 1), item)
            Pump(0.2)
            Assert.True(f.Visible, item)
        Next
        ' With every tab gone, the blank panel is back, only Connect stays enabled, and the
        ' address field is emptied.
        Assert.True(Field(Of PanelControl)(f, "panelBlankConnection").Visible)
        Assert.True(Field(Of BarItem)(f, "toolBarConnect").Enabled)
        For Each item As String In {"toolBarDisconnect", "toolBarNewFolder", "toolBarUpload", "submenuDisconnect", "submenuRefresh", "submenuDeleteFile"}
            Assert.False(Field(Of BarItem)(f, item).Enabled, item)
        Next
        Assert.Equal("", Field(Of BarEditItem)(f, "logintrackComboURL").EditValue)
    End Sub

    ''' <summary>A dragged upload alone, then one by the arrow button beside a dragged one: Abort stops them all.</summary>
    <Fact>
    Public Sub AbortStopsEveryUploadAndDeletesTheHalfSentFiles()
        Dim folder As String = Remote()
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        ' Names starting with "dr" go by drop, so the first round is one dropped upload and the
        ' second is arrow.bin by button next to dropped.bin by drop.
        For Each uploads As String() In {({"dragged.bin"}), ({"arrow.bin", "dropped.bin"})}
            Dim onServer As String() = uploads.Select(Function(n) StartBigUpload(f, folder, n, n.StartsWith("dr"))).ToArray
            ' Only the upload threads that are still alive are kept, and their number must equal
            ' the uploads, 1 and then 2, so each path really started its own thread.
            Dim threads As Thread() = {Field(Of Thread)(f, "updFileThread"), Field(Of Thread)(f, "dragFileThread")}.Where(Function(t) t IsNot Nothing AndAlso t.IsAlive).ToArray
            Assert.Equal(uploads.Length, threads.Length)
            Answered.Clear()
            ' Yes confirms, and one prompt must cover all running uploads.
            AnswerDialogs(DialogResult.Yes)
            Click(f, "btnAbort")
            Assert.Equal({"... | All current uploads will be aborted. Are you sure?"}, Answered.ToArray)
            ' Every half-sent file must be deleted from the server and every upload thread must
            ' end.
            Assert.True(WaitFor(Function() Not onServer.Any(Function(s) File.Exists(s)) AndAlso Not threads.Any(Function(t) t.IsAlive)), "a half-sent file stays on the server, or its upload goes on")
            Assert.True(WaitFor(Function() Field(Of ContextMenuStrip)(f, "ServerSideContextMenu").Enabled AndAlso Transfers(f).Items.Count = 0))
            ' After a further pump no deleted file may reappear, which would happen if an upload
            ' went on writing.
            Pump(0.5)
            Assert.False(onServer.Any(Function(s) File.Exists(s)))
            Assert.True(f.Visible)
        Next
    End Sub

End Class
