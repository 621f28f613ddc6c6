' Runs three server actions on the selected tab of the FTP window: deleting the selected files,
' creating a folder and renaming a folder. For create and rename, a Do method on the window's
' thread shows a dialog and copies the server, user, password and path from the tab's
' "Credentials" list and path combo box into per-action fields. It then starts a background thread
' that reads those fields, calls the server through Utilities.FTP.FTPclient and lists the folder
' again. The listing goes back to the window's thread through Invoke, where a refresh method
' rebuilds the "ServerFiles" list. TurnOff methods lock the other tabs, the connect controls and
' double-click while an action runs, and the TurnOn methods, called after success, failure or
' Cancel, undo that.
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors
Imports System.Threading

Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Delete Selected Files"
    'Delete File
    Private Sub DeleteFileAndListTheFiles()
        ' Only System.Net.WebException is handled below; any other exception passes to the caller.
        Try
            ' The client is built from the delFile fields, which must hold the server, user,
            ' password and path before this runs.
            Dim ftpclient As New Utilities.FTP.FTPclient(Me.delFileServername, Me.delFileUserName, Me.delFilePassword, False)

            ' Every ListView on the selected tab whose name starts with "ServerFiles" is handled;
            ' the type test is exact, so a control derived from ListView is passed over.
            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                If ctl.GetType Is GetType(ListView) Then
                    If ctl.Name.StartsWith("ServerFiles") Then

                        ' The selected rows are read on the window's thread, which owns the list.
                        For Each lvitem In CType(Me.Invoke(New Func(Of Object)(Function() New ArrayList(DirectCast(ctl, ListView).SelectedItems))), ArrayList)
                            ' The first column of each selected row holds the name, which is
                            ' joined straight onto delFilePath, so the path needs its trailing
                            ' separator, e.g. "/pub/" + "a.txt" gives "/pub/a.txt". A row the
                            ' server does not report as an existing file is passed over without a
                            ' message.
                            If ftpclient.FtpFileExists(Me.delFilePath + lvitem.SubItems(0).Text) = True Then
                                ftpclient.FtpDelete(Me.delFilePath + lvitem.SubItems(0).Text)
                            End If
                        Next

                    End If
                End If
            Next

            Dim list As Utilities.FTP.FTPdirectory
            ' The same folder is listed again with the same client after all deletes, so the view
            ' shows what the server now holds.
            list = ftpclient.ListDirectoryDetail(Me.delFilePath, False)

            RefreshListAfterDeleteFolder(list)
            MakeItDefault(Cursors.Default)

            ' On the window's thread, which owns the lists, tabs and buttons.
            Me.Invoke(New MethodInvoker(Sub()
                                            ' AddHandler does not look for an existing
                                            ' subscription, so a double-click runs the handler
                                            ' once only if it was removed before this action
                                            ' began.
                                            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                                                If ctl.GetType Is GetType(ListView) Then
                                                    If ctl.Name.StartsWith("ServerFiles") Then
                                                        AddHandler CType(ctl, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                                                    End If
                                                End If
                                            Next

                                            ' Every disabled tab page is enabled again, not only
                                            ' those locked by this action.
                                            For Each ctl As Control In theTabHolder.TabPages
                                                If ctl.GetType Is GetType(XtraTabPage) Then
                                                    If CType(ctl, XtraTabPage).PageEnabled = False Then
                                                        CType(ctl, XtraTabPage).PageEnabled = True
                                                    End If
                                                End If
                                            Next

                                            TurnOnAfterDeleteFile()
                                        End Sub))

        Catch ex As System.Net.WebException
            ' The server refused the delete or the listing: the user is told and, as after Cancel,
            ' TurnOnAfterRenameFile puts back the connect controls, double-click and the tabs.
            MessageBox.Show(ex.Message)
            MakeItDefault(Cursors.Default)
            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterRenameFile))
        End Try
    End Sub

    'Refresh List of Files After Deleting One File
    Private Sub RefreshListAfterDeleteFile(ByVal list As Utilities.FTP.FTPdirectory)
        ' Called from a worker, InvokeRequired is True, so the method runs itself again on the
        ' window's thread with the listing as its only argument; Invoke waits until that run,
        ' which takes the Else branch, is done.
        If Me.InvokeRequired Then
            Dim args(0) As Object
            args(0) = list
            Me.Invoke(New RefreshListAfterDeleteFileDelegate(AddressOf RefreshListAfterDeleteFile), args)

        Else

            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                If ctl.GetType Is GetType(ListView) Then
                    If ctl.Name.StartsWith("ServerFiles") Then
                        ' If several lists match, all are cleared, but only the last one found is
                        ' kept in delFileListview and filled below.
                        Me.delFileListview = CType(ctl, ListView)
                        Me.delFileListview.Items.Clear()
                    End If
                End If
            Next

            Dim dir As Utilities.FTP.FTPfileInfo

            ' When the listing has neither files nor folders, the list stays empty after the Clear
            ' above.
            If list.GetFiles().Count > 0 OrElse list.GetDirectories.Count > 0 Then

                ' Folders are added before files and always use image 0.
                For Each dir In list.GetDirectories
                    ' Any name starting with a dot is left out, which covers "." and ".." and also
                    ' names such as ".config".
                    If Not dir.Filename.StartsWith(".") Then
                        If Not dir.Filename.StartsWith("..") OrElse (dir.Filename.Length > 2) Then
                            ' Any name containing "->" is skipped, as in the "name -> target" form
                            ' Unix-style listings use for links.
                            If dir.Filename.Contains("->") Then Continue For

                            ' Columns are built in a fixed order (name, size, type, date,
                            ' permission), so SubItems(2) is "Folder" or "File", which
                            ' GetCredentialsForRenameFolder reads to tell them apart.
                            lvitem = Me.delFileListview.Items.Add(dir.Filename, 0)
                            ' Folder sizes are whole bytes without separators, e.g. 4096 gives
                            ' "4096 Bytes".
                            lvitem.SubItems.Add(Format(dir.Size, "##0 Bytes"))
                            lvitem.SubItems.Add("Folder")
                            lvitem.SubItems.Add(dir.FileDateTime)
                            lvitem.SubItems.Add(dir.Permission)
                        End If
                    End If
                Next

                For Each file As Utilities.FTP.FTPfileInfo In list.GetFiles

                    ' In Visual Basic a string compared with = Nothing is also True when it is
                    ' empty, so a file with an empty extension gets the Encrypted24 image too.
                    If file.Extension = Nothing Then

                        ' Each file appends its own image to ImageList1 and uses iImg as its
                        ' index, so iImg must equal the image count before the add for the icon to
                        ' match.
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = Me.delFileListview.Items.Add(file.Filename, iImg)
                        ' The size is shown in kilobytes with thousands separators, e.g. 1,536,000
                        ' bytes / 1024 = 1500 gives "1,500 KB". A value that rounds to zero shows
                        ' "0 KB".
                        lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(file.FileDateTime)
                        lvitem.SubItems.Add(file.Permission)
                        ' iImg is not local, so it keeps counting across refreshes instead of
                        ' restarting at zero, in step with images that are only appended here.
                        iImg += 1
                    Else

                        ' Other files take the large icon for their extension from IconHandler,
                        ' copied into a new Bitmap before it goes into ImageList1.
                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(file.Extension, IconHandler.IconSize.Large).ToBitmap()))
                        lvitem = Me.delFileListview.Items.Add(file.Filename, iImg)
                        lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(file.FileDateTime)
                        lvitem.SubItems.Add(file.Permission)
                        iImg += 1
                    End If

                Next

            End If


        End If
    End Sub


