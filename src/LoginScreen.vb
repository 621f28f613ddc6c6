Imports DevExpress.LookAndFeel.DefaultLookAndFeel
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports System.Xml
Imports System.Net
Imports FtpUpgradeKit.Utilities
''' <summary>
''' Login form that checks connectivity and input, authenticates against the Members table or a
''' built-in trial account, fills the shared customer fields, opens FTPClient, and can remember
''' credentials in Credentials.xml beside the executable.
''' </summary>
Public Class LoginScreen

#Region "Public Delegate"
    ''' <summary>
    ''' Has the same signature as SetUICulture, so that method can re-invoke itself on the form's
    ''' thread through Invoke.
    ''' </summary>
    Private Delegate Sub SetUICultureDelegate(ByVal culture As String)
#End Region

#Region "Declarations for Local Culture"
    ''' <summary>
    ''' Message texts used by OK_Click. They stay empty until SetUICulture fills them from the
    ''' form's resources, so a message box shown before then has no text.
    ''' </summary>
    Dim EmptyUserName As String = String.Empty
    Dim EmptyPassword As String = String.Empty
    Dim NoInternet As String = String.Empty
    Dim WrongIDorPWD As String = String.Empty
    Dim ForgotenCredentials As String = String.Empty
    ''' <summary>
    ''' Culture name returned by findLanguage and handed to SetUICulture.
    ''' </summary>
    Dim ci As String
#End Region

