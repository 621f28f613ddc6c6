Imports System.Threading
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports FtpUpgradeKit
Imports FtpUpgradeKit.Utilities

''' <summary>The main window's start, options, help, affiliates, exit and what is kept.</summary>
Public Class MainWindowOptionsTests
    Inherits MainWindowFixture

    <Fact>
    Public Sub EachLanguageChangesMenuAndToolBarTextsAtOnceAndIsKept()
        Dim f As FTPClient = OpenMain()
        ' Each entry holds the menu item, the code written to Language.txt, the first menu's text
        ' and the Connect caption. English comes last, so the window is left in English.
        For Each language As String() In {({"mnuLanguageFrench", "fr", "Fichier", "Connexion"}), ({"mnuLanguageGerman", "de", "Datei", "Verbinden"}),
                                          ({"mnuLanguageItalian", "it", "File", "Connetti"}), ({"mnuLanguageMacedonian", "mk", "Датотека", "Поврзи"}),
                                          ({"mnuLanguageSpanish", "es", "Archivo", "Conectar"}), ({"mnuLanguageEnglish", "en", "File", "Connect"})}
            Click(f, language(0))
            Assert.Equal(language(2), f.MainMenuStrip.Items(0).Text)
            Assert.Equal(language(3), Field(Of BarItem)(f, "toolBarConnect").Caption)
            Assert.Equal(language(3), Field(Of BarItem)(f, "submenuConnect").Caption)
            ' The language is saved as soon as it is picked, not only when the program ends.
            Assert.Equal(language(1), File.ReadAllText(Beside("Language.txt")))
        Next
        Assert.Empty(Answered)
    End Sub

    <Fact>
    Public Sub ThemeSetsTheSkinAndIsKept()
        Dim f As FTPClient = OpenMain()
        ' Skin.txt holds the full skin name, which can differ from the menu item's name
        ' ("AsphaltWorld" against "The Asphalt World").
        Click(f, "mnuThemeCaramel")
        Assert.Equal("Caramel", UserLookAndFeel.Default.SkinName)
        Assert.Equal("Caramel", File.ReadAllText(Beside("Skin.txt")))
        Click(f, "mnuThemeAsphaltWorld")
        Assert.Equal("The Asphalt World", UserLookAndFeel.Default.SkinName)
        Assert.Equal("The Asphalt World", File.ReadAllText(Beside("Skin.txt")))
    End Sub

    <Fact>
    Public Sub ViewMenuSetsTheViewOfTheRemoteList()
        Dim f As FTPClient = OpenMain()
        ' A view is picked before any tab exists. The loop then checks each of the four items
        ' against the list of the tab opened afterwards.
        Click(f, "submenuList")
        Connect(f, "127.0.0.1" & Remote())
        For Each item As KeyValuePair(Of String, View) In {New KeyValuePair(Of String, View)("subitemLargeIcons", View.LargeIcon), New KeyValuePair(Of String, View)("submenuSmallIcons", View.SmallIcon),
                                                             New KeyValuePair(Of String, View)("submenuList", View.List), New KeyValuePair(Of String, View)("submenuDetails", View.Details)}
            Click(f, item.Key)
            Assert.Equal(item.Value, ServerList(f).View)
        Next
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndUpgradeAndRebrandingOpenTheMembersAddresses()
        Dim about As String = Nothing
        ' The callback reads the About box's labels before the box is answered, since they are
        ' gone once it closes.
        AnswerDialogs(DialogResult.OK, Sub(d) about = Field(Of Control)(d, "lblProductName").Text & " " & Field(Of Control)(d, "lblVersion").Text)
        Dim f As FTPClient = OpenMain()
        Click(f, "mnuHelpAbout")
        Assert.Matches("^FTP Client 2008 Version [0-9.]+$", about)

        ' The member's addresses are handed to the desktop; with none to open them here, the window says so and stays.
        For Each item As String In {"mnuUpgrade", "mainMenuRebranding"}
            Answered.Clear()
            Click(f, item)
            ' Nothing here can open the member's addresses, so the window reports "Error in
            ' starting application" and stays visible.
            Assert.True(WaitFor(Function() Answered.Any(Function(a) a.StartsWith("Error in starting application")), 5), item)
            Assert.True(f.Visible)
        Next
    End Sub

    <Fact>
    Public Sub AffiliateBannersShowRotateGoToTheFlashHolderAndOpenTheirUrl()
        Dim f As FTPClient = OpenMain()
        Dim banner As PictureBox = Field(Of PictureBox)(f, "pbAffiliate")
        Dim affiliates As LookUpEdit = Field(Of LookUpEdit)(f, "cmbAffiliate")
        Assert.True(WaitFor(Function() banner.Image IsNot Nothing, 5))
        Assert.EndsWith("/affiliate1.png", CStr(affiliates.EditValue))
        Dim first As Drawing.Image = banner.Image
        ' The banner rotates by itself: the selected row moves to index 1 and a new image object
        ' replaces the first one.
        Assert.True(WaitFor(Function() affiliates.ItemIndex = 1 AndAlso banner.Image IsNot first, 5), "the banner did not rotate")
        Assert.EndsWith("/affiliate2.png", CStr(affiliates.EditValue))

        Dim rows As Data.DataTable = CType(affiliates.Properties.DataSource, Data.DataTable)
        Assert.Equal("http://affiliate-two.example.com/", rows.Rows(1)("URL"))
        ' OnClick is Protected, so it is called through reflection. Clicking the banner tries to
        ' open the URL of the shown row, which again ends in the start error.
        CallPrivate(banner, "OnClick", EventArgs.Empty)
        Assert.True(WaitFor(Function() Answered.Any(Function(a) a.StartsWith("Error in starting application")), 5))
        Assert.True(f.Visible)
        Dim dir As String = Local("banner.swf", "FWS")

        ' The movie is given as a file URI, so the flash holder needs no server.
        Dim movie As String = New Uri(Path.Combine(dir, "banner.swf")).AbsoluteUri
        ' Row 0's image becomes a .swf. Selecting it shows the flash holder with that movie and
        ' hides the picture box.
        rows.Rows(0)("Image") = movie
        affiliates.ItemIndex = 0
        Dim flash As AxShockwaveFlashObjects.AxShockwaveFlash = Field(Of AxShockwaveFlashObjects.AxShockwaveFlash)(f, "swfHolder")
        Assert.True(WaitFor(Function() flash.Movie = movie, 5))
        Assert.True(flash.Visible)
        Assert.False(banner.Visible)
    End Sub

    ''' <summary>Banners that can't be had: with the members database out of reach, or with every banner's image missing.</summary>
    <Fact>
    Public Sub WithoutTheAffiliateBannersTheWindowOpensAndStays()
        Dim members As MySql.Data.MySqlClient.MySqlConnection = PublicVariables.mysqlcon
        Dim f As FTPClient
        ' The same members connection string with port 1 leaves the database unreachable.
        PublicVariables.mysqlcon = New MySql.Data.MySqlClient.MySqlConnection(New MySql.Data.MySqlClient.MySqlConnectionStringBuilder(members.ConnectionString) With {.Port = 1}.ConnectionString)
        Try
            f = OpenMain()
        Finally
            PublicVariables.mysqlcon = members
        End Try
        ' Without the database the window still opens, with one message and no banner.
        Assert.True(f.Visible)
        Assert.Single(Answered)
        Assert.Null(Field(Of PictureBox)(f, "pbAffiliate").Image)
        CloseMain(f)

        f = OpenMain()
        Dim affiliates As LookUpEdit = Field(Of LookUpEdit)(f, "cmbAffiliate")
        Assert.True(WaitFor(Function() Field(Of PictureBox)(f, "pbAffiliate").Image IsNot Nothing, 5))
        Dim rows As Data.DataTable = CType(affiliates.Properties.DataSource, Data.DataTable)
        Dim dir As String = Local()
        For Each row As Data.DataRow In rows.Rows
            ' Each row points to a missing file of its own, named by the row's index.
            row("Image") = New Uri(Path.Combine(dir, "gone" & rows.Rows.IndexOf(row) & ".png")).AbsoluteUri
        Next
        ' Starting from the last row, the rotation meets only missing images. The selection ends
        ' at -1, and the window must still be open a second later.
        affiliates.ItemIndex = rows.Rows.Count - 1
        Assert.True(WaitFor(Function() affiliates.ItemIndex = -1, 5))
        Pump(1)
        Assert.True(f.Visible)
    End Sub

    Private Shared Function SavedServers() As String()
        ' Server, user and password are joined with spaces, so each saved connection compares as
        ' one string.
        Return LastConnection.GetLastConnections().Select(Function(c) c.Server & " " & c.User & " " & c.Pass).ToArray
    End Function

    <Fact>
    Public Sub ExitSavesTheOpenConnectionsAndTheNextStartReopensThem()
        Dim one As String = Remote(), two As String = Remote()
        Directory.CreateDirectory(FtpRoot & one & "sub")
        File.WriteAllText(FtpRoot & one & "sub/in.txt", "in")
        File.WriteAllText(FtpRoot & two & "two.txt", "2")
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & one)
        ' Going into "sub" before exiting makes the saved server carry the folder the tab was in,
        ' not the one it was opened at.
        SelectRows(ServerList(f), "sub")
        DoubleClick(ServerList(f))
        Assert.True(WaitFor(Function() Names(ServerList(f)).SequenceEqual({"in.txt"})))
        Click(f, "toolBarExit")
        Assert.True(f.IsDisposed)
        ' The saved server is the host, the folder and "sub/". Only the one open tab is saved.
        Dim oneSaved As String = "127.0.0.1" & one & "sub/ " & FtpUser & " " & FtpPass
        Assert.Equal({oneSaved}, SavedServers())

        f = OpenMain()
        ' The next start reopens that tab at sub/ and lists it.
        Assert.True(WaitFor(Function() Tabs(f).TabPages.Count = 1 AndAlso Names(ServerList(f)).SequenceEqual({"in.txt"})))
        Assert.Equal(one & "sub/", PathBox(f).Text)
        Connect(f, "127.0.0.1" & two)
        Click(f, "submenuExit")
        Assert.True(f.IsDisposed)
        ' A second connection is saved after the first, in the order of the tabs.
        Assert.Equal({oneSaved, "127.0.0.1" & two & " " & FtpUser & " " & FtpPass}, SavedServers())

        f = OpenMain()
        Assert.True(WaitFor(Function() Tabs(f).TabPages.Count = 2 AndAlso Names(ServerList(f)).SequenceEqual({"two.txt"})))
        ' Disconnecting the selected tab (the second) before closing leaves only the first saved.
        Click(f, "toolBarDisconnect")
        f.Close()
        Assert.True(f.IsDisposed)
        Assert.Equal({oneSaved}, SavedServers())

        f = OpenMain()
        Assert.True(WaitFor(Function() Tabs(f).TabPages.Count = 1))
        Click(f, "toolBarDisconnect")
        f.Close()
        ' With no tab left open, the file is deleted, not written empty.
        Assert.False(File.Exists(Beside("Lastconnection.xml")))
        Assert.Empty(Answered)
    End Sub

    <Fact>
    Public Sub ClosingWhileUploadingAsksNoKeepsItOpenYesDeletesTheHalfSentFileAndCloses()
        Dim folder As String = Remote()
        Dim f As FTPClient = OpenMain()
        Connect(f, "127.0.0.1" & folder)
        ' The path returned is the upload's file on the server's disk, which is what FileInfo
        ' measures below.
        Dim onServer As String = StartBigUpload(f, folder, "huge.bin")
        Dim upload As Thread = Field(Of Thread)(f, "updFileThread")
        ' Closing saves the tabs (SaveConns). Were that to throw, it would throw again in the Application.Exit of the
        ' abort thread and end the test run; so it is tried first.
        CallPrivate(f, "SaveConns")
        Dim question As Func(Of String, Boolean) = Function(a) a.Contains("All current uploads will be aborted. Are you sure?")
        ' Answering No keeps the window open. The file on the server must go on growing, and the
        ' upload thread must stay alive.
        AnswerDialogs(DialogResult.No)
        f.Close()
        Assert.True(Answered.Any(question))
        Dim sent As Long = New FileInfo(onServer).Length
        Assert.True(WaitFor(Function() New FileInfo(onServer).Length > sent), "the upload stopped")
        Assert.True(f.Visible AndAlso upload.IsAlive)

        ' Answered is cleared here, so the count below covers only the close answered Yes.
        Answered.Clear()
        AnswerDialogs(DialogResult.Yes)
        Click(f, "toolBarExit")
        ' Yes closes the window, deletes the partly sent file from the server and ends the upload
        ' thread.
        Assert.True(WaitFor(Function() f.IsDisposed AndAlso Not File.Exists(onServer) AndAlso Not upload.IsAlive), "the half-sent file stays on the server, or the window")
        ' A second of pumping lets any repeat of the question appear. Exactly one means the close
        ' asked only once.
        Pump(1)
        Assert.Equal(1, Answered.Where(question).Count)
    End Sub

    <Fact>
    Public Sub StartRestoresLanguageSkinAndSavedConnections()
        Dim folder As String = Remote()
        File.WriteAllText(FtpRoot & folder & "kept.txt", "k")
        ' The language and skin files are written before the window starts, because they are read
        ' at start.
        File.WriteAllText(Beside("Language.txt"), "de")
        File.WriteAllText(Beside("Skin.txt"), "Coffee")
        ' The first connection is a host alone, whose folder is its root.
        File.WriteAllText(Beside("Lastconnection.xml"), "<LastConnections><Connection><Server>127.0.0.1</Server><User>" & FtpUser & "</User><Pass>" & FtpPass & "</Pass></Connection>" &
                          "<Connection><Server>127.0.0.1" & folder & "</Server><User>" & FtpUser & "</User><Pass>" & FtpPass & "</Pass></Connection></LastConnections>")
        Dim f As FTPClient = OpenMain()
        Assert.Equal("Datei", f.MainMenuStrip.Items(0).Text)
        Assert.Equal("Verbinden", Field(Of BarItem)(f, "toolBarConnect").Caption)
        Assert.Equal("Coffee", UserLookAndFeel.Default.SkinName)
        Assert.True(WaitFor(Function() Tabs(f).TabPages.Count = 2 AndAlso Names(ServerList(f)).SequenceEqual({"kept.txt"})))
        ' The tab opened last is the selected one, showing the folder. Its tab text is the host
        ' alone.
        Assert.Equal(folder, PathBox(f).Text)
        Assert.Equal(FtpHost, Tabs(f).SelectedTabPage.Text)
        Tabs(f).SelectedTabPageIndex = 0
        ' The host-only tab shows the root, whose listing includes the test's folder.
        Assert.Equal("/", PathBox(f).Text)
        Assert.Contains(folder.Trim("/"c), Names(ServerList(f)))
    End Sub
End Class
