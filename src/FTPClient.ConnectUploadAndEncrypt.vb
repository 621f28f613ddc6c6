' Moves files between the local explorer list and an FTP server for this form, adds optional
' encryption before upload, and shows the remote listing and progress. Upload handlers take the
' selected shell items in lv1, send single files straight through Utilities.FTP.FTPclient, and
' send folders through UploadEntireFolder, which recurses in UploadFolder. UploadEntireFolder
' takes its remote parent from the form's targetFolder member, so every caller must set that
' member first. The encrypted path writes encrypted copies into a Temp staging folder, uploads
' those copies, then deletes them. After an upload the remote list is rebuilt, and disposing a
' timer also clears lvProgressInfo through its Disposed handler.
Imports System.Threading
Imports System.Threading.Thread
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Net.Sockets
Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports DevExpress.XtraBars

Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Generic Variables "

#End Region

    ''' <summary>
    ''' Fills lvRemote from one detailed listing of dir, with folders first and then files. It adds
    ''' rows to whatever lvRemote already holds, so callers clear it first. The shared lvitem and
    ''' Me.i are changed along the way.
    ''' </summary>
    Private Sub ListAllFiles(ByVal ftp As Utilities.FTP.FTPclient, ByVal dir As String)


        Dim list As Utilities.FTP.FTPdirectory = ftp.ListDirectoryDetail(dir, False)
        ' A listing with no files and no folders adds nothing, so a list the caller has just
        ' cleared stays empty.
        If list.GetFiles("").Count > 0 OrElse list.GetDirectories.Count > 0 Then

            'display all DIRECTORIES
            Dim item As Utilities.FTP.FTPfileInfo
            For Each item In list.GetDirectories

                ' Every folder row uses image 0. Its size is shown as whole bytes, so 4096 shows
                ' as "4096 Bytes".
                lvitem = lvRemote.Items.Add(item.Filename, 0)
                lvitem.SubItems.Add(Format(item.Size, "##0 Bytes"))
                lvitem.SubItems.Add("Folder")
                lvitem.SubItems.Add(item.FileDateTime)

            Next

            'display all files
            Dim file As Utilities.FTP.FTPfileInfo

            For Each file In list.GetFiles("")

                ' Each file adds its own icon, taken from its extension, to ImageList1. The row on
                ' the next line points at that icon through Me.i, so Me.i must equal the image
                ' count before this Add.
                ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(file.Extension, IconHandler.IconSize.Large).ToBitmap))

                lvitem = lvRemote.Items.Add(file.Filename, Me.i)
                ' The size is shown in KB, for example 2,560,000 bytes gives "2,500 KB". A value
                ' that rounds to zero shows "0 KB".
                lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                lvitem.SubItems.Add("File")
                lvitem.SubItems.Add(file.FileDateTime)
                ' This keeps Me.i in step with the image just appended. Resetting one of Me.i and
                ' ImageList1 without the other points rows at the wrong icons.
                Me.i += 1
            Next

        End If

    End Sub

    ''' <summary>
    ''' The Go button and the toolbar Connect button run the same check. An empty address shows a
    ''' message and returns before any tab is built.
    ''' </summary>
    Private Sub logintrackbtnGo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles logintrackbtnGo.ItemClick
        If Me.logintrackComboURL.EditValue = String.Empty Then
            MessageBox.Show("Please enter the server URL to the Address field")
            Exit Sub
        Else
            FinalTouchOfAddNewTabPage()
        End If
    End Sub


    Private Sub toolBarConnect_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarConnect.ItemClick

        If logintrackComboURL.EditValue = String.Empty Then
            MessageBox.Show("Please enter the server URL to the Address field")
            Exit Sub
        Else
            FinalTouchOfAddNewTabPage()
        End If
    End Sub


    ''' <summary>
    ''' Mirrors a local folder tree on the server. It creates the remote folder, uploads each direct
    ''' file into it, and then calls itself for each subfolder with the new remote path as the
    ''' parent. Every call opens its own client from the login fields.
    ''' </summary>
    Private Function UploadFolder(ByVal myfolder As DirectoryInfo, _
       ByVal myparent As String) As Boolean


        'Yahna kakawe ng connection s FTP
        Dim MyFTP As New Utilities.FTP.FTPclient(logintrackComboURL.EditValue, _
                                                 logintracktxtUsername.EditValue, _
                                                 logintracktxtPassword.EditValue, False)

        ' A non-empty parent nests the remote folder under it with "/" as the separator.
        If myparent <> "" Then

            ' For example, parent "docs" and folder "img" give "docs/img", and a file inside
            ' becomes "docs/img/a.png".
            Dim targetFolder As String = myparent & "/" & myfolder.Name

            MyFTP.FtpCreateDirectory(targetFolder)

            Dim myfile As FileInfo
            For Each myfile In myfolder.GetFiles

                MyFTP.UploadWithPercentage(New FileInfo(myfile.FullName), targetFolder & "/" & myfile.Name)

            Next

            Dim mydir As DirectoryInfo
            For Each mydir In myfolder.GetDirectories

                ' The remote path just built becomes the parent for the child, so depth is kept.
                ' Local "a\b\c" under "docs" becomes "docs/a", then "docs/a/b", then "docs/a/b/c".
                UploadFolder(mydir, targetFolder) 'Recursion

            Next

        Else
            ' With an empty parent the remote folder is named after the local folder alone.
            ' Uploading "C:\work\photos" this way creates "photos" and puts its files at
            ' "photos/<name>".
            Dim targetFolder As String = myfolder.Name

            MyFTP.FtpCreateDirectory(targetFolder)

            Dim myfile As FileInfo

            For Each myfile In myfolder.GetFiles

                MyFTP.UploadWithPercentage(New FileInfo(myfile.FullName), targetFolder & "/" & myfile.Name)

            Next

            Dim mydir As DirectoryInfo

            For Each mydir In myfolder.GetDirectories

                UploadFolder(mydir, targetFolder) 'Recursion

            Next
        End If

    End Function

    ''' <summary>
    ''' The remote parent comes from the form's targetFolder member, not from a parameter, so a
    ''' caller must assign it before calling.
    ''' </summary>
    Private Sub UploadEntireFolder(ByVal folder As String)

        Dim myfolder As DirectoryInfo = New DirectoryInfo(folder)
        UploadFolder(myfolder, targetFolder)

    End Sub


    ''' <summary>
    ''' True only for an existing directory that is its own root. "C:\" gives true, and "C:\data"
    ''' gives false because its root is "C:\".
    ''' </summary>
    Private Function IsPartition(ByVal Path As String) As Boolean
        Return Directory.Exists(Path) AndAlso _
               Directory.GetDirectoryRoot(Path) = Path

    End Function

    ''' <summary>
    ''' True for any path that begins with "::", whatever follows.
    ''' </summary>
    Private Function IsRecycleBin(ByVal Path As String) As Boolean
        Return Path.StartsWith("::")
    End Function

    ''' <summary>
    ''' GetExtension("*.lnk") yields ".lnk". The path is lowercased first, so "Report.LNK" also
    ''' counts as a shortcut.
    ''' </summary>
    Public Function IsFileShortcut(ByVal Path As String) As Boolean
        Return IO.Path.GetExtension(Path.ToLower) = IO.Path.GetExtension("*.lnk")
    End Function


    ''' <summary>
    ''' When called off the UI thread, it re-runs itself through Invoke, so all control access below
    ''' happens on the UI thread.
    ''' </summary>
    Private Sub DoNormalUploadMultiTabVersion()
        If InvokeRequired Then
            Invoke(New System.Windows.Forms.MethodInvoker(AddressOf DoNormalUploadMultiTabVersion))
        Else


            Dim hostname As String = String.Empty
            Dim username As String = String.Empty
            Dim password As String = String.Empty
            Dim targetFolder As String = String.Empty
            ' The remote target is the Text of a ComboBoxEdit inside a PanelControl placed
            ' directly on the selected tab. If there are several, the last one wins. The type test
            ' is exact, so subclasses of these controls are not matched.
            For Each pan As Control In theTabHolder.SelectedTabPage.Controls

                If pan.GetType Is GetType(DevExpress.XtraEditors.PanelControl) Then

                    For Each com As Control In pan.Controls

                        If com.GetType Is GetType(DevExpress.XtraEditors.ComboBoxEdit) Then

                            targetFolder = CType(com, DevExpress.XtraEditors.ComboBoxEdit).Text

                        End If
                    Next
                End If
            Next


            ' Host, user and password come from columns 0, 1 and 2 of the first row of a ListView
            ' whose name starts with "Credentials". If no such list exists, all three stay empty.
            For Each details As Control In theTabHolder.SelectedTabPage.Controls

                If details.GetType Is GetType(System.Windows.Forms.ListView) Then
                    If details.Name.StartsWith("Credentials") Then
                        hostname = CType(details, System.Windows.Forms.ListView).Items(0).SubItems(0).Text
                        username = CType(details, System.Windows.Forms.ListView).Items(0).SubItems(1).Text
                        password = CType(details, System.Windows.Forms.ListView).Items(0).SubItems(2).Text
                    End If
                End If
            Next

            Dim MyFTP As New Utilities.FTP.FTPclient(hostname, username, password, False)

            ' The handler writes the file name and percentage into the window title while each
            ' file is sent.
            AddHandler MyFTP.FTPProgress, AddressOf MyFTP_FTPProgress

            If lv1.SelectedItems.Count > 0 Then

                Try
                    ' Items are handled in selection order. A link or disk ends the whole method
                    ' at that point, after any earlier items were already uploaded and without the
                    ' refresh below.
                    For Each lvitem In lv1.SelectedItems

                        Dim item As ExpTreeLib.CShItem = CType(lvitem.Tag, ExpTreeLib.CShItem)

                        If item.IsLink OrElse item.IsDisk Then
                            MessageBox.Show("You can upload only valid files and directories")
                            Exit Sub
                        Else

                            If item.IsFolder Then

                                ' UploadEntireFolder reads the form field, not this method's local.
                                Me.targetFolder = targetFolder
                                UploadEntireFolder(item.Path)
                                ' Disposing the timer fires tmrUpload_Disposed, which clears
                                ' lvProgressInfo.
                                tmrUpload.Enabled = False
                                tmrUpload.Dispose()

                            ElseIf item.IsFileSystem Then

                                ' The name is appended with no separator, so the target text must
                                ' end in "/". "pub/" plus "a.txt" gives "pub/a.txt", but "pub"
                                ' gives "puba.txt".
                                MyFTP.UploadWithPercentage(New FileInfo(item.Path), targetFolder & item.GetFileName)
                                Me.Text = PublicVariables.ApplicationName

                            End If

                        End If
                    Next

                    ' After all items, each ListView on the tab whose name starts with
                    ' "ServerFiles" is emptied and filled again for the same target folder.
                    For Each ctrl As Control In theTabHolder.SelectedTabPage.Controls
                        If ctrl.GetType Is GetType(System.Windows.Forms.ListView) Then
                            If ctrl.Name.StartsWith("ServerFiles") Then

                                CType(ctrl, System.Windows.Forms.ListView).Items.Clear()
                                listTheFtpServerFiles(targetFolder)
                            End If
                        End If
                    Next


                Catch ex As Exception

                    MessageBox.Show(ex.Message)

                Finally

                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs exactly the same steps as DoNormalUploadMultiTabVersion, reading the target folder and
    ''' credentials from the selected tab in the same way.
    ''' </summary>
    Private Sub DoNormalUploadMultiTabVersion2()
        If InvokeRequired Then
            Invoke(New System.Windows.Forms.MethodInvoker(AddressOf DoNormalUploadMultiTabVersion2))
        Else


            Dim hostname As String = String.Empty
            Dim username As String = String.Empty
            Dim password As String = String.Empty
            Dim targetFolder As String = String.Empty
            For Each pan As Control In theTabHolder.SelectedTabPage.Controls

                If pan.GetType Is GetType(DevExpress.XtraEditors.PanelControl) Then

                    For Each com As Control In pan.Controls

                        If com.GetType Is GetType(DevExpress.XtraEditors.ComboBoxEdit) Then

                            targetFolder = CType(com, DevExpress.XtraEditors.ComboBoxEdit).Text

                        End If
                    Next
                End If
            Next


            For Each details As Control In theTabHolder.SelectedTabPage.Controls

                If details.GetType Is GetType(System.Windows.Forms.ListView) Then
                    If details.Name.StartsWith("Credentials") Then
                        hostname = CType(details, System.Windows.Forms.ListView).Items(0).SubItems(0).Text
                        username = CType(details, System.Windows.Forms.ListView).Items(0).SubItems(1).Text
                        password = CType(details, System.Windows.Forms.ListView).Items(0).SubItems(2).Text
                    End If
                End If
            Next

            Dim MyFTP As New Utilities.FTP.FTPclient(hostname, username, password, False)

            AddHandler MyFTP.FTPProgress, AddressOf MyFTP_FTPProgress

            If lv1.SelectedItems.Count > 0 Then

                Try
                    For Each lvitem In lv1.SelectedItems

                        Dim item As ExpTreeLib.CShItem = CType(lvitem.Tag, ExpTreeLib.CShItem)

                        If item.IsLink OrElse item.IsDisk Then
                            MessageBox.Show("You can upload only valid files and directories")
                            Exit Sub
                        Else

                            If item.IsFolder Then

                                ' UploadEntireFolder reads the form field, not this method's local.
                                Me.targetFolder = targetFolder
                                UploadEntireFolder(item.Path)
                                tmrUpload.Enabled = False
                                tmrUpload.Dispose()

                            ElseIf item.IsFileSystem Then

                                MyFTP.UploadWithPercentage(New FileInfo(item.Path), targetFolder & item.GetFileName)
                                Me.Text = PublicVariables.ApplicationName

                            End If

                        End If
                    Next

                    For Each ctrl As Control In theTabHolder.SelectedTabPage.Controls
                        If ctrl.GetType Is GetType(System.Windows.Forms.ListView) Then
                            If ctrl.Name.StartsWith("ServerFiles") Then

                                CType(ctrl, System.Windows.Forms.ListView).Items.Clear()
                                listTheFtpServerFiles(targetFolder)
                            End If
                        End If
                    Next


                Catch ex As Exception

                    MessageBox.Show(ex.Message)

                Finally

                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Single-window upload. Credentials come from the login fields and the remote folder comes
    ''' from cmbCurrentPath. No progress handler is attached here, so the title does not change
    ''' during transfers.
    ''' </summary>
    Private Sub DoNormalUpload()

        Dim MyFTP As New Utilities.FTP.FTPclient(logintrackComboURL.EditValue, _
                                                 logintracktxtUsername.EditValue, _
                                                 logintracktxtPassword.EditValue, False)


        If lv1.SelectedItems.Count > 0 Then

            ' This sets the form member, so both the folder branch through UploadEntireFolder and
            ' the file branch use the same remote folder.
            targetFolder = cmbCurrentPath.Text

            Try

                For Each lvitem In lv1.SelectedItems

                    Dim item As ExpTreeLib.CShItem = CType(lvitem.Tag, ExpTreeLib.CShItem)

                    If item.IsLink OrElse item.IsDisk Then
                        MessageBox.Show("You can upload only valid files and directories")
                        Exit Sub
                    Else

                        If item.IsFolder Then

                            UploadEntireFolder(item.Path)
                            tmrUpload.Enabled = False
                            tmrUpload.Dispose()

                        ElseIf item.IsFileSystem Then

                            ' Here too the timer is disposed after every file, which clears
                            ' lvProgressInfo through its Disposed handler.
                            MyFTP.UploadWithPercentage(New FileInfo(item.Path), targetFolder & item.GetFileName)
                            tmrUpload.Enabled = False
                            tmrUpload.Dispose()
                        End If

                    End If
                Next

                ' A failure while listing is caught here on its own, so the uploads already done
                ' stand, and the cursor is always reset.
                Try

                    lvRemote.Cursor = Cursors.WaitCursor
                    lvRemote.Items.Clear()
                    ListAllFiles(MyFTP, targetFolder)

                Catch ex As Exception

                    MessageBox.Show(ex.Message)

                Finally

                    lvRemote.Cursor = Cursors.Default

                End Try


            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds one row to ListView1 for each selected item, holding its first column text, "Upload
    ''' ..." and "%". The row variable is untyped, so its members are bound at run time.
    ''' </summary>
    Private Sub ListViewUploadFixer()

        Dim mycurrentItem
        For Each lvitem In lv1.SelectedItems

            mycurrentItem = Me.ListView1.Items.Add(lvitem.SubItems(0).Text)
            mycurrentItem.SubItems.Add("Upload ...")
            mycurrentItem.SubItems.Add("%")
        Next
    End Sub

