Imports System.Globalization
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports FtpUpgradeKit
Imports FtpUpgradeKit.Utilities

''' <summary>
''' Steps the login tests share: the files the program keeps beside itself are set aside before a
''' test and put back after it, and the login window is driven the way a user drives it.
''' </summary>
Friend Module LoginSteps
    ''' <summary>The program's own connection string (My.Settings.ConnectionString).</summary>
    Function ConnectionString() As String
        ' My.MySettings is Friend to the program's assembly, so the test reaches it through
        ' reflection. "Default" is a Shared property, which is why it is read with Nothing as its
        ' target.
        Dim settings As Type = GetType(LoginScreen).Assembly.GetType("FtpUpgradeKit.My.MySettings")
        Dim def As Object = settings.GetProperty("Default").GetValue(Nothing)
        Return CStr(settings.GetProperty("ConnectionString").GetValue(def))
    End Function

    ''' <summary>The first column of the first row sql gives, with ?p as its parameter.</summary>
    Function QueryScalar(ByVal sql As String, ByVal p As String) As Object
        ' Each call opens a connection of its own, and Using closes it before any assert runs on
        ' the result.
        Using con As New MySqlConnection(ConnectionString())
            con.Open()
            Using c As New MySqlCommand(sql, con)
                ' The value goes in as a parameter and is never pasted into the SQL, so nicknames
                ' with quotes or spaces still match.
                c.Parameters.AddWithValue("?p", p)
                ' ExecuteScalar gives Nothing when no row comes back.
                Return c.ExecuteScalar()
            End Using
        End Using
    End Function

    Function CountLogins(ByVal nickName As String) As Long
        ' COUNT(*) comes back as a 64-bit integer. The tests compare counts taken before and after
        ' a login, so rows left by earlier runs don't matter.
        Return Convert.ToInt64(QueryScalar("SELECT COUNT(*) FROM LogginTracking WHERE NickName=?p", nickName))
    End Function

    ''' <summary>A new login window, shown, once its language thread has set its texts.</summary>
    Function OpenLogin() As LoginScreen
        ' Dialogs are answered with OK and the answered texts are emptied before the window
        ' exists. A message box raised while it loads then neither blocks the test nor shows up in
        ' the test's own checks of Answered.
        AnswerDialogs(DialogResult.OK)
        Answered.Clear()
        Dim f As New LoginScreen
        f.Show()
        ' EmptyUserName is filled by the language thread. Waiting for it, for up to 10 seconds,
        ' means a message asserted later is the loaded text and not an empty one.
        Assert.True(WaitFor(Function() Field(Of String)(f, "EmptyUserName") <> "", 10), "the language thread set no texts")
        Return f
    End Function

    ''' <summary>
    ''' PerformClick runs the Login button's Click handler on this thread, so the dialogs it raises
    ''' are already recorded when TryLogin returns.
    ''' </summary>
    Sub TryLogin(ByVal f As LoginScreen, ByVal user As String, ByVal pass As String)
        Field(Of Control)(f, "UsernameTextBox").Text = user
        Field(Of Control)(f, "PasswordTextBox").Text = pass
        Field(Of Button)(f, "Login").PerformClick()
    End Sub

    Function MainWindow() As FTPClient
        ' The main window is never handed back by the login, so the tests find it among the open
        ' forms; Nothing means no login has opened it.
        Return Application.OpenForms.OfType(Of FTPClient).FirstOrDefault()
    End Function

    ''' <summary>A plain window that only Application.Exit (which closes every form) closes.</summary>
    Function Sentinel() As Form
        ' The tests that expect the program to exit check that this form is disposed. Closing the
        ' login window alone would leave it open.
        Dim s As New Form With {.Text = "sentinel", .ShowInTaskbar = False}
        s.Show()
        Return s
    End Function
End Module