#End Region

#Region "Create New Folder"
    ''' <summary>
    ''' Locks the window while a create runs: the connect toolbar, Go button and connect menu item
    ''' are disabled, double-click on the "ServerFiles" lists is detached and every tab page but the
    ''' selected one is disabled.
    ''' </summary>
    Private Sub TurnOffOnCreateFolder()
        Me.toolBarConnect.Enabled = False
        Me.logintrackbtnGo.Enabled = False
        Me.submenuConnect.Enabled = False

        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(ListView) Then
                If ctl.Name.StartsWith("ServerFiles") Then
                    RemoveHandler CType(ctl, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        Dim currentPage As String

        currentPage = theTabHolder.SelectedTabPage.Name

        ' Pages are matched by Name, so a page that shares the selected page's name stays enabled.
        For Each control As Control In theTabHolder.TabPages
            If control.GetType Is GetType(DevExpress.XtraTab.XtraTabPage) Then
                If CType(control, XtraTabPage).Name <> currentPage Then CType(control, XtraTabPage).PageEnabled = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Undoes TurnOffOnCreateFolder and must follow it once, because AddHandler does not check for
    ''' an existing subscription. It runs on the window's thread, directly on Cancel and through
    ''' Invoke from the worker.
    ''' </summary>
    Private Sub TurnOnAfterCreateFolder()
        Me.toolBarConnect.Enabled = True
        Me.logintrackbtnGo.Enabled = True
        Me.submenuConnect.Enabled = True

        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(ListView) Then
                If ctl.Name.StartsWith("ServerFiles") Then
                    AddHandler CType(ctl, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        For Each ctl As Control In theTabHolder.TabPages
            If ctl.GetType Is GetType(XtraTabPage) Then
                If CType(ctl, XtraTabPage).PageEnabled = False Then
                    CType(ctl, XtraTabPage).PageEnabled = True
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies the server, user and password from columns 0 to 2 of the first row of the
    ''' "Credentials" list; Items(0) needs that list to have at least one row. It reads controls, so
    ''' it runs on the window's thread before the worker starts.
    ''' </summary>
    Private Sub GetCredentialsForNewFolder()

        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(ListView) Then
                If ctl.Name.StartsWith("Credentials") Then
                    Me.newFolderServername = CType(ctl, ListView).Items(0).SubItems(0).Text
                    Me.newFolderUserName = CType(ctl, ListView).Items(0).SubItems(1).Text
                    Me.newFolderPassword = CType(ctl, ListView).Items(0).SubItems(2).Text
                End If

            End If
        Next

        ' If several panels hold a combo box, the last one found sets newFolderPath; with none,
        ' the earlier value stays.
        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(PanelControl) Then
                For Each ctl1 As Control In ctl.Controls
                    If ctl1.GetType Is GetType(ComboBoxEdit) Then
                        Me.newFolderPath = CType(ctl1, ComboBoxEdit).Text
                    End If
                Next
            End If
        Next

    End Sub

    Private Sub DoCreateNewFolder()

        ' Cancel restores the cursor and the controls, while OK reads the inputs and starts the worker.
        If NewFolderDialog.ShowDialog() = DialogResult.OK Then
            Me.newFolderNewName = NewFolderDialog.txtNewFolder.Text
            GetCredentialsForNewFolder()

            ' The fields are written before Start, so the worker reads the values set here;
            ' IsBackground lets the process exit while a create still waits on the server.
            Me.newFolderThread = New Thread(AddressOf CreateNewFolderAndListTheFiles)
            Me.newFolderThread.IsBackground = True
            Me.newFolderThread.Name = "NewFolderThread"
            Me.newFolderThread.Start()

        Else
            MakeItDefault(Cursors.Default)
            TurnOnAfterCreateFolder()
        End If
    End Sub

    ''' <summary>
    ''' Runs on NewFolderThread and only reads the newFolder fields set before it started.
    ''' </summary>
    Private Sub CreateNewFolderAndListTheFiles()

        Try
            Dim ftpclient As New Utilities.FTP.FTPclient(Me.newFolderServername, Me.newFolderUserName, Me.newFolderPassword, False)
            ' The new path is newFolderPath joined directly to the name, e.g. "/pub/" & "docs"
            ' gives "/pub/docs", so the combo text needs its trailing separator.
            ftpclient.FtpCreateDirectory(Me.newFolderPath & Me.newFolderNewName)

            Dim list As Utilities.FTP.FTPdirectory
            list = ftpclient.ListDirectoryDetail(Me.newFolderPath, False)

            ' The listing is shown through RefreshListAfterRenameFolder, which moves to the
            ' window's thread and keeps the list in renFolderListview.
            RefreshListAfterRenameFolder(list)
            MakeItDefault(Cursors.Default)

            ' Invoke blocks this thread until the controls are unlocked on the window's thread.
            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterCreateFolder))


        Catch exp As System.Net.WebException
            ' A server error is shown to the user, and the window is unlocked again.
            MessageBox.Show(exp.Message)
            MakeItDefault(Cursors.Default)
            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterCreateFolder))
        End Try

    End Sub

    ''' <summary>
    ''' Same display as the other refresh methods, but the list found is kept in newFolderListview;
    ''' a call from another thread re-enters itself through Invoke.
    ''' </summary>
    Private Sub RefreshListAfterCreatingNewFolder(ByVal list As Utilities.FTP.FTPdirectory)

        If Me.InvokeRequired Then
            Dim args(0) As Object
            args(0) = list
            Me.Invoke(New RefreshListAfterCreatingNewFolderDelegate(AddressOf RefreshListAfterCreatingNewFolder), args)
        Else

            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                If ctl.GetType Is GetType(ListView) Then
                    If ctl.Name.StartsWith("ServerFiles") Then
                        Me.newFolderListview = CType(ctl, ListView)
                        Me.newFolderListview.Items.Clear()
                    End If
                End If
            Next

            Dim dir As Utilities.FTP.FTPfileInfo

            ' An empty listing leaves the list cleared.
            If list.GetFiles().Count > 0 OrElse list.GetDirectories.Count > 0 Then

                For Each dir In list.GetDirectories
                    If Not dir.Filename.StartsWith(".") Then
                        If Not dir.Filename.StartsWith("..") OrElse (dir.Filename.Length > 2) Then
                            If dir.Filename.Contains("->") Then Continue For

                            lvitem = Me.newFolderListview.Items.Add(dir.Filename, 0)
                            lvitem.SubItems.Add(Format(dir.Size, "##0 Bytes"))
                            lvitem.SubItems.Add("Folder")
                            lvitem.SubItems.Add(dir.FileDateTime)
                            lvitem.SubItems.Add(dir.Permission)
                        End If
                    End If
                Next

                For Each file As Utilities.FTP.FTPfileInfo In list.GetFiles

                    ' As in the other refreshes, each file appends one image and iImg must keep
                    ' pace with ImageList1's count.
                    If file.Extension = Nothing Then

                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = Me.newFolderListview.Items.Add(file.Filename, iImg)
                        lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(file.FileDateTime)
                        lvitem.SubItems.Add(file.Permission)
                        iImg += 1
                    Else

                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(file.Extension, IconHandler.IconSize.Large).ToBitmap()))
                        lvitem = Me.newFolderListview.Items.Add(file.Filename, iImg)
                        lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(file.FileDateTime)
                        lvitem.SubItems.Add(file.Permission)
                        iImg += 1
                    End If

                Next
            End If
        End If
    End Sub