#Region "Declarations for Member Authentication"
    ''' <summary>
    ''' Failed login count for this form instance. OK_Click exits the application once it reaches
    ''' three.
    ''' </summary>
    Dim i As Integer
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Records a login row with the nickname, this machine's address and the local time. The loop
    ''' keeps only the last entry of the host's AddressList, so when several addresses exist, the
    ''' one listed last is stored.
    ''' </summary>
    Private Sub saveLoginToDB()
        Dim MyHostEntry As IPAddress
        Dim MyIPAddress As String = ""
        For Each MyHostEntry In System.Net.Dns.GetHostEntry(My.Computer.Name).AddressList
            MyIPAddress = MyHostEntry.ToString()
        Next
        ' Doubles backslashes and single quotes so the nickname fits inside the quoted SQL literal
        ' below, e.g. O'Neil becomes O''Neil.
        Dim safeNickName As String = CustomerNickName
        If safeNickName IsNot Nothing Then
            safeNickName = safeNickName.Replace("\", "\\").Replace("'", "''")
        End If
        ' Formats the time with the invariant culture so the stored text does not depend on the UI
        ' culture chosen by SetUICulture.
        strSQL = "INSERT INTO LogginTracking(NickName, IPAddress, LoggedTime) VALUES('" & safeNickName & "', '" & MyIPAddress & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "')"
        Inserting(strSQL)
    End Sub

    ''' <summary>
    ''' Runs for the Login button and for Enter in the password box. The checks run in order:
    ''' connection, non-empty username, non-empty password, then credentials, and each failure stops
    ''' the handler.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Login.Click
        ' With no connection, both boxes are cleared, which also discards credentials loaded from
        ' Credentials.xml at startup.
        If IsConnectionAvailable() = False Then
            MessageBox.Show(NoInternet)
            ClearTextBoxes()
            Exit Sub
        End If

        ' Trim makes input made only of spaces count as empty.
        If UsernameTextBox.Text.Trim = String.Empty Then
            MessageBox.Show(EmptyUserName)
            UsernameTextBox.Focus()
            Exit Sub
        End If
        If PasswordTextBox.Text.Trim = String.Empty Then
            MessageBox.Show(EmptyPassword)
            PasswordTextBox.Focus()
            Exit Sub
        End If

        ' The trial path skips the database and saveLoginToDB and sets fixed customer values
        ' before opening the main form.
        If UsernameTextBox.Text.Trim = "trial" AndAlso PasswordTextBox.Text.Trim = "123" Then
            Customer_ID = 0
            CustomerFullName = "Trial User"
            CustomerNickName = "Trial user"
            CustomerUserName = "trial"
            CustomerPassword = "123"
            CustomerEmail = String.Empty
            CustomerBanned = 0
            CustomerPermitLevel = 0
            CustomerRememberMe = 0
            EncryptionKEY = String.Empty
            ApplicationName = "FTP Client 2008/TRIAL"
            CustomerUniqueID = "trial"
            ' Runs before Me.Close so the checkbox and text boxes can still be read.
            SaveCredentialsIfUserWantsThat()
            Dim fc As New FTPClient
            fc.Text = ApplicationName
            fc.Show()
            Me.Close()

        Else
            Try

                ' Uses the shared connection. Finally closes it on every path, including the Exit
                ' Sub after a match and the exception path.
                mysqlcon.Open()
                ' Binds the trimmed values as named parameters, so leading or trailing spaces
                ' typed in the password are ignored when matching.
                strSQL = "SELECT CustomerID, CustomerFullName, CustomerNickName, CustomerUserName, CustomerPassword, CustomerEmail, CustomerBanned, CustomerPermitLevel, CustomerRememberMe, CustomerEncryptionKey, ApplicationName, CustomerUniqueID, CustomerUpgrade, CustomerCompany, CustomerLogo, ProductDescription FROM Members WHERE CustomerUserName=?UserName AND CustomerPassword=?Password"
                cmd = New MySql.Data.MySqlClient.MySqlCommand(strSQL, mysqlcon)
                cmd.Parameters.Add(New MySql.Data.MySqlClient.MySqlParameter("?UserName", UsernameTextBox.Text.Trim))
                cmd.Parameters.Add(New MySql.Data.MySqlClient.MySqlParameter("?Password", PasswordTextBox.Text.Trim))
                objread = cmd.ExecuteReader
                ' Uses only the first matching row, and the column indexes below follow the SELECT
                ' list order. A null or non-numeric value in the numeric columns makes Convert
                ' throw, and the Catch shows that message instead of logging in.
                If objread.Read Then
                    Customer_ID = Convert.ToInt32(objread(0).ToString)
                    CustomerFullName = objread(1).ToString
                    CustomerNickName = objread(2).ToString
                    CustomerUserName = objread(3).ToString
                    CustomerPassword = objread(4).ToString
                    CustomerEmail = objread(5).ToString
                    CustomerBanned = Convert.ToByte(objread(6).ToString)
                    CustomerPermitLevel = Convert.ToByte(objread(7).ToString)
                    CustomerRememberMe = Convert.ToByte(objread(8).ToString)
                    EncryptionKEY = objread(9).ToString
                    ApplicationName = objread(10).ToString
                    CustomerUniqueID = objread(11).ToString
                    CustomerUpgrade = objread(12).ToString
                    CustomerCompany = objread(13).ToString
                    CustomerLogo = objread(14).ToString
                    ProductDescription = objread(15).ToString
                    ' Closes the reader here, before the banned check and further database work.
                    ' The IsClosed check further down handles the case where no row matched.
                    objread.Close()
                    ' Only the value 1 blocks the login, and it ends the whole application. Any
                    ' other value continues.
                    If CustomerBanned = 1 Then
                        MessageBox.Show("The user with this credentials has not access to the server." & vbNewLine & "Please contact the Administrator or use your support ticket.", "Banned")
                        Application.Exit()
                        Exit Sub
                    End If
                    saveLoginToDB()
                    SaveCredentialsIfUserWantsThat()
                    Dim fc As New FTPClient
                    fc.Text = ApplicationName
                    fc.Show()
                    Me.Close()
                    Exit Sub
                End If

                ' Reached only when no row matched the username and password.
                If Not objread.IsClosed Then
                    objread.Close()
                End If

                ' For example, on the third wrong attempt i goes from 2 to 3, so the
                ' ForgotenCredentials message shows and the application exits. The first two
                ' attempts only clear the boxes.
                i = i + 1
                If i >= 3 Then
                    MessageBox.Show(ForgotenCredentials, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                Else
                    MessageBox.Show(WrongIDorPWD)
                    ClearTextBoxes()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                mysqlcon.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Called after a blocked or failed attempt.
    ''' </summary>
    Private Sub ClearTextBoxes()
        'Reset (to originality) textboxes such as Username and Password 
        UsernameTextBox.Text = String.Empty
        PasswordTextBox.Text = String.Empty
        UsernameTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Sets the thread's UI culture and reloads captions and messages from the LoginScreen
    ''' resources. When called from the background thread started by CallSetCultureSafe,
    ''' InvokeRequired is true, so the call is repeated on the UI thread and the culture lands on
    ''' that thread.
    ''' </summary>
    Public Sub SetUICulture(ByVal [culture] As String)
        'Make sure we're on the UI thread
        If Me.InvokeRequired = True Then
            Dim d As New SetUICultureDelegate(AddressOf SetUICulture)
            Dim args As Object() = New Object() {[culture]}
            Me.Invoke(d, args)
            Return
        End If

        ' Loading of the UI
        Dim rm As New System.Resources.ResourceManager(GetType(LoginScreen))
        Try
            ' An unknown culture name throws here, before any text changes, and the Catch reports
            ' it. A missing resource key makes GetString return Nothing and does not throw.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo([culture])

            ' --> This is for the login UI
            Cancel.Text = rm.GetString("Cancel.Text")
            checkRemeberMe.Text = rm.GetString("CheckRemeberMe.Text")
            Login.Text = rm.GetString("Login.Text")
            UsernameLabel.Text = rm.GetString("UsernameLabel.Text")
            PasswordLabel.Text = rm.GetString("PasswordLabel.Text")

            ' --> This is for storing the string for above
            EmptyUserName = rm.GetString("EmptyUserName.Text")
            EmptyPassword = rm.GetString("EmptyPassword.Text")
            NoInternet = rm.GetString("NoInternet.Text")
            WrongIDorPWD = rm.GetString("WrongIDorPWD.Text")
            ForgotenCredentials = rm.GetString("ForgotenCredentials.Text")

            ' --> This is for the mainform title
            Me.Text = rm.GetString("LoginScreen.Text")

        Catch
            MessageBox.Show("Locale '" + [culture] + "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the background thread. findLanguage runs off the UI thread, and SetUICulture then
    ''' marshals back to it.
    ''' </summary>
    Private Sub SetUpTheCulture()
        CurrentLanguage = findLanguage()
        ci = CurrentLanguage
        SetUICulture(ci)
    End Sub
    Private Sub CallSetCultureSafe()
        Dim thread As System.Threading.Thread = New System.Threading.Thread(AddressOf SetUpTheCulture)
        thread.Priority = ThreadPriority.Normal
        ' As a background thread, it does not keep the process alive after the forms close.
        thread.IsBackground = True 'I know sometimes u have to manually .abort threads, so this is a safe exit for the threads.
        thread.Name = "SettingLanguage"
        thread.Start()
    End Sub
    ''' <summary>
    ''' Saved credentials load first, then the culture is applied on another thread, so the captions
    ''' can change just after the form appears.
    ''' </summary>
    Private Sub LoginScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCredentialsIfThereAreSaved()
        CallSetCultureSafe()
    End Sub

    ''' <summary>
    ''' Fills the boxes from Credentials.xml. Unprotect decrypts only for the Windows user who saved
    ''' the file, so a file from another user or machine throws, and the catch just focuses the
    ''' username box.
    ''' </summary>
    Private Sub LoadCredentialsIfThereAreSaved()

        If File.Exists(Application.StartupPath + "/Credentials.xml") Then
            Try
                Dim XMLfilepath As String = Path.Combine(Application.StartupPath, "Credentials.xml")
                Using xtr As New XmlTextReader(XMLfilepath)
                    ' Setting XmlResolver to Nothing stops the reader from fetching external
                    ' resources referenced by the file.
                    xtr.XmlResolver = Nothing
                    xtr.WhitespaceHandling = WhitespaceHandling.None

                    'Set startup filtering to read "Credentials" nodes.
                    While xtr.Name <> "Credentials"
                        ' Advances node by node until the reader is on the Credentials element.
                        xtr.Read()
                    End While

                    'Reads the values into the node Variables. The password is kept protected for this user of the machine.
                    While xtr.Name = "Credentials"
                        ' Expects the username and then the password child element, in the order
                        ' SaveCredentialsIfUserWantsThat writes them. Any other layout raises
                        ' XmlException.
                        xtr.ReadStartElement("Credentials")
                        UsernameTextBox.Text = xtr.ReadElementString("username")
                        PasswordTextBox.Text = System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(xtr.ReadElementString("password")), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
                        ' Ticking the box means the next successful login rewrites the file
                        ' instead of deleting it.
                        checkRemeberMe.Checked = True
                        xtr.ReadEndElement()
                    End While
                End Using
            Catch XMLExc As XmlException
                UsernameTextBox.Focus()
            Catch ex As Exception
                UsernameTextBox.Focus()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Called after each successful login, real or trial. When the box is checked it writes the
    ''' file, otherwise it deletes any earlier file.
    ''' </summary>
    Public Sub SaveCredentialsIfUserWantsThat()
        If checkRemeberMe.Checked = True Then
            Try
                'Setup 

                Dim XMLfilepath As String = Path.Combine(Application.StartupPath, "Credentials.xml")
                'Create the XMLdoc.

                Using xw As XmlWriter = XmlWriter.Create(XMLfilepath)
                    ' The root element and child order match what LoadCredentialsIfThereAreSaved
                    ' reads.
                    xw.WriteStartElement("Credentials")

                    xw.WriteElementString("username", UsernameTextBox.Text)
                    ' Encrypts the password with ProtectedData for the current Windows user, with
                    ' no extra entropy, and stores it as Base64 text.
                    xw.WriteElementString("password", Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(PasswordTextBox.Text), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)))
                    xw.WriteEndElement()
                End Using
            Catch FieldExc As FieldAccessException
                MessageBox.Show(FieldExc.Source)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        ElseIf File.Exists(Path.Combine(Application.StartupPath, "Credentials.xml")) Then
            ' Remember me is off: what an earlier login saved goes.
            File.Delete(Path.Combine(Application.StartupPath, "Credentials.xml"))
        End If
    End Sub

    ''' <summary>
    ''' Exits the whole application, not just this form.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Application.Exit()
    End Sub

    Private Sub UsernameTextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UsernameTextBox.KeyDown
        ' Enter moves from the username box to the password box, where Enter then clicks Login.
        If e.KeyCode = Keys.Enter Then
            PasswordTextBox.Focus()
        End If
    End Sub

    Private Sub PasswordTextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PasswordTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Login.PerformClick()
        End If
    End Sub
#End Region

End Class