#Region " Uploading File "
    ''' <summary>
    ''' When called off the UI thread, it forwards the event through Invoke to MyFTP_FTPProgress
    ''' rather than to itself. On the UI thread it puts only the bare percentage in the title.
    ''' </summary>
    Private Sub MyFTP_FTPProgres(ByVal e As Utilities.FTP.FTPclient.FTPProgressEventArgs)
        If InvokeRequired Then

            Invoke(New FTPProgressDelegate(AddressOf MyFTP_FTPProgress), e)
        Else

            If Not e.Finished Then
                Me.Text = e.Percent

            End If
        End If


    End Sub

    ''' <summary>
    ''' This is the handler the upload methods attach. It sets the title with no thread check, so
    ''' the client must raise the event on the UI thread. A file at 42 percent shows "report.pdf /
    ''' 42 % done", and a finished event leaves the title unchanged.
    ''' </summary>
    Private Sub MyFTP_FTPProgress(ByVal e As Utilities.FTP.FTPclient.FTPProgressEventArgs)
        If Not e.Finished Then
            Me.Text = e.FileName & " / " & e.Percent & " % done"
        End If
    End Sub

    ''' <summary>
    ''' Encrypts the selected items and uploads the encrypted copies in place of the originals.
    ''' Credentials come from the login fields and the remote folder from cmbCurrentPath.
    ''' </summary>
    Private Sub DoEncryptedUpload()

        Dim MyFTP As New Utilities.FTP.FTPclient(logintrackComboURL.EditValue, _
                                                 logintracktxtUsername.EditValue, _
                                                 logintracktxtPassword.EditValue, False)

        Dim itemsCollection As New List(Of String)
        Dim directoryCollection As New List(Of String)


        If itemsCollection.Count > 0 Then
            itemsCollection.Clear()
        End If

        If directoryCollection.Count > 0 Then
            directoryCollection.Clear()
        End If


        Try

            ' Every selected item is checked before any encryption starts, so a link or disk stops
            ' the method with nothing staged or uploaded.
            For Each lvitem In lv1.SelectedItems

                Dim item As ExpTreeLib.CShItem = CType(lvitem.Tag, ExpTreeLib.CShItem)

                If item.IsLink OrElse item.IsDisk Then
                    MessageBox.Show("You can upload only valid files and directories")
                    Exit Sub
                Else

                    itemsCollection.Add(item.Path)

                End If
            Next


            ' The encrypted copies are staged in a new folder of their own inside Temp, so none of
            ' them can be the user's own file or folder.
            Dim staging As String = Directory.CreateDirectory(Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, Path.GetRandomFileName())).FullName

            For Each file In itemsCollection

                If IO.Directory.Exists(file) Then

                    Dim dir As DirectoryInfo = New DirectoryInfo(file)

                    ' The encrypted copy lands at staging\dir.Name, which is exactly the path added
                    ' on the next line.
                    CopyDirsToTemp(file, staging)
                    directoryCollection.Add(staging & "\" & dir.Name)

                ElseIf IO.File.Exists(file) Then

                    Dim myfile As New FileInfo(file)

                    ' A single file's key and IV are both derived from the shared
                    ' PublicVariables.EncryptionKEY, the same source CopyFoldersToTemp uses for
                    ' files inside folders.
                    Dim myKey As Byte() = CreateKey(PublicVariables.EncryptionKEY)
                    Dim myIV As Byte() = CreateIV(PublicVariables.EncryptionKEY)
                    ' Every dot becomes an underscore before ".encrypt" is added. "report.v2.pdf"
                    ' becomes "report_v2_pdf.encrypt", so the original extension survives only as
                    ' part of the name.
                    Dim tempFilename As String = myfile.Name.Replace("."c, "_"c)
                    Dim encryptedFilename As String = tempFilename & ".encrypt"


                    EncryptOrDecryptFile(file, staging & "\" & encryptedFilename, myKey, myIV,  _
                                         CryptoAction.ActionEncrypt)


                    directoryCollection.Add(staging & "\" & encryptedFilename)
                End If
            Next

            ' This must be set before UploadEntireFolder runs below, because that method reads the
            ' form member.
            targetFolder = cmbCurrentPath.Text

            For Each uploadfile In directoryCollection

                If IO.Directory.Exists(uploadfile) Then

                    UploadEntireFolder(uploadfile)

                ElseIf IO.File.Exists(uploadfile) Then

                    ' The staged file name is appended directly to the remote folder, so the
                    ' folder text needs a trailing "/".
                    MyFTP.Upload(uploadfile, targetFolder & Path.GetFileName(uploadfile))

                End If
            Next

            ' Each staged entry is removed. Folders are deleted with their whole tree.
            For Each file In directoryCollection

                If IO.Directory.Exists(file) Then
                    IO.Directory.Delete(file, True)
                ElseIf IO.File.Exists(file) Then
                    Dim myfile As New FileInfo(file)
                    myfile.Delete()
                End If

            Next
            ' This delete is not recursive, so it works only because every entry created in
            ' staging was recorded and removed above.
            Directory.Delete(staging)

            Try
                lvRemote.Cursor = Cursors.WaitCursor
                lvRemote.Items.Clear()
                ListAllFiles(MyFTP, targetFolder)

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                lvRemote.Cursor = Cursors.Default
                ' The encryption option is turned off once an upload is done, whether or not the
                ' refresh succeeded.
                Me.chkEncrypt.Checked = False

            End Try


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
#End Region

#Region " Downloading File "


    ''' <summary>
    ''' Rebuilds a folder tree under myparent with "\" separators, writing an encrypted ".encrypt"
    ''' copy of each file and calling itself for each subfolder. With an empty parent the folder
    ''' name alone is used, which is relative to the current directory.
    ''' </summary>
    Private Function CopyFoldersToTemp(ByVal myfolder As DirectoryInfo, ByVal myparent As String) As Boolean

        Dim targetFolder As String

        If myparent <> "" Then
            targetFolder = myparent & "\" & myfolder.Name
        Else
            targetFolder = myfolder.Name
        End If

        Directory.CreateDirectory(targetFolder)

        Dim myfile As FileInfo
        For Each myfile In myfolder.GetFiles

            ' Shortcut files (.lnk) and paths beginning with "::" are skipped, so they are not
            ' copied at all.
            If IsPartition(myfile.FullName) OrElse _
                 IsFileShortcut(myfile.FullName) OrElse _
                     IsRecycleBin(myfile.FullName) Then

                Continue For

            Else
                Dim encrypt As String = PublicVariables.EncryptionKEY

                Dim myKey As Byte() = CreateKey(encrypt)
                Dim myIV As Byte() = CreateIV(encrypt)
                Dim tempFilename As String = myfile.Name.Replace("."c, "_"c)
                Dim encryptedFilename As String = tempFilename & ".encrypt"


                EncryptOrDecryptFile(myfile.FullName, targetFolder & "\" & encryptedFilename, myKey, myIV, _
                                     CryptoAction.ActionEncrypt)

            End If
        Next

        Dim mydir As DirectoryInfo
        For Each mydir In myfolder.GetDirectories

            ' The new local folder becomes the parent, so "src\lib" under staging becomes
            ' "staging\src\lib".
            CopyFoldersToTemp(mydir, targetFolder) 'Recursion

        Next

    End Function

    Private Sub CopyDirsToTemp(ByVal folder As String, ByVal staging As String)

        Dim myfolder As DirectoryInfo = New DirectoryInfo(folder)
        ' Using the staging folder in Temp as the parent puts the encrypted tree at
        ' staging\<folder name>, the same path DoEncryptedUpload records for upload.
        CopyFoldersToTemp(myfolder, staging)

    End Sub


    ''' <summary>
    ''' Downloads the selected remote files. For each file the user picks a save location, and the
    ''' file is then opened with its associated program.
    ''' </summary>
    Private Sub DoNormalDownload()

        Dim MyFTP As New Utilities.FTP.FTPclient(logintrackComboURL.EditValue, _
                                                 logintracktxtUsername.EditValue, _
                                                 logintracktxtPassword.EditValue, False)

        If lvRemote.SelectedItems.Count > 0 Then

            targetFolder = cmbCurrentPath.Text


            Try

                lvRemote.Cursor = Cursors.WaitCursor

                For Each lvitem In lvRemote.SelectedItems

                    ' The local item is the node selected in ExpTree1, the same for every remote
                    ' row. If it is not a folder, the message shows once for each selected row.
                    Dim item As ExpTreeLib.CShItem = ExpTree1.SelectedItem

                    If item.IsFolder = True Then

                        ' Only rows whose third column reads "File", the value ListAllFiles writes
                        ' for files, are downloaded. Folder rows are passed over.
                        If lvitem.SubItems(2).Text = "File" Then

                            With DownloadDestination

                                'Set the Filter property.
                                .Filter = "Text files (*.txt)|*.txt|JPEG images (*.jpg)|*.jpg|GIF images (*.gif)|*.gif|BMP images (*.bmp)|*.bmp|" & _
                                          "PNG images (*.png)|*.png|TIF images (*.tif)|*.tif|HTML files (*.html)|*.html|" & _
                                          "All files|*.*"

                                'Set the the Dialog box Title
                                .Title = "Please select a new destination for the " & lvitem.SubItems(0).Text


                                'Show the dialog box.
                                If DownloadDestination.ShowDialog() = Windows.Forms.DialogResult.OK Then

                                    'yung user na ang mag ddecide kung san nya ba isesave yung cinmopy nyang file

                                    targetFolder = cmbCurrentPath.Text

                                    ' BeginInvoke queues the delegate on the UI thread, so it runs
                                    ' after this handler returns, not before the download.
                                    BeginInvoke(CallListViewDownloadFixer)

                                    ' The remote path is the current folder text with the row's
                                    ' name appended, with no separator added.
                                    MyFTP.Download(targetFolder & lvitem.SubItems(0).Text, DownloadDestination.FileName, True)

                                    Try
                                        ' A failure to open the file is reported on its own and
                                        ' does not stop the remaining downloads.
                                        Process.Start(DownloadDestination.FileName)
                                    Catch eError As Exception
                                        MsgBox(eError.Message, , "Error in starting application")
                                    End Try

                                    tmrStatus.Enabled = False
                                    tmrStatus.Dispose()


                                End If

                            End With

                        End If
                    Else
                        MessageBox.Show("please select destination folder")

                    End If
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message)

            Finally
                lvRemote.Cursor = Cursors.Default
            End Try


        End If
    End Sub