#End Region

#Region "Rename Folder"
    ''' <summary>
    ''' Same lock as TurnOffOnCreateFolder, applied for a rename.
    ''' </summary>
    Private Sub TurnOffOnRenameFolder()
        Me.toolBarConnect.Enabled = False
        Me.logintrackbtnGo.Enabled = False
        Me.submenuConnect.Enabled = False

        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(ListView) Then
                If ctl.Name.StartsWith("ServerFiles") Then
                    RemoveHandler CType(ctl, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        Dim currentPage As String

        currentPage = theTabHolder.SelectedTabPage.Name

        For Each control As Control In theTabHolder.TabPages
            If control.GetType Is GetType(DevExpress.XtraTab.XtraTabPage) Then
                If CType(control, XtraTabPage).Name <> currentPage Then CType(control, XtraTabPage).PageEnabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same unlock as TurnOnAfterCreateFolder, reached on Cancel, on a failed selection check and
    ''' after the worker ends.
    ''' </summary>
    Private Sub TurnOnAfterRenameFolder()
        Me.toolBarConnect.Enabled = True
        Me.logintrackbtnGo.Enabled = True
        Me.submenuConnect.Enabled = True

        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(ListView) Then
                If ctl.Name.StartsWith("ServerFiles") Then
                    AddHandler CType(ctl, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        For Each ctl As Control In theTabHolder.TabPages
            If ctl.GetType Is GetType(XtraTabPage) Then
                If CType(ctl, XtraTabPage).PageEnabled = False Then
                    CType(ctl, XtraTabPage).PageEnabled = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Besides the credentials and path, this picks the folder to rename from the selected rows of
    ''' the "ServerFiles" list. False when no folder is selected, or a file is.
    ''' </summary>
    Private Function GetCredentialsForRenameFolder() As Boolean
        ' Cleared first, so a folder picked by an earlier rename cannot count when nothing is
        ' selected now.
        Me.renFolderTarget = Nothing

        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(ListView) Then
                ' The credentials come from row 0 of the "Credentials" list, which must exist.
                If ctl.Name.StartsWith("Credentials") Then
                    Me.renFolderServername = CType(ctl, ListView).Items(0).SubItems(0).Text
                    Me.renFolderUserName = CType(ctl, ListView).Items(0).SubItems(1).Text
                    Me.renFolderPassword = CType(ctl, ListView).Items(0).SubItems(2).Text
                End If
                If ctl.GetType Is GetType(ListView) Then
                    If ctl.Name.StartsWith("ServerFiles") Then

                        ' When several folders are selected, each one overwrites renFolderTarget,
                        ' so the last selected folder is the one renamed.
                        For Each lvitem In DirectCast(ctl, ListView).SelectedItems
                            If lvitem.SubItems(2).Text = "Folder" Then
                                Me.renFolderTarget = lvitem.SubItems(0).Text
                            Else
                                ' Exit Function leaves the whole method with False, so nothing is
                                ' renamed.
                                MessageBox.Show("Use another action to rename a file")
                                Exit Function
                            End If
                        Next


                    End If
                End If
            End If
        Next


        ' Reached only when no selected row was a file; the path comes from the panel's combo box,
        ' the last one found if there are several.
        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(PanelControl) Then
                For Each ctl1 As Control In ctl.Controls
                    If ctl1.GetType Is GetType(ComboBoxEdit) Then
                        Me.renFolderPath = CType(ctl1, ComboBoxEdit).Text
                    End If
                Next
            End If
        Next

        ' True only when a selected row was a folder; an empty selection leaves the target Nothing
        ' and gives False.
        Return Me.renFolderTarget IsNot Nothing
    End Function

    Private Sub DoRenameFolder()

        ' AndAlso checks the selection only after OK, so the new name is asked for first; Cancel
        ' and a failed check both take the Else branch.
        If RenameDialog.ShowDialog() = DialogResult.OK AndAlso GetCredentialsForRenameFolder() Then
            Me.renFolderNewName = RenameDialog.txtNewName.Text
            ' The renFolder fields are set on this thread before Start, and the worker only reads
            ' them.
            Me.renFolderThread = New Thread(AddressOf RenameFolderAndListTheFiles)
            Me.renFolderThread.IsBackground = True
            Me.renFolderThread.Name = "RenameFolderThread"
            Me.renFolderThread.Start()

        Else
            MakeItDefault(Cursors.Default)
            TurnOnAfterRenameFolder()
        End If
    End Sub

    ''' <summary>
    ''' Runs on RenameFolderThread.
    ''' </summary>
    Private Sub RenameFolderAndListTheFiles()

        Try
            Dim ftpclient As New Utilities.FTP.FTPclient(Me.renFolderServername, Me.renFolderUserName, Me.renFolderPassword, False)

            ' The old path is renFolderPath joined to the folder name, e.g. "/pub/" + "old" gives
            ' "/pub/old"; the new name goes to the client as typed.
            ftpclient.FtpRenameDirectory(Me.renFolderPath + Me.renFolderTarget, Me.renFolderNewName)


            Dim list As Utilities.FTP.FTPdirectory
            ' The parent folder is listed again so the renamed entry shows.
            list = ftpclient.ListDirectoryDetail(Me.renFolderPath, False)

            RefreshListAfterRenameFolder(list)

            MakeItDefault(Cursors.Default)

            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterRenameFolder))


        Catch exp As System.Net.WebException
            ' The server refused the rename, e.g. the name is taken: the user is told and the
            ' window unlocked.
            MessageBox.Show(exp.Message)
            MakeItDefault(Cursors.Default)
            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterRenameFolder))
        End Try
    End Sub


    ''' <summary>
    ''' Used by both the rename and create workers; a call from a worker re-enters itself on the
    ''' window's thread through Invoke and keeps the found list in renFolderListview.
    ''' </summary>
    Private Sub RefreshListAfterRenameFolder(ByVal list As Utilities.FTP.FTPdirectory)
        If Me.InvokeRequired Then
            Dim args(0) As Object
            args(0) = list
            Me.Invoke(New RefreshListAfterRenameFolderDelegate(AddressOf RefreshListAfterRenameFolder), args)
        Else

            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                If ctl.GetType Is GetType(ListView) Then
                    If ctl.Name.StartsWith("ServerFiles") Then
                        Me.renFolderListview = CType(ctl, ListView)
                        Me.renFolderListview.Items.Clear()
                    End If
                End If
            Next

            Dim dir As Utilities.FTP.FTPfileInfo

            If list.GetFiles().Count > 0 OrElse list.GetDirectories.Count > 0 Then

                For Each dir In list.GetDirectories
                    If Not dir.Filename.StartsWith(".") Then
                        If Not dir.Filename.StartsWith("..") OrElse (dir.Filename.Length > 2) Then
                            If dir.Filename.Contains("->") Then Continue For

                            ' Same column order as the other refreshes, which the "Folder" check
                            ' in GetCredentialsForRenameFolder depends on.
                            lvitem = Me.renFolderListview.Items.Add(dir.Filename, 0)
                            lvitem.SubItems.Add(Format(dir.Size, "##0 Bytes"))
                            lvitem.SubItems.Add("Folder")
                            lvitem.SubItems.Add(dir.FileDateTime)
                            lvitem.SubItems.Add(dir.Permission)
                        End If
                    End If
                Next

                For Each file As Utilities.FTP.FTPfileInfo In list.GetFiles

                    If file.Extension = Nothing Then

                        ' Files without an extension get the Encrypted24 image, appended so that
                        ' iImg stays equal to its index.
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = Me.renFolderListview.Items.Add(file.Filename, iImg)
                        lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(file.FileDateTime)
                        lvitem.SubItems.Add(file.Permission)
                        iImg += 1
                    Else

                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(file.Extension, IconHandler.IconSize.Large).ToBitmap()))
                        lvitem = Me.renFolderListview.Items.Add(file.Filename, iImg)
                        lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(file.FileDateTime)
                        lvitem.SubItems.Add(file.Permission)
                        iImg += 1
                    End If


                Next
            End If
        End If
    End Sub
#End Region

End Class
