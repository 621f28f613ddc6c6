#Region " Imports "

Imports System
Imports System.IO
Imports System.IO.Directory
Imports System.Net
Imports System.ComponentModel.Component
Imports System.Text
Imports System.Text.ASCIIEncoding
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.Policy
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Threading.Thread
Imports System.Data
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraTab
Imports FtpUpgradeKit.IconHandler

Imports FtpUpgradeKit.Utilities
Imports FtpUpgradeKit.Utilities.FTP

#End Region

Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Overwrites Language.txt in the startup folder with just the given tag, with no newline, so
    ''' the file holds one culture name that can be read back as a whole.
    ''' </summary>
    Private Sub SaveLanguage(ByVal lang As String)
        Dim sw As StreamWriter
        sw = File.CreateText(Application.StartupPath + "/Language.txt")
        sw.Write(lang)
        sw.Flush()
        sw.Close()
        sw.Dispose()
        sw = Nothing
    End Sub

    ''' <summary>
    ''' Each language handler follows the same order: it stores the menu item's Tag in ci, applies
    ''' it with SetUICulture, then saves it to disk. The Tag must be set, because ToString on a
    ''' missing Tag throws NullReferenceException before anything changes.
    ''' </summary>
    Private Sub mnuLanguageEnglish_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuLanguageEnglish.ItemClick
        ci = mnuLanguageEnglish.Tag.ToString
        SetUICulture(ci)
        SaveLanguage(mnuLanguageEnglish.Tag.ToString)
    End Sub

    Private Sub mnuLanguageFrench_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuLanguageFrench.ItemClick
        ci = mnuLanguageFrench.Tag.ToString
        SetUICulture(ci)
        SaveLanguage(mnuLanguageFrench.Tag.ToString)
    End Sub

    Private Sub mnuLanguageGerman_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuLanguageGerman.ItemClick
        ci = mnuLanguageGerman.Tag.ToString
        SetUICulture(ci)
        SaveLanguage(mnuLanguageGerman.Tag.ToString)
    End Sub

    Private Sub mnuLanguageItalian_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuLanguageItalian.ItemClick
        ci = mnuLanguageItalian.Tag.ToString
        SetUICulture(ci)
        SaveLanguage(mnuLanguageItalian.Tag.ToString)
    End Sub

    Private Sub mnuLanguageMacedonian_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuLanguageMacedonian.ItemClick
        ci = mnuLanguageMacedonian.Tag.ToString
        SetUICulture(ci)
        SaveLanguage(mnuLanguageMacedonian.Tag.ToString)
    End Sub

    Private Sub mnuLanguageSpanish_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuLanguageSpanish.ItemClick
        ci = mnuLanguageSpanish.Tag.ToString
        SetUICulture(ci)
        SaveLanguage(mnuLanguageSpanish.Tag.ToString)
    End Sub

    ''' <summary>
    ''' Runs on clicks of mnuUpgrade. It asks the shell to open whatever
    ''' PublicVariables.CustomerUpgrade holds. A missing target or a failed start only shows the
    ''' error text; nothing else is changed.
    ''' </summary>
    Private Sub mnuHelpF1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuUpgrade.ItemClick
        Try
            System.Diagnostics.Process.Start(PublicVariables.CustomerUpgrade)
        Catch eError As Exception
            MsgBox(eError.Message, , "Error in starting application")
        End Try
    End Sub

    ''' <summary>
    ''' Shows About as a modal dialog, so the main window takes no input until it closes.
    ''' </summary>
    Private Sub mnuHelpAbout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuHelpAbout.ItemClick
        Dim fVersion As Form
        fVersion = New About
        fVersion.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a 32-byte key from the password. Each character becomes one byte, and those bytes are
    ''' hashed with SHA-512, whose 64-byte result is cut to its first 32 bytes. The same password
    ''' always yields the same key. This gives the 256-bit key Rijndael needs.
    ''' </summary>
    Private Function CreateKey(ByVal strPassword As String) As Byte()
        Dim chrData() As Char = strPassword.ToCharArray
        ' GetUpperBound is the last index, one less than the length. Dim with that bound makes an
        ' array of exactly one slot per character: "abc" has bound 2, so the array has 3 bytes.
        Dim intLength As Integer = chrData.GetUpperBound(0)
        Dim bytDataToHash(intLength) As Byte
        Dim i As Integer

        For i = 0 To chrData.GetUpperBound(0)
            ' Asc gives the character's code in the system ANSI code page. CByte throws
            ' OverflowException for any code above 255, so such passwords fail here.
            bytDataToHash(i) = CByte(Asc(chrData(i)))
        Next

        Dim sha512Provider As New SHA512Managed
        Dim bytResult As Byte() = sha512Provider.ComputeHash(bytDataToHash)
        Dim bytKey(31) As Byte

        For i = 0 To 31
            bytKey(i) = bytResult(i)
        Next

        Return bytKey
    End Function

    ''' <summary>
    ''' Hashes the password exactly as CreateKey does but keeps bytes 32 to 47 of the 64-byte hash.
    ''' The resulting 16-byte IV matches Rijndael's default 128-bit block and never overlaps the key
    ''' bytes.
    ''' </summary>
    Private Function CreateIV(ByVal strPassword As String) As Byte()
        Dim chrData() As Char = strPassword.ToCharArray
        Dim intLength As Integer = chrData.GetUpperBound(0)
        Dim bytDataToHash(intLength) As Byte
        Dim i As Integer

        For i = 0 To chrData.GetUpperBound(0)
            bytDataToHash(i) = CByte(Asc(chrData(i)))
        Next

        Dim sha512Provider As New SHA512Managed
        Dim bytResult As Byte() = sha512Provider.ComputeHash(bytDataToHash)
        Dim bytIV(15) As Byte

        For i = 32 To 47
            ' Shifts indices so hash byte 32 lands in IV slot 0 and hash byte 47 in slot 15.
            bytIV(i - 32) = bytResult(i)
        Next

        Return bytIV
    End Function

    Private Enum CryptoAction
        ActionEncrypt = 1
        ActionDecrypt = 2
    End Enum

    ''' <summary>
    ''' Streams the input file through a Rijndael encryptor or decryptor into the output file, a
    ''' chunk at a time. The key and IV must come from CreateKey and CreateIV for the same password,
    ''' or decryption cannot restore the data. fsInput and fsOutput are form fields, not locals.
    ''' </summary>
    Private Sub EncryptOrDecryptFile(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal bytKey() As Byte, ByVal bytIV() As Byte, ByVal Direction As CryptoAction)
        Try
            fsInput = New FileStream(strInputFile, FileMode.Open, FileAccess.Read)
            ' OpenOrCreate does not shorten an existing file, so SetLength(0) on the next line
            ' truncates it. Without that, old bytes past the new end would remain.
            fsOutput = New FileStream(strOutputFile, FileMode.OpenOrCreate, FileAccess.Write)
            fsOutput.SetLength(0)

            Dim bytBuffer(4096) As Byte
            Dim lngBytesProcessed As Long = 0
            Dim lngFileLength As Long = fsInput.Length
            Dim intBytesInCurrentBlock As Integer
            Dim csCryptoStream As CryptoStream = Nothing
            Dim rmCryptoProvider As New RijndaelManaged
            Select Case Direction
                Case CryptoAction.ActionEncrypt
                    csCryptoStream = New CryptoStream(fsOutput, rmCryptoProvider.CreateEncryptor(bytKey, bytIV), CryptoStreamMode.Write)
                Case CryptoAction.ActionDecrypt
                    csCryptoStream = New CryptoStream(fsOutput, rmCryptoProvider.CreateDecryptor(bytKey, bytIV), CryptoStreamMode.Write)
            End Select
            ' The length is read once before the loop. Each Read returns the bytes actually read,
            ' so a 10,000-byte file takes three passes of 4096, 4096 and 1808.
            While lngBytesProcessed < lngFileLength
                intBytesInCurrentBlock = fsInput.Read(bytBuffer, 0, 4096)
                csCryptoStream.Write(bytBuffer, 0, intBytesInCurrentBlock)
                lngBytesProcessed = lngBytesProcessed + CLng(intBytesInCurrentBlock)

            End While

            ' Closing the CryptoStream writes the final padded block; the output is incomplete
            ' until this runs. Decrypting with the wrong key usually fails here on bad padding and
            ' lands in the bare Catch.
            csCryptoStream.Close()
            fsInput.Close()
            fsOutput.Close()

        Catch exFNF As Exception When Err.Number = 53
            MsgBox("Please check to make sure the path and filenameare correct and if the file exists.", _
                    MsgBoxStyle.Exclamation, "Invalid Path or Filename")
        Catch

            ' A stream that failed to open is Nothing, or still the closed one of an earlier call.
            If fsInput IsNot Nothing Then fsInput.Close()
            If fsOutput IsNot Nothing Then fsOutput.Close()

            ' A decryption failure is reported as a wrong password and swallowed. An encryption
            ' failure is rethrown to the caller.
            If Direction = CryptoAction.ActionDecrypt Then
                MessageBox.Show("Please check to make sure that you entered the correctpassword.", _
                    "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' The caller must not go on with a missing or partial encrypted copy.
                Throw
            End If
        End Try
    End Sub

#Region "Context menu"

#Region "Disconect"

    ''' <summary>
    ''' With more than one tab, only the selected page is disposed and the login fields are cleared.
    ''' </summary>
    Private Sub contextDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextDisconnect.Click
        If theTabHolder.TabPages.Count > 1 Then
            theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Dispose()
            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty
        Else
            ' For the last remaining tab, the page-changed handler is detached before the page is
            ' disposed, so removing that page does not raise it. Then the blank-connection panel
            ' is shown.
            RemoveHandler theTabHolder.SelectedPageChanged, New DevExpress.XtraTab.TabPageChangedEventHandler(AddressOf theTabHolder_SelectedPageChanged)
            theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Dispose()
            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty
            panelBlankConnection.Visible = True
            GetOFF()
        End If
    End Sub

#End Region

#Region "New Folder"

    ''' <summary>
    ''' Like the other context actions, this sets the wait state first, then the TurnOffOn step for
    ''' the action, then starts the Do step.
    ''' </summary>
    Private Sub contextNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextNewFolder.Click
        MakeItWait()
        TurnOffOnCreateFolder()
        DoCreateNewFolder()
    End Sub

#End Region

#Region "Delete Folder"

    Private Sub contextDeleteFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextDeleteFolder.Click
        MakeItWait()
        TurnOffOnDeleteFolder()
        DoDeleteFolder()
    End Sub

#End Region

#Region "Rename Folder"

    Private Sub contextRenameFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextRenameFolder.Click
        MakeItWait()
        TurnOffOnRenameFolder()
        DoRenameFolder()
    End Sub

#End Region

#Region "Delete File"

    ''' <summary>
    ''' Locks the tab before the delete, using the same steps as ServerFiles_DoubleClick: it
    ''' detaches the double-click handler from the current ServerFiles list and disables every other
    ''' tab page.
    ''' </summary>
    Private Sub contextDeleteFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextDeleteFile.Click
        MakeItWait()
        TurnOffOnDeleteFile()

        For Each controll As Control In theTabHolder.SelectedTabPage.Controls
            If controll.GetType Is GetType(ListView) Then
                If controll.Name.StartsWith("ServerFiles") Then
                    RemoveHandler CType(controll, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        ' Pages are compared by Name, so a page sharing the current page's name stays enabled.
        Dim currentPage As String = theTabHolder.SelectedTabPage.Name
        For Each pageCtrl As Control In theTabHolder.TabPages
            If pageCtrl.GetType Is GetType(XtraTabPage) Then
                If CType(pageCtrl, XtraTabPage).Name <> currentPage Then
                    CType(pageCtrl, XtraTabPage).PageEnabled = False
                End If
            End If
        Next
        DoDeleteFile()
    End Sub

#End Region

#Region "Rename File"

    Private Sub contextRenameFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextRenameFile.Click
        MakeItWait()
        TurnOffOnRenameFile()
        DoRenameFile()
    End Sub

#End Region

#Region "Refresh"

    Private Sub contextRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextRefresh.Click
        MakeItWait()
        DoRefreshFiles()
    End Sub

#End Region

#Region "Permissions"

#Region "Changing permissions"

    ''' <summary>
    ''' Reads the selection into PublicVariables before the Permissions dialog opens, so the dialog
    ''' can use it. With several rows selected, the last one wins. With none selected, strFFname and
    ''' strPermFormat keep their earlier values.
    ''' </summary>
    Private Sub contextPermissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contextPermissions.Click
        For Each litv As Control In theTabHolder.SelectedTabPage.Controls
            If litv.GetType Is GetType(ListView) Then
                If litv.Name.StartsWith("ServerFiles") Then
                    For Each lvitem In CType(litv, ListView).SelectedItems
                        PublicVariables.strFFname = lvitem.SubItems(0).Text
                        ' Column 4 is the permission text written when the list was filled.
                        PublicVariables.strPermFormat = lvitem.SubItems(4).Text
                    Next
                End If
            End If
        Next
        PublicVariables.strWEBname = theTabHolder.SelectedTabPage.Text
        Dim fc As DevExpress.XtraEditors.XtraForm
        fc = New Permissions
        ' The change runs only on OK, and on a background thread so the window stays responsive
        ' during the network calls. Cancel starts nothing.
        If fc.ShowDialog = Windows.Forms.DialogResult.OK Then
            chnPermThread = New Thread(AddressOf PreChangePermissions)
            chnPermThread.IsBackground = True
            chnPermThread.Name = "ChangePermissionThread"
            chnPermThread.Start()
        Else
            fc = Nothing
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Locks the current tab while the permission thread runs: wait cursor, connect controls off,
    ''' double-click handler removed, other pages disabled. EndChangingPermission undoes each step.
    ''' </summary>
    Private Sub StartChangingPermission()
        For Each litv As Control In theTabHolder.SelectedTabPage.Controls
            If litv.GetType Is GetType(ListView) Then
                If litv.Name.StartsWith("ServerFiles") Then
                    CType(litv, ListView).Cursor = Cursors.WaitCursor
                End If
            End If
        Next

        toolBarConnect.Enabled = False
        logintrackbtnGo.Enabled = False
        submenuConnect.Enabled = False

        For Each gcontrol As Control In theTabHolder.SelectedTabPage.Controls
            If gcontrol.GetType Is GetType(System.Windows.Forms.ListView) Then
                If gcontrol.Name.StartsWith("ServerFiles") Then
                    RemoveHandler CType(gcontrol, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        Dim currentPage As String = theTabHolder.SelectedTabPage.Name

        For Each pageCtrl As Control In theTabHolder.TabPages
            If pageCtrl.GetType Is GetType(XtraTabPage) Then
                If Not CType(pageCtrl, XtraTabPage).Name = currentPage Then

                    CType(pageCtrl, XtraTabPage).PageEnabled = False
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Undoes StartChangingPermission. AddHandler does not check for an existing subscription, so
    ''' this must pair with exactly one earlier RemoveHandler, or the list gets two double-click
    ''' handlers.
    ''' </summary>
    Private Sub EndChangingPermission()
        For Each litv As Control In theTabHolder.SelectedTabPage.Controls
            If litv.GetType Is GetType(ListView) Then
                If litv.Name.StartsWith("ServerFiles") Then
                    CType(litv, ListView).Cursor = Cursors.Default
                End If
            End If
        Next
        toolBarConnect.Enabled = True
        logintrackbtnGo.Enabled = True
        submenuConnect.Enabled = True

        For Each gcontrol As Control In theTabHolder.SelectedTabPage.Controls
            If gcontrol.GetType Is GetType(System.Windows.Forms.ListView) Then
                If gcontrol.Name.StartsWith("ServerFiles") Then
                    AddHandler CType(gcontrol, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        ' Every disabled page is re-enabled, including pages that were disabled for other reasons.
        For Each pageCtrl As Control In theTabHolder.TabPages
            If pageCtrl.GetType Is GetType(XtraTabPage) Then
                If CType(pageCtrl, XtraTabPage).PageEnabled = False Then
                    CType(pageCtrl, XtraTabPage).PageEnabled = True
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' The first row of the Credentials list must hold server, user and password in columns 0 to 2,
    ''' or Items(0) throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub GetCredentialsAndPath()
        For Each ctrl As Control In theTabHolder.SelectedTabPage.Controls
            If ctrl.GetType Is GetType(System.Windows.Forms.ListView) Then
                If ctrl.Name.StartsWith("Credentials") Then
                    chnPermServer = CType(ctrl, ListView).Items(0).SubItems(0).Text
                    chnPermUser = CType(ctrl, ListView).Items(0).SubItems(1).Text
                    chnPermPass = CType(ctrl, ListView).Items(0).SubItems(2).Text
                End If
            End If
        Next

        For Each c As Control In theTabHolder.SelectedTabPage.Controls
            If c.GetType Is GetType(DevExpress.XtraEditors.PanelControl) Then
                For Each k As Control In c.Controls
                    If k.GetType Is GetType(DevExpress.XtraEditors.ComboBoxEdit) Then
                        chnPermSemiTarget = CType(k, DevExpress.XtraEditors.ComboBoxEdit).Text
                        ' The folder path in the combo box must already end with "/". For example,
                        ' "/www/" and "a.txt" give the target "/www/a.txt", while the folder alone
                        ' is kept for the relisting.
                        chnPermTarget = CType(k, DevExpress.XtraEditors.ComboBoxEdit).Text + PublicVariables.strFFname
                    End If
                Next

            End If
        Next
    End Sub

    ''' <summary>
    ''' Both Invoke calls block until the window's thread finishes them. So the credentials and
    ''' target are filled before ChangePermission reads them, and the tab is locked before any
    ''' network work starts.
    ''' </summary>
    Private Sub PreChangePermissions()
        Try
            ' The tab is read and locked on the window's thread, which owns its controls.
            Me.Invoke(New MethodInvoker(AddressOf GetCredentialsAndPath))
            Me.Invoke(New MethodInvoker(AddressOf StartChangingPermission))
            ' Convert.ToInt32 throws FormatException on a non-numeric port, which the general
            ' Catch shows. PublicVariables.intCommand is passed as the mode number.
            ChangePermission(chnPermServer, chnPermUser, chnPermPass, System.Convert.ToInt32(logintracktxtPort.EditValue.ToString()), chnPermTarget, PublicVariables.intCommand, False)
            Dim tempPermFTPClient As New FtpUpgradeKit.Utilities.FTP.FTPclient(chnPermServer, chnPermUser, chnPermPass, False)
            ' The listing uses a separate FTPclient connection and lists the folder, not the
            ' changed entry, so the new permission shows in the refreshed list.
            Dim Permlist As FTPdirectory = tempPermFTPClient.ListDirectoryDetail(chnPermSemiTarget, False)
            RefreshListAfterChangedPermission(Permlist)

        Catch exc As WebException
            MessageBox.Show(exc.Message)
        Catch exc As Exception
            ' The command's own connection failed, e.g. the server could not be reached.
            MessageBox.Show(exc.Message, "general exception")
        Finally
            ' Unlocked again, on the window's thread, whether the change worked or not.
            Me.Invoke(New MethodInvoker(AddressOf EndChangingPermission))
        End Try
    End Sub

#Region "Refresh List"

    ''' <summary>
    ''' Unlike DoubleClickList, this keeps "." entries and link entries. Folders use image 0, and
    ''' each file appends one image at index iImg. That is only correct while iImg equals
    ''' ImageList1's image count before the Add.
    ''' </summary>
    Private Sub RefreshListAfterChangedPermission(ByVal list As FTPdirectory)
        If Me.InvokeRequired Then
            Dim d As New RefreshListAfterChangedPermissionDelegate(AddressOf RefreshListAfterChangedPermission)
            Me.Invoke(d, New Object() {list})
        Else

            For Each c As Control In theTabHolder.SelectedTabPage.Controls
                If c.GetType Is GetType(ListView) Then
                    If c.Name.StartsWith("ServerFiles") Then
                        chnPermList = CType(c, ListView)
                        chnPermList.Items.Clear()
                    End If
                End If
            Next

            If (list.GetFiles().Count > 0) OrElse (list.GetDirectories.Count > 0) Then

                For Each dir As FTPfileInfo In list.GetDirectories
                    lvitem = chnPermList.Items.Add(dir.Filename, 0)
                    lvitem.SubItems.Add(Format(dir.Size, "##0 Bytes"))
                    lvitem.SubItems.Add("Folder")
                    lvitem.SubItems.Add(dir.FileDateTime)
                    lvitem.SubItems.Add(dir.Permission)
                Next

                For Each fil As FTPfileInfo In list.GetFiles
                    If fil.Extension = Nothing Then
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = chnPermList.Items.Add(fil.Filename, iImg)
                        ' Dividing by 1024 and rounding gives whole kilobytes, with grouping:
                        ' 2,097,152 bytes shows as "2,048 KB".
                        lvitem.SubItems.Add(Format(fil.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(fil.FileDateTime)
                        lvitem.SubItems.Add(fil.Permission)
                        iImg = iImg + 1
                    Else
                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(fil.Extension, IconSize.Large).ToBitmap))
                        lvitem = chnPermList.Items.Add(fil.Filename, iImg)
                        lvitem.SubItems.Add(Format(fil.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(fil.FileDateTime)
                        lvitem.SubItems.Add(fil.Permission)
                        iImg = iImg + 1
                    End If
                Next
            End If
        End If
    End Sub

#End Region

#Region "Send permission command"

    ''' <summary>
    ''' Removes every CR and LF, so a value cannot end the command line early and start another: "a"
    ''' CR LF "b" becomes "ab". Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function RemoveLineBreaks(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
    End Function

    ''' <summary>
    ''' Sends SITE CHMOD over a raw TCP control connection rather than through FTPclient. The host
    ''' is stripped of its scheme and a trailing slash, and the target of its leading slash.
    ''' </summary>
    Private Sub ChangePermission(ByVal server As String, ByVal user As String, ByVal pwd As String, ByVal port As Integer, ByVal target As String, ByVal chmodcommand As Integer, ByVal recursion As Boolean)

        If server.StartsWith("ftp://") AndAlso server.EndsWith("\") Then
            server = server.Replace("ftp://", "")
            server = server.Substring(0, server.Length - 1)
        End If
        If server.StartsWith("ftp://") AndAlso server.EndsWith("/") Then
            server = server.Replace("ftp://", "")
            server = server.Substring(0, server.Length - 1)
        End If
        If server.StartsWith("ftp://") Then
            server = server.Replace("ftp://", "")
        End If
        If server.EndsWith("/") OrElse server.EndsWith("\") Then
            server = server.Substring(0, server.Length - 1)
        End If

        If target.StartsWith("/") Then
            ' "/www/a.txt" becomes "www/a.txt", so the path is taken relative to the login
            ' directory.
            target = target.Substring(1, target.Length - 1)
        End If

        user = RemoveLineBreaks(user)
        pwd = RemoveLineBreaks(pwd)
        target = RemoveLineBreaks(target)

        Dim client As New System.Net.Sockets.TcpClient 'create new tcpclient object
        client.Connect(server, port) 'connect to the ftp server
        Dim ns As NetworkStream = client.GetStream
        Dim sr As StreamReader = New StreamReader(ns)

        If client.Connected = True Then
            Dim msg As String = sr.ReadLine ' read the numeric response code from the ftp server
            ' On exactly this greeting, the connection is closed and no command is sent. No
            ' permission is changed and no message is shown.
            If msg = "220 Microsoft FTP Service" Then
                client.Close()
                client = Nothing
                ns.Dispose()
                sr.Dispose()
            Else
                Dim rc As Byte() = New [Byte](1024) {}
                Dim ascii As New ASCIIEncoding()
                ' Each command is followed by one ReadLine to consume its reply line. Reply codes
                ' are never checked, so the next command is sent even after a refused login.
                rc = ascii.GetBytes("USER " + user + vbCrLf) 'write (send) command 'USER' with its argument or parameter (username) to ftp server
                ns.Write(rc, 0, rc.Length)
                sr.ReadLine()
                rc = ascii.GetBytes("PASS " + pwd + vbCrLf) 'write (send) command 'PASS' with its parameter (password) to ftp server
                ns.Write(rc, 0, rc.Length)
                sr.ReadLine()

                Try
                    rc = ascii.GetBytes("LIST" + vbCrLf) 'write (send) command 'LIST' to the ftp server to list the content of the current directory
                    ns.Write(rc, 0, rc.Length)
                    sr.ReadLine()
                    ' Integer concatenation writes the mode in decimal. For example, 755 and
                    ' "www/a.txt" send "SITE CHMOD 755 www/a.txt" followed by CRLF.
                    rc = ascii.GetBytes("SITE CHMOD " & chmodcommand & " " & target & vbCrLf)
                    ns.Write(rc, 0, rc.Length)
                    sr.ReadLine()

                Catch socketExc As System.Net.Sockets.SocketException
                    MessageBox.Show(socketExc.Message, "socket exception")
                Catch exception As Exception
                    MessageBox.Show(exception.Message, "general exception")
                Finally
                    ' The connection is closed here whether or not the commands succeeded. Errors
                    ' from Connect itself are not caught here; they reach the caller's Catch.
                    client.Close()
                End Try
            End If
        End If

    End Sub

#End Region

#Region "Recursively change permission"

    ''' <summary>
    ''' Changes no permissions. Like UploadEntireFolders, it creates the remote folder under
    ''' myparent, uploads each file with one ListView1 progress row at a time, then recurses. Each
    ''' level opens its own client and progress handler.
    ''' </summary>
    Private Function RecursiveChangingPermission(ByVal myfolder As DirectoryInfo, ByVal myparent As String) As Boolean
        Dim ftp As FtpUpgradeKit.Utilities.FTP.FTPclient = New FtpUpgradeKit.Utilities.FTP.FTPclient(updFileServername, updFileUserName, updFilePassword, False)
        AddHandler ftp.FTPProgress, AddressOf FTPProgresEvent
        Dim urlDestination As String
        If myparent <> "" Then
            urlDestination = myparent & "/" & myfolder.Name
        Else
            urlDestination = myfolder.Name
        End If

        ftp.FtpCreateDirectory(urlDestination)
        Dim bCancel As Boolean
        For Each myfile As FileInfo In myfolder.GetFiles
            ' The row stores the selected tab index, which AbortTheUpload reads from column 4 to
            ' find the credentials again.
            AddProgressBar(myfile.Name, "Upload ...", 0, 0, theTabHolder.SelectedTabPageIndex)
            ftp.UploadWithPercentage(New FileInfo(myfile.FullName), urlDestination & "/" & myfile.Name)
            RemoveFinishedTask(ListView1)
        Next
        For Each mydir As DirectoryInfo In myfolder.GetDirectories
            RecursiveChangingPermission(mydir, urlDestination)
        Next

        Return bCancel
    End Function

    ''' <summary>
    ''' The upd fields and updFilePath must already be filled by GetCredentialsForUploadFile,
    ''' because updFilePath becomes the remote parent of the top folder.
    ''' </summary>
    Private Sub ChangePermission(ByVal folder As String)
        Dim topFolder As System.IO.DirectoryInfo = New DirectoryInfo(folder)
        RecursiveChangingPermission(topFolder, updFilePath)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Hit-tests the mouse position against each ServerFiles list on the current tab. The
    ''' coordinates are relative to the sender, so they match only when the sender is that list.
    ''' </summary>
    Private Sub ListView_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        For Each ll As Control In theTabHolder.SelectedTabPage.Controls
            If ll.GetType Is GetType(System.Windows.Forms.ListView) Then
                If ll.Name.StartsWith("ServerFiles") Then
                    Dim info As ListViewHitTestInfo = CType(ll, ListView).HitTest(e.X, e.Y)
                    Dim item As ListViewItem = info.Item
                    ' Released over empty space, there is no row to show.
                    If item IsNot Nothing Then MessageBox.Show(item.SubItems(0).Text)
                End If
            End If
        Next

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Delegate signatures for Control.Invoke, which hands a listing, list object, cursor or
    ''' progress argument to the window's thread. The argument travels in the object array passed to
    ''' Invoke.
    ''' </summary>
    Private Delegate Sub AddNewTabPageDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub DoLoadLvDelegate(ByVal theListview As Object)
    Private Delegate Sub DoubleClickListDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterChangedPermissionDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterDeleteFileDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterRenameFolderDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterDownloadFileDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterCreatingNewFolderDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub GoBackwardListFilesDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub MakeItDefaultDelegate(ByVal cursor As Cursor)
    Private Delegate Sub FTPProgressDelegate(ByVal e As Utilities.FTP.FTPclient.FTPProgressEventArgs)

End Class