''' <summary>
''' Sets aside the files the program keeps beside itself (Application.StartupPath) for one test
''' and puts back what was there after it; also puts back the cultures and closes what is left
''' open.
''' </summary>
Public Class BesideProgram
    Implements IDisposable

    ''' <summary>
    ''' All four files are handled alike: set aside, then deleted or put back.
    ''' </summary>
    Public Shared ReadOnly Names As String() = {"Language.txt", "Skin.txt", "Credentials.xml", "Lastconnection.xml"}
    Private ReadOnly saved As New Dictionary(Of String, Byte())
    ''' <summary>
    ''' The cultures are captured when the object is built, before a test changes them (one sets
    ''' de-DE).
    ''' </summary>
    Private ReadOnly culture As CultureInfo = Thread.CurrentThread.CurrentUICulture
    Private ReadOnly formats As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        For Each name As String In Names
            Dim p As String = PathOf(name)
            ' A file that exists is kept in memory and deleted, so the program starts each test as
            ' if run for the first time.
            If File.Exists(p) Then
                saved(p) = File.ReadAllBytes(p)
                File.Delete(p)
            End If
        Next
    End Sub

    Public Shared Function PathOf(ByVal name As String) As String
        Return Path.Combine(Application.StartupPath, name)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a copy, because disposing a form takes it out of Application.OpenForms
        ' while the loop runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.IsDisposed Then f.Dispose()
        Next
        ' This gives queued callbacks of the closed windows a moment to run before the files are
        ' put back.
        Pump(0.2)
        For Each name As String In Names
            Dim p As String = PathOf(name)
            ' Whatever the test wrote is deleted first. Only a file that existed before the test
            ' is written back, so a file that was absent stays absent.
            If File.Exists(p) Then File.Delete(p)
            If saved.ContainsKey(p) Then File.WriteAllBytes(p, saved(p))
        Next
        Thread.CurrentThread.CurrentUICulture = culture
        Thread.CurrentThread.CurrentCulture = formats
    End Sub
End Class

''' <summary>The login window.</summary>
Public Class LoginTests
    Inherits BesideProgram

    ''' <summary>Closes the main window once its first banner has come (its loader thread calls back).</summary>
    Private Sub CloseMainWindow(ByVal fc As FTPClient, ByVal withBanner As Boolean)
        ' Trial logins pass False. The member test waits up to 10 seconds for the first banner
        ' before it closes the window.
        If withBanner Then WaitFor(Function() Field(Of PictureBox)(fc, "pbAffiliate").Image IsNot Nothing, 10)
        fc.Close()
        Pump(0.3)
    End Sub

    <Fact>
    Public Sub MemberLoginOpensMainWindowAndIsTracked()
        ' The application name and nickname are read from Members, so the asserts follow whatever
        ' the database holds for "demo".
        Dim appName As String = CStr(QueryScalar("SELECT ApplicationName FROM Members WHERE CustomerUserName=?p", "demo"))
        Dim nick As String = CStr(QueryScalar("SELECT CustomerNickName FROM Members WHERE CustomerUserName=?p", "demo"))
        Dim before As Long = CountLogins(nick)
        ' A machine whose dates read day.month.year.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Dim f As LoginScreen = OpenLogin()
        TryLogin(f, "demo", "demo")
        ' If it fails, the message shows every dialog text answered, which tells why the login did
        ' not go through.
        Assert.True(WaitFor(Function() MainWindow() IsNot Nothing, 10), String.Join("; ", Answered))
        Dim fc As FTPClient = MainWindow()
        Assert.Equal(appName, fc.Text)
        Assert.True(f.IsDisposed)
        Assert.Equal(before + 1, CountLogins(nick))
        ' The newest LoggedTime must lie within a minute of now, so the row counted above is this
        ' login's.
        Assert.InRange(CDate(QueryScalar("SELECT MAX(LoggedTime) FROM LogginTracking WHERE NickName=?p", nick)), Date.Now.AddMinutes(-1), Date.Now.AddMinutes(1))
        Assert.Equal(nick, PublicVariables.CustomerNickName)
        CloseMainWindow(fc, True)
    End Sub

    <Fact>
    Public Sub TrialLoginOpensTrialWindowWithoutTracking()
        Dim before As Long = CountLogins("Trial user")
        Dim f As LoginScreen = OpenLogin()
        ' The spaces around "trial" still lead to the trial window. Its title is fixed, its
        ' customer id is 0 and no tracking row is written.
        TryLogin(f, " trial ", "123")
        Assert.True(WaitFor(Function() MainWindow() IsNot Nothing, 10), String.Join("; ", Answered))
        Assert.Equal("FTP Client 2008/TRIAL", MainWindow().Text)
        Assert.True(f.IsDisposed)
        Assert.Equal(0, PublicVariables.Customer_ID)
        Assert.Equal(before, CountLogins("Trial user"))
        CloseMainWindow(MainWindow(), False)
    End Sub

    <Fact>
    Public Sub EmptyUserNameOrPasswordIsRefused()
        Dim f As LoginScreen = OpenLogin()
        ' A name made only of spaces is refused like an empty one. Each refusal gives one message,
        ' in order, and the window stays open.
        TryLogin(f, "  ", "demo")
        TryLogin(f, "demo", "")
        Assert.Equal(2, Answered.Count)
        Assert.Contains("Please enter your user name.", Answered(0))
        Assert.Contains("Please enter your password.", Answered(1))
        Assert.Null(MainWindow())
        Assert.False(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub WrongCredentialsClearTheBoxesAndTheThirdTryExits()
        Dim s As Form = Sentinel()
        Dim f As LoginScreen = OpenLogin()
        ' The first two failures clear both boxes and keep the window. The third try uses another
        ' user name, so the count of failures is not kept per user.
        For attempt As Integer = 1 To 2
            TryLogin(f, "demo", "wrong" & attempt)
            Assert.Contains("Wrong user name or password.", Answered.Last())
            Assert.Equal("", Field(Of Control)(f, "UsernameTextBox").Text)
            Assert.Equal("", Field(Of Control)(f, "PasswordTextBox").Text)
            Assert.False(f.IsDisposed)
        Next
        TryLogin(f, "nobody", "demo")
        ' After the "three times" message the program exits, which closes the sentinel as well.
        Assert.Contains("three times", Answered.Last())
        ' Application.Exit closes every window, the sentinel too.
        Assert.True(WaitFor(Function() f.IsDisposed AndAlso s.IsDisposed, 5))
        Assert.Null(MainWindow())
    End Sub

    <Fact>
    Public Sub BannedMemberIsToldAndTheProgramExits()
        Dim before As Long = CountLogins("Banned")
        Dim s As Form = Sentinel()
        Dim f As LoginScreen = OpenLogin()
        TryLogin(f, "banned", "banned")
        ' A banned member gets exactly one message, naming the member. No tracking row is added
        ' before the program exits.
        Assert.Single(Answered)
        Assert.Contains("Banned", Answered(0))
        Assert.Contains("has not access to the server", Answered(0))
        Assert.True(WaitFor(Function() f.IsDisposed AndAlso s.IsDisposed, 5))
        Assert.Null(MainWindow())
        Assert.Equal(before, CountLogins("Banned"))
    End Sub

    <Fact>
    Public Sub RememberMeWritesCredentialsThatFillTheNextLogin()
        Dim f As LoginScreen = OpenLogin()
        ' The box is ticked before the login, so the credentials are written during it.
        Field(Of CheckBox)(f, "checkRemeberMe").Checked = True
        TryLogin(f, "trial", "123")
        Assert.True(WaitFor(Function() MainWindow() IsNot Nothing, 10))
        Assert.True(File.Exists(PathOf("Credentials.xml")))
        ' The password is not stored as the plain text of an element.
        Assert.DoesNotContain(">123<", File.ReadAllText(PathOf("Credentials.xml")))
        CloseMainWindow(MainWindow(), False)

        Dim again As LoginScreen = OpenLogin()
        ' The next login window reads Credentials.xml back and fills both boxes and the tick.
        Assert.Equal("trial", Field(Of Control)(again, "UsernameTextBox").Text)
        Assert.Equal("123", Field(Of Control)(again, "PasswordTextBox").Text)
        Assert.True(Field(Of CheckBox)(again, "checkRemeberMe").Checked)

        ' Unticked at the next login, what was saved goes.
        Field(Of CheckBox)(again, "checkRemeberMe").Checked = False
        TryLogin(again, "trial", "123")
        Assert.True(WaitFor(Function() MainWindow() IsNot Nothing, 10))
        ' Logging in with the box unticked deletes the saved file. A fresh window then has an
        ' empty password.
        Assert.False(File.Exists(PathOf("Credentials.xml")))
        CloseMainWindow(MainWindow(), False)
        Assert.Equal("", Field(Of Control)(OpenLogin(), "PasswordTextBox").Text)
    End Sub

    <Fact>
    Public Sub CancelExits()
        Dim s As Form = Sentinel()
        Dim f As LoginScreen = OpenLogin()
        ' Cancel exits with no message at all.
        Field(Of Button)(f, "Cancel").PerformClick()
        Assert.True(WaitFor(Function() f.IsDisposed AndAlso s.IsDisposed, 5))
        Assert.Empty(Answered)
        ' Windows and message boxes still work after Application.Exit.
        Dim later As LoginScreen = OpenLogin()
        ' An empty login must still raise its message box; a single answer shows that dialogs are
        ' shown and answered again after Application.Exit.
        TryLogin(later, "", "")
        Assert.Single(Answered)
    End Sub

    <Fact>
    Public Sub LoginTextsFollowTheSavedLanguage()
        ' Language.txt is written before the window opens, because it is read when the window
        ' starts.
        File.WriteAllText(PathOf("Language.txt"), "fr")
        Dim f As LoginScreen = OpenLogin()
        Assert.Equal("Connexion", Field(Of Button)(f, "Login").Text)
        Assert.Equal("Annuler", Field(Of Button)(f, "Cancel").Text)
        Assert.Equal("Se souvenir de moi", Field(Of CheckBox)(f, "checkRemeberMe").Text)
        TryLogin(f, "", "")
        Assert.Contains("Veuillez saisir votre nom d'utilisateur.", Answered.Single())
    End Sub
End Class
