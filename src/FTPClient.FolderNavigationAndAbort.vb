' Browses remote folders, lists the files in them, uploads local folder trees and aborts uploads
' for a multi-tab FTP form. Each operation reads the server, user, password and path from the
' selected tab's "Credentials" list view and combo box into form fields (dblClick*, updFile*,
' goBack*). A new FTP client is built from those fields, usually on a background thread, and the
' result goes to RefreshList or RefreshListAfterUploadFile. Opening a folder locks the tab's
' buttons, the other tabs, the connect controls and the double-click handler.
' DoubleClickAndListTheFiles unlocks them all in its Finally block, so every lock step has a
' matching unlock there. The fields, lvitem and iImg are shared, and each new call overwrites
' them.
Imports System.IO
Imports System.Threading
Imports FtpUpgradeKit.Utilities.FTP
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab

Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region "declaration of variables"

#End Region

#Region "Go Backward"

    ''' <summary>
    ''' Needs goBackServername, goBackUserName, goBackPassword and goBackPath to be set before it
    ''' runs. The listing is handed to RefreshList, not to GoBackwardListFiles.
    ''' </summary>
    Private Sub GoBackwardAndListFiles()
        Try
            ' visualy not stop the Window
            Dim m_oFTPClient As New Utilities.FTP.FTPclient(goBackServername, goBackUserName, goBackPassword, False)
            Dim m_oListing As FTPdirectory = m_oFTPClient.ListDirectoryDetail(goBackPath, False)

            ' add files list to listview
            RefreshList(m_oListing)
        Catch ex As System.Net.WebException
            ' The server refused the listing, or could not be reached.
            MessageBox.Show(ex.Message)
        End Try

        'set cursor type back to default
        MakeItDefault(Cursors.Default)

    End Sub

    ''' <summary>
    ''' When called off the window's thread, it re-invokes itself there with the same list and
    ''' returns. On the window's thread it clears the tab's server list view and refills it: folders
    ''' first, using image 0, then files, each with a newly added icon.
    ''' </summary>
    Private Sub GoBackwardListFiles(ByVal list As FTPdirectory)
        If Me.InvokeRequired Then
            Dim args() As Object = {list}
            Me.Invoke(New RefreshListDelegate(AddressOf GoBackwardListFiles), args)
        Else

            Dim ct As Control
            For Each ct In theTabHolder.SelectedTabPage.Controls
                ' If several list views match, every one is cleared, and goBackListview ends up as
                ' the last one found.
                If ct.[GetType]() Is GetType(ListView) AndAlso ct.Name.StartsWith("ServerFiles") Then
                    goBackListview = DirectCast(ct, ListView)
                    goBackListview.Items.Clear()
                End If
            Next

            ' dirs
            If list.GetFiles("").Count > 0 OrElse list.GetDirectories().Count > 0 Then

                ' When the listing has neither files nor folders, the view is simply left cleared.
                For Each item As FTPfileInfo In list.GetDirectories

                    ' Any name beginning with a dot is skipped. That covers "." and ".." as well
                    ' as hidden names such as ".cache".
                    If Not item.Filename.StartsWith(".") AndAlso (Not item.Filename.StartsWith("..") OrElse item.Filename.Length > 2) Then
                        ' Unix-style listings show link entries as "name -> target", and those
                        ' rows are left out.
                        If item.Filename.Contains("->") Then Continue For
                        lvitem = goBackListview.Items.Add(item.Filename, 0)
                        ' Folder sizes are raw bytes without grouping: 4096 shows as "4096 Bytes".
                        lvitem.SubItems.Add(Format(item.Size, "##0 Bytes"))
                        lvitem.SubItems.Add("Folder")
                        lvitem.SubItems.Add(item.FileDateTime)
                        lvitem.SubItems.Add(item.Permission)
                    End If
                Next
                ' files
                For Each item As FTPfileInfo In list.GetFiles("")
                    ' In VB, a string compared with Nothing by "=" also matches the empty string.
                    ' Files with an empty or missing extension therefore get the bundled bitmap
                    ' rather than an icon from IconFromExtension.
                    If item.Extension = Nothing Then
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        ' The item's image index is iImg, so iImg must equal the position of the
                        ' image just added to ImageList1. The two only stay in step if every add
                        ' is followed by the increment below.
                        lvitem = goBackListview.Items.Add(item.Filename, iImg)

                        ' Size in whole kilobytes with digit grouping: 1,572,864 bytes gives
                        ' "1,536 KB". Files under 512 bytes round to 0, shown as "0 KB".
                        lvitem.SubItems.Add(Format(item.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(item.FileDateTime)
                        lvitem.SubItems.Add(item.Permission)
                        ' Keeps iImg pointing at the slot the next added image will take. It is
                        ' not reset here, so images build up across listings.
                        iImg += 1
                    Else
                        ' extension icons
                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(item.Extension, IconHandler.IconSize.Large).ToBitmap()))
                        lvitem = goBackListview.Items.Add(item.Filename, iImg)

                        lvitem.SubItems.Add(Format(item.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(item.FileDateTime)
                        lvitem.SubItems.Add(item.Permission)
                        iImg += 1
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only if it is wired with AddHandler.
    ''' </summary>
    Private Sub btnBackwardClick(ByVal sender As Object, ByVal e As EventArgs)
        DoGoBackward()
    End Sub
#End Region

    ''' <summary>
    ''' Blocks starting a new connection while a folder listing runs. TurnOnAfterDoubleClick undoes
    ''' it from the worker's Finally block.
    ''' </summary>
    Private Sub TurnOffOnDoubleClick()
        ' always stay
        toolBarConnect.Enabled = False
        logintrackbtnGo.Enabled = False
        submenuConnect.Enabled = False
    End Sub

    Private Sub TurnOnAfterDoubleClick()
        ' always stay
        toolBarConnect.Enabled = True
        logintrackbtnGo.Enabled = True
        submenuConnect.Enabled = True
    End Sub

#Region "Double Click"

    ''' <summary>
    ''' Reads the server, user and password from the first row of the tab's Credentials list view,
    ''' in columns 0, 1 and 2. The path comes from any combo box inside a panel, and the last match
    ''' wins. An empty Credentials list makes Items(0) throw ArgumentOutOfRangeException, which
    ''' DoDoubleClick catches.
    ''' </summary>
    Private Sub AssignValuesToVariables()

        Dim Control As Control, Ctrl As Control

        For Each Control In theTabHolder.SelectedTabPage.Controls
            If Control.[GetType]() Is GetType(ListView) AndAlso Control.Name.StartsWith("Credentials") Then
                dblClickServername = DirectCast(Control, ListView).Items(0).SubItems(0).Text
                dblClickUserName = DirectCast(Control, ListView).Items(0).SubItems(1).Text
                dblClickPassword = DirectCast(Control, ListView).Items(0).SubItems(2).Text
            End If
        Next

        For Each Control In theTabHolder.SelectedTabPage.Controls
            If Control.[GetType]() Is GetType(PanelControl) Then
                For Each Ctrl In Control.Controls
                    If Ctrl.[GetType]() Is GetType(ComboBoxEdit) Then
                        dblClickPath = DirectCast(Ctrl, ComboBoxEdit).Text
                    End If
                Next
            End If
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Runs on the window's thread and scans the selected rows in order. A file row ends the method
    ''' without starting anything. The first folder row reads the credentials and starts one listing
    ''' thread.
    ''' </summary>
    Private Sub DoDoubleClick()

        Try

            Dim Control As Control
            For Each Control In theTabHolder.SelectedTabPage.Controls
                If Control.[GetType]() Is GetType(ListView) AndAlso Control.Name.StartsWith("ServerFiles") Then

                    ' No Dim is used, so the loop assigns the form's shared lvitem field. Later
                    ' code that reads lvitem sees the last row visited here.
                    For Each lvitem In DirectCast(Control, ListView).SelectedItems
                        If lvitem.SubItems(2).Text = "File" Then
                            Return
                        Else
                            ' The credentials are read here, before the thread starts, because the
                            ' worker uses the dblClick* fields and cannot touch the controls
                            ' directly.
                            AssignValuesToVariables()

                            ' thread
                            dblClickBackgroundThread = New Thread(New ThreadStart(AddressOf DoubleClickAndListTheFiles))
                            ' As a background thread, it does not keep the process alive once the
                            ' window closes.
                            dblClickBackgroundThread.IsBackground = True
                            dblClickBackgroundThread.Name = "ListingFilesThread"
                            dblClickBackgroundThread.Start()
                            ' The thread opens one folder, the last one selected; one thread is enough.
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch ex As System.ArgumentOutOfRangeException
            ' Shows the failing method's name first, then the message.
            MessageBox.Show(ex.TargetSite.Name)
            MessageBox.Show(ex.Message)
        Catch ex As System.Exception
            ' An exception whose Source matches neither name falls through and is caught with no
            ' message at all.
            If ex.Source = "RefreshList" Or ex.Source = "DoubleClickAndListTheFiles" Then
                MessageBox.Show("zaldavex you are lucky today")
                Return
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Invoke blocks until the window's thread has finished the lambda,
    ''' so dblClickPath already holds the new path when the listing starts.
    ''' </summary>
    Private Sub DoubleClickAndListTheFiles()
        Dim Control As Control
        Dim Ctrl As Control
        Try

            ' The selection is read and the path box changed on the window's thread, which owns them.
            Me.Invoke(New MethodInvoker(Sub()
                                            For Each Control In theTabHolder.SelectedTabPage.Controls
                                                If Control.[GetType]() Is GetType(ListView) And Control.Name.StartsWith("ServerFiles") Then
                                                    For Each lvitem In DirectCast(Control, ListView).SelectedItems
                                                        ' With several rows selected, the last one's name
                                                        ' wins.
                                                        dblClickFolder = lvitem.SubItems(0).Text
                                                    Next

                                                End If

                                            Next

                                            For Each Control In theTabHolder.SelectedTabPage.Controls
                                                If Control.[GetType]() Is GetType(PanelControl) Then
                                                    For Each Ctrl In DirectCast(Control, PanelControl).Controls
                                                        If Ctrl.[GetType]() Is GetType(ComboBoxEdit) Then
                                                            ' Appends the folder and a slash to the path box:
                                                            ' "pub/" plus the folder "docs" gives "pub/docs/".
                                                            ' That text then replaces the path
                                                            ' AssignValuesToVariables had read.
                                                            DirectCast(Ctrl, ComboBoxEdit).Text += dblClickFolder & "/"
                                                            dblClickPath = DirectCast(Ctrl, ComboBoxEdit).Text
                                                        End If
                                                    Next
                                                End If
                                            Next
                                        End Sub))

            ' visualy not stop the Window
            Dim m_oFTPClient As New Utilities.FTP.FTPclient(dblClickServername, dblClickUserName, dblClickPassword, False)
            ' The listing is fetched off the window's thread, so the form keeps painting while the
            ' server responds.
            Dim m_oListing As FTPdirectory = m_oFTPClient.ListDirectoryDetail(dblClickPath, False)

            ' add files list to listview
            RefreshList(m_oListing)

        Catch ex As System.ArgumentOutOfRangeException
            ' The more specific Catch must come first, because VB takes the first matching Catch
            ' and the general Exception clause would otherwise take every case.
            MessageBox.Show(ex.TargetSite.Name)
            MessageBox.Show(ex.Message)
        Catch ex As Exception
            ' The server refused the listing, or could not be reached.
            MessageBox.Show(ex.Message)
        Finally

            'set cursor type back to default
            MakeItDefault(Cursors.Default)

            ' Puts back, on the window's thread and whether the listing worked or not, the handler
            ' that ServerFiles_DoubleClick removed before starting this thread, and the panel buttons,
            ' other tabs and connect controls it disabled.
            Me.Invoke(New MethodInvoker(Sub()
                                            ' This matches the RemoveHandler in
                                            ' ServerFiles_DoubleClick. If that removal had not
                                            ' happened, the handler would be attached twice, and
                                            ' one double-click would then run twice.
                                            For Each Control In theTabHolder.SelectedTabPage.Controls
                                                If Control.[GetType]() Is GetType(ListView) AndAlso Control.Name.StartsWith("ServerFiles") Then
                                                    AddHandler DirectCast(Control, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                                                End If

                                                If Control.[GetType]() Is GetType(PanelControl) Then
                                                    For Each Ctrl In Control.Controls
                                                        If Ctrl.[GetType]() Is GetType(SimpleButton) Then
                                                            DirectCast(Ctrl, SimpleButton).Enabled = True
                                                        End If
                                                    Next
                                                End If

                                            Next


                                            ' Re-enables the tab pages that ServerFiles_DoubleClick disabled.
                                            Dim AllTabPages As Control
                                            ' Every disabled XtraTabPage is turned back on,
                                            ' including pages disabled for other reasons.
                                            For Each AllTabPages In theTabHolder.TabPages
                                                If AllTabPages.[GetType]() Is GetType(XtraTabPage) Then
                                                    If DirectCast(AllTabPages, XtraTabPage).PageEnabled = False Then
                                                        DirectCast(AllTabPages, XtraTabPage).PageEnabled = True
                                                    End If
                                                End If
                                            Next

                                            TurnOnAfterDoubleClick()
                                        End Sub))
        End Try

    End Sub

    ''' <summary>
    ''' Off the window's thread, it passes the list to RefreshList and returns. Only when called on
    ''' the window's thread does it fill dblClickListview itself, the same way GoBackwardListFiles
    ''' does.
    ''' </summary>
    Private Sub DoubleClickList(ByVal list As FTPdirectory)
        If Me.InvokeRequired Then
            Dim args() As Object = {list}
            Me.Invoke(New RefreshListDelegate(AddressOf RefreshList), args)
        Else

            Dim Ct As Control
            For Each Ct In theTabHolder.SelectedTabPage.Controls
                If Ct.[GetType]() Is GetType(ListView) AndAlso Ct.Name.StartsWith("ServerFiles") Then
                    dblClickListview = DirectCast(Ct, ListView)
                    dblClickListview.Items.Clear()
                End If
            Next

            ' dirs
            If list.GetFiles("").Count > 0 OrElse list.GetDirectories().Count > 0 Then

                For Each item As FTPfileInfo In list.GetDirectories

                    ' Uses the same dot and link-name filtering as the folder loop in
                    ' GoBackwardListFiles.
                    If Not item.Filename.StartsWith(".") AndAlso (Not item.Filename.StartsWith("..") OrElse item.Filename.Length > 2) Then
                        If item.Filename.Contains("->") Then Continue For
                        lvitem = dblClickListview.Items.Add(item.Filename, 0)
                        lvitem.SubItems.Add(Format(item.Size, "##0 Bytes"))
                        lvitem.SubItems.Add("Folder")
                        lvitem.SubItems.Add(item.FileDateTime)
                        lvitem.SubItems.Add(item.Permission)
                    End If
                Next
                ' files
                For Each item As FTPfileInfo In list.GetFiles("")
                    ' Files with an empty or missing extension get the bundled bitmap. Every file
                    ' adds one image and advances iImg.
                    If item.Extension = Nothing Then
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = dblClickListview.Items.Add(item.Filename, iImg)

                        lvitem.SubItems.Add(Format(item.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(item.FileDateTime)
                        lvitem.SubItems.Add(item.Permission)
                        iImg += 1
                    Else
                        ' extension icons
                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(item.Extension, IconHandler.IconSize.Large).ToBitmap()))
                        lvitem = dblClickListview.Items.Add(item.Filename, iImg)

                        lvitem.SubItems.Add(Format(item.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(item.FileDateTime)
                        lvitem.SubItems.Add(item.Permission)
                        iImg += 1
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Locks the tab before DoDoubleClick starts the thread, and disables the rest afterwards. This
    ''' order is harmless because the worker's first Invoke waits for the window's thread, so
    ''' nothing is unlocked until this handler has returned.
    ''' </summary>
    Private Sub ServerFiles_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)

        ' DoDoubleClick starts no listing for a file row, so nothing is locked for it.
        If CType(sender, ListView).SelectedItems.Count = 0 OrElse CType(sender, ListView).SelectedItems(0).SubItems(2).Text = "File" Then Exit Sub

        Dim Control As Control


        For Each Control In theTabHolder.SelectedTabPage.Controls
            If Control.[GetType]() Is GetType(ListView) AndAlso Control.Name.StartsWith("ServerFiles") Then
                ' The worker passes Cursors.Default to MakeItDefault when it finishes.
                DirectCast(Control, ListView).Cursor = System.Windows.Forms.Cursors.WaitCursor
            End If

            If Control.[GetType]() Is GetType(PanelControl) Then
                For Each ctrl As Control In Control.Controls
                    If ctrl.[GetType]() Is GetType(SimpleButton) Then
                        DirectCast(ctrl, SimpleButton).Enabled = False
                    End If
                Next
            End If

        Next

        ' Starts the background listing if a folder row is selected.
        DoDoubleClick()

        ' disallow double clicking untile thread is completed
        TurnOffOnDoubleClick()


        For Each Ctrl As Control In theTabHolder.SelectedTabPage.Controls
            If Ctrl.[GetType]() Is GetType(ListView) AndAlso Ctrl.Name.StartsWith("ServerFiles") Then
                ' Detached so a second double-click cannot start another listing thread. The
                ' worker re-attaches it.
                RemoveHandler DirectCast(Ctrl, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
            End If
        Next

        ' to disallow double click on other tab pages when double click event is running
        Dim pageCurrent As String = theTabHolder.SelectedTabPage.Name
        ' Pages are compared by Name, so only pages whose Name differs from the current page's are
        ' disabled.
        For Each AllTabPages As Control In theTabHolder.TabPages
            If AllTabPages.[GetType]() Is GetType(XtraTabPage) Then
                If DirectCast(AllTabPages, XtraTabPage).Name <> pageCurrent Then
                    DirectCast(AllTabPages, XtraTabPage).PageEnabled = False
                End If

            End If
        Next
    End Sub

#Region "upload"

    ''' <summary>
    ''' Creates the remote folder, uploads its files, then recurses into subfolders, so each level
    ''' exists before anything is written into it. With myparent "site" and folder "img", files are
    ''' sent to "site/img/&lt;name&gt;". An empty myparent puts the folder at "img".
    ''' </summary>
    Private Function UploadEntireFolders(ByVal myfolder As DirectoryInfo, ByVal myparent As String) As Boolean
        ' Each recursion level creates its own client and attaches FTPProgresEvent to it.
        Dim ftp As New Utilities.FTP.FTPclient(updFileServername, updFileUserName, updFilePassword, False)
        AddHandler ftp.FTPProgress, New Utilities.FTP.FTPclient.FTPProgressHandler(AddressOf Me.FTPProgresEvent)
        Dim myf As FileInfo
        Dim FullFolderLocation As String
        If myparent <> "" Then
            FullFolderLocation = myparent & "/" & myfolder.Name
        Else
            FullFolderLocation = myfolder.Name
        End If

        ' The remote folder is created before any file is uploaded into it.
        ftp.FtpCreateDirectory(FullFolderLocation)

        For Each myf In myfolder.GetFiles()
            ' A progress row is added for each file, carrying the current tab index, and is
            ' removed after the upload call returns. Files therefore go one at a time, in the
            ' order GetFiles returns them.
            AddProgressBar(myf.Name, "Upload ...", 0, 0, theTabHolder.SelectedTabPageIndex)

            ftp.UploadWithPercentage(New FileInfo(myf.FullName), FullFolderLocation & "/" & myf.Name)

            RemoveFinishedTask(ListView1)

        Next

        For Each folder As DirectoryInfo In myfolder.GetDirectories()
            ' The recursive call's result is ignored. Subfolders are created under the path just
            ' built, one level at a time.
            UploadEntireFolders(folder, FullFolderLocation)

        Next
    End Function

    ''' <summary>
    ''' Uses updFilePath as the parent, so GetCredentialsForUploadFile must have run first to fill
    ''' the updFile* fields. For example, with the path "www", uploading "C:\site" creates
    ''' "www/site".
    ''' </summary>
    Private Sub UploadEntireFolders(ByVal folder As String)

        Dim folder2 As DirectoryInfo = New DirectoryInfo(folder)
        UploadEntireFolders(folder2, updFilePath)

    End Sub



#End Region

    ''' <summary>
    ''' Reads the same controls as AssignValuesToVariables, but fills the updFile* fields. It
    ''' touches controls, so it must run on the window's thread.
    ''' </summary>
    Private Sub GetCredentialsForUploadFile()
        Dim Control As Control
        Dim Ctrl As Control

        For Each Control In theTabHolder.SelectedTabPage.Controls
            If Control.[GetType]() Is GetType(ListView) AndAlso Control.Name.StartsWith("Credentials") Then
                updFileServername = DirectCast(Control, ListView).Items(0).SubItems(0).Text
                updFileUserName = DirectCast(Control, ListView).Items(0).SubItems(1).Text
                updFilePassword = DirectCast(Control, ListView).Items(0).SubItems(2).Text
            End If
        Next

        For Each Control In theTabHolder.SelectedTabPage.Controls
            If Control.[GetType]() Is GetType(PanelControl) Then
                For Each Ctrl In Control.Controls
                    If Ctrl.[GetType]() Is GetType(ComboBoxEdit) Then
                        updFilePath = DirectCast(Ctrl, ComboBoxEdit).Text
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does nothing when no upload rows exist. After "Yes", the work moves to a background thread
    ''' so the window stays responsive while the server deletes.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbort.Click

        If ListView1.Items.Count = 0 Then
            Return
        Else
            If System.Windows.Forms.MessageBox.Show("All current uploads will be aborted. Are you sure?", "...", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Dim abortThread As Thread = New Thread(New ThreadStart(AddressOf AbortTheUpload))
                abortThread.IsBackground = True
                abortThread.Name = "AbortingUpload"
                abortThread.Priority = ThreadPriority.Normal
                abortThread.Start()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stops all upload threads first, then cleans up each progress row. For each row it switches
    ''' to that row's tab, reads that tab's credentials, deletes the remote file if it exists,
    ''' removes the row and re-lists the folder.
    ''' </summary>
    Private Sub AbortTheUpload()

        Try
            ' if user closes ftp client and then abort from task tray
            ' then threads should be aborted: every upload, so none writes after its file is gone
            For Each upload As Thread In uploadThreads.ToArray()
                ' ToArray takes a snapshot, so the loop is unaffected if the collection changes
                ' while threads are aborted.
                If upload.IsAlive = True Then
                    upload.Abort()
                End If
            Next

            ' The rows are copied first, since each one is removed in the loop.
            For Each row As ListViewItem In New ArrayList(ListView1.Items)
                ' The tab must be switched before GetCredentialsForUploadFile, because it
                ' reads the selected tab. The text in column 4 is converted implicitly to the
                ' index. Both run on the window's thread, which owns the tabs.
                Me.Invoke(New MethodInvoker(Sub()
                                                theTabHolder.SelectedTabPageIndex = row.SubItems(4).Text

                                                GetCredentialsForUploadFile()
                                            End Sub))

                ' A new client is built for each row, because rows can belong to different tabs
                ' and servers.
                Dim ftp As New Utilities.FTP.FTPclient(updFileServername, updFileUserName, updFilePassword, False)
                ' The path and file name are joined with no separator, so updFilePath must end
                ' with "/": "pub/docs/" plus "a.zip" gives "pub/docs/a.zip".
                If ftp.FtpFileExists(updFilePath + row.SubItems(0).Text) = True Then
                    ftp.FtpDelete(updFilePath + row.SubItems(0).Text)
                End If
                ' The row is removed on the window's thread, which owns ListView1.
                Me.Invoke(New MethodInvoker(Sub() ListView1.Items.Remove(row)))

                ' refresh
                Dim m_oListing As FTPdirectory = ftp.ListDirectoryDetail(updFilePath, False)
                ' The folder is re-listed after each row, so the view shows each delete as it
                ' happens.
                RefreshListAfterUploadFile(m_oListing)
            Next

        Catch ex As Exception
            ' The server could not delete a half-sent file, or could not be reached.
            MessageBox.Show(ex.Message)
        Finally
            ' only called once
            ThreadCompleted()
        End Try

    End Sub

    Private Delegate Sub ThreadCompletedDelegate()
    ''' <summary>
    ''' Re-enables the server-side context menu. It marshals itself to the window's thread and runs
    ''' whether the abort succeeded or failed.
    ''' </summary>
    Private Sub ThreadCompleted()
        If Me.InvokeRequired Then
            Me.Invoke(New ThreadCompletedDelegate(AddressOf ThreadCompleted))

        Else
            ServerSideContextMenu.Enabled = True
        End If
    End Sub

End Class