#End Region

    Private Sub tmrStatus_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStatus.Disposed
        lvProgressInfo.Items.Clear()
    End Sub


    ''' <summary>
    ''' Animates lvProgressInfo by 2 on every tick.
    ''' </summary>
    Private Sub tmrStatus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStatus.Tick

        Dim i As Integer

        For i = 0 To lvProgressInfo.Items.Count - 1
            Dim x As ProgressBar = TryCast(lvProgressInfo.GetEmbeddedControl(2, i), ProgressBar)
            If x Is Nothing Then
                ' In a row without an embedded bar, the third column must hold an integer, or
                ' Parse throws. It counts 96, 98 and then wraps to 0, and only the first such row
                ' moves on each tick because of the Exit For.
                Dim percentage As Integer = Integer.Parse(lvProgressInfo.Items(i).SubItems(2).Text)
                percentage += 2
                If percentage >= 100 Then
                    percentage = 0
                End If
                lvProgressInfo.Items(i).SubItems(2).Text = CType(percentage, String)
                Exit For
            Else
                ' A bar wraps when it is within 2 of its maximum. With a maximum of 100, a value
                ' of 98 goes back to Minimum, and a value of 97 goes to 99.
                If x.Value >= x.Maximum - 2 Then
                    x.Value = x.Minimum
                Else
                    x.Value += 2
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Upload methods dispose this timer after each transfer, so each transfer ends with
    ''' lvProgressInfo emptied.
    ''' </summary>
    Private Sub tmrUpload_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUpload.Disposed
        lvProgressInfo.Items.Clear()

    End Sub


End Class
