Imports System.Reflection
Imports System.Threading

''' <summary>
''' What the tests share: the test FTP server that run.sh starts, pumping the UI thread while the
''' program's worker threads call back through Invoke, and answering the message boxes and dialogs
''' the program shows, the way a user would, from a timer on the UI thread.
''' </summary>
Public Module TestSupport
    Public Const FtpHost As String = "127.0.0.1"
    Public Const FtpUser As String = "ftpuser"
    Public Const FtpPass As String = "ftppass"
    Public ReadOnly FtpRoot As String = If(Environment.GetEnvironmentVariable("FTP_ROOT"), "/tmp/ftpupgradekit-ftp")

    ''' <summary>The texts of the message boxes answered so far (caption and message).</summary>
    Public ReadOnly Answered As New List(Of String)
    ''' <summary>Exceptions that reached the UI thread's message loop (Application.ThreadException) since the first AnswerDialogs.</summary>
    Public ReadOnly UiErrors As New List(Of Exception)
    ''' <summary>
    ''' What a user types into the next file dialog (Mono shows it as a form of its own) before pressing its
    ''' Open/Save button; Nothing presses Cancel. A question the dialog asks then ("replace?") gets the AnswerDialogs result.
    ''' </summary>
    Public FileDialogAnswer As String
    Private answerWith As DialogResult = DialogResult.OK
    Private answerTimer As System.Windows.Forms.Timer

    ''' <summary>Pumps messages until cond holds; False when it never did.</summary>
    Public Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Double = 20) As Boolean
        Dim stopAt As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(15)
        Loop While DateTime.Now < stopAt
        Return cond()
    End Function

    ''' <summary>Pumps messages for a while.</summary>
    Public Sub Pump(Optional ByVal seconds As Double = 0.3)
        WaitFor(Function() False, seconds)
    End Sub

    ''' <summary>
    ''' From now on every modal window that opens (a message box, or a dialog found by type when
    ''' dialogs is given) is answered with result; its texts go to Answered.
    ''' </summary>
    Public Sub AnswerDialogs(ByVal result As DialogResult, Optional ByVal prepare As Action(Of Form) = Nothing)
        answerWith = result
        answerPrepare = prepare
        If answerTimer Is Nothing Then
            answerTimer = New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler answerTimer.Tick, AddressOf AnswerOpenDialogs
            answerTimer.Start()
            AddHandler Application.ThreadException, Sub(sender As Object, e As ThreadExceptionEventArgs) UiErrors.Add(e.Exception)
        End If
    End Sub
    Private answerPrepare As Action(Of Form)
    Private answeredFile As Form
    Private answeredTitle As String

    Private Sub AnswerOpenDialogs(ByVal sender As Object, ByVal e As EventArgs)
        If answeredFile IsNot Nothing AndAlso Not answeredFile.Visible Then answeredFile = Nothing
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim owner As FieldInfo = f.GetType.GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim fileDialog As FileDialog = If(owner Is Nothing, Nothing, TryCast(owner.GetValue(f), FileDialog))
            If fileDialog IsNot Nothing Then
                ' The same dialog may come back with another title before a tick sees it hidden.
                If f Is answeredFile AndAlso fileDialog.Title = answeredTitle Then Continue For
                answeredFile = f
                answeredTitle = fileDialog.Title
                Answered.Add(fileDialog.Title)
                Const hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                Dim nameBox As ComboBox = CType(GetType(FileDialog).GetField("fileNameComboBox", hidden).GetValue(fileDialog), ComboBox)
                Dim button As Button = CType(GetType(FileDialog).GetField(If(FileDialogAnswer Is Nothing, "cancelButton", "openSaveButton"), hidden).GetValue(fileDialog), Button)
                Dim answer As String = FileDialogAnswer
                ' On the dialog's own thread, so that a question it asks is answered by a later tick.
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    nameBox.Text = answer
                                                    button.PerformClick()
                                                End Sub))
                Continue For
            End If
            Dim texts As New List(Of String) From {f.Text}
            For Each fi As FieldInfo In f.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
                If fi.FieldType Is GetType(String) AndAlso fi.DeclaringType Is f.GetType Then texts.Add(CStr(fi.GetValue(f)))
            Next
            Answered.Add(String.Join(" | ", texts.Where(Function(s) Not String.IsNullOrEmpty(s))))
            If answerPrepare IsNot Nothing AndAlso f.GetType.Assembly IsNot GetType(Form).Assembly Then answerPrepare(f)
            f.DialogResult = answerWith
        Next
    End Sub

    ''' <summary>A new empty folder on the test FTP server, as the server's path ("/name/").</summary>
    Public Function NewFtpFolder() As String
        Dim name As String = "t" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Directory.CreateDirectory(Path.Combine(FtpRoot, name))
        Return "/" & name & "/"
    End Function

    ''' <summary>A new local folder with the given files (name, content).</summary>
    Public Function NewLocalFolder(ByVal ParamArray files As String()) As String
        Dim dir As String = Path.Combine(Path.GetTempPath, "ftpt" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        For i As Integer = 0 To files.Length - 2 Step 2
            File.WriteAllText(Path.Combine(dir, files(i)), files(i + 1))
        Next
        Return dir
    End Function

    ''' <summary>
    ''' Reads a member of the program's object that the tests can't see: a Friend control (a
    ''' WithEvents property) or a private field.
    ''' </summary>
    Public Function Field(Of T)(ByVal target As Object, ByVal name As String) As T
        Const all As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = target.GetType.GetProperty(name, all)
        If p IsNot Nothing Then Return CType(p.GetValue(target), T)
        Return CType(target.GetType.GetField(name, all).GetValue(target), T)
    End Function

    ''' <summary>Calls a private method of the program's object, as the control wired to it would.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Dim m As MethodInfo = target.GetType.GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(Function(x) x.Name = name AndAlso x.GetParameters.Length = args.Length)
        Return m.Invoke(target, args)
    End Function
End Module
