' Uploads the files picked in lv1 to the FTP server, renames a server file and starts a delete,
' each on a named background thread that afterwards lists the server folder and redraws the
' selected tab's "ServerFiles" list. The starter methods run on the window's thread and fill form
' fields (server, user, password, folder, target) from the selected tab's "Credentials" list and
' its path combo box. The worker threads read those fields and send UI changes back through
' Invoke, either directly or through methods that re-invoke themselves with a delegate. Each
' uploaded file gets a row in ListView1 that is added at 0 percent, updated by FTPclient progress
' events and removed once it reads 100. A rename ends in TurnOnAfterRenameFile whether it is
' cancelled, succeeds or fails with a WebException.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Net
Imports System.Net.Sockets
Imports ExpTreeLib
Imports FtpUpgradeKit.Utilities.MySQLDB
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraTab
Imports FTPInfoListView
Imports FtpUpgradeKit.Utilities.FTP
Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variable"
#Region "Update File"
#End Region
#Region "Ren File"
#End Region
#Region "Del File"
#End Region
#End Region
#Region "BrowseFilesEx"
#Region "FileTransfer"
#Region "UploadFile"
    ''' <summary>
    ''' Runs on the window's thread. With chkEncrypt checked, the whole job goes to
    ''' DoEncryptedUpload. Otherwise nothing starts unless lv1 has a selection, and the whole
    ''' selection is refused if any selected file's name already has a row in ListView1, the
    ''' transfer list.
    ''' </summary>
    Private Sub DoUploadFile()
        If chkEncrypt.Checked Then
            DoEncryptedUpload()
            Exit Sub
        End If
        If lv1.SelectedItems.Count > 0 Then
            For Each lvitem In lv1.SelectedItems
                Dim localFile = CType(lvitem.Tag, CShItem)
                For Each r As ListViewItem In ListView1.Items
                    If r.SubItems(0).Text = localFile.GetFileName Then
                        MessageBox.Show("The file " & localFile.GetFileName & " is currenly bussy!")
                        Exit Sub
                    End If
                Next
            Next
            ' Called before the thread starts, so the fields the worker reads are filled first.
            GetCredentialsForUploadFile()
            updFileThread = New Thread(AddressOf UploadFileAndListTheFiles)
            updFileThread.IsBackground = True
            updFileThread.Name = "UpdateFileThread"
            updFileThread.Start()
            ' Each upload thread is also kept in uploadThreads, while updFileThread holds only the
            ' latest one.
            uploadThreads.Add(updFileThread)
        End If
    End Sub
    ''' <summary>
    ''' Runs on updFileThread. Uploads each selected path in order through one FTPclient, then lists
    ''' uploadPath on the server and redraws the current tab's server list. ThreadCompleted runs
    ''' after the listing and also before each early stop on an upload error.
    ''' </summary>
    Private Sub UploadFileAndListTheFiles()
        ' This upload's folder, kept before another upload's GetCredentialsForUploadFile changes the field.
        Dim uploadPath As String = updFilePath
        Dim selecteditems() As String = Nothing
        ' The selection is read and the menu turned off on the window's thread, which owns them.
        Me.Invoke(New MethodInvoker(Sub()
                                        ' With nothing selected, the lambda returns early and
                                        ' selecteditems stays Nothing. The worker then exits at
                                        ' the next check without turning the menu off.
                                        If lv1.SelectedItems.Count = 0 Then Exit Sub
                                        ServerSideContextMenu.Enabled = False
                                        Dim n As Integer = 0
                                        ReDim selecteditems(lv1.SelectedItems.Count - 1)
                                        For Each lvitem In lv1.SelectedItems
                                            selecteditems(n) = CType(lvitem.Tag, CShItem).Path
                                            n += 1
                                        Next
                                    End Sub))
        If selecteditems Is Nothing Then Exit Sub
        Dim currentlist As FTPdirectory
        ' The credential fields are read here, on the worker thread. The progress handler is
        ' attached before any upload, so every row gets its percent updates.
        Dim client As New Utilities.FTP.FTPclient(updFileServername, updFileUserName, updFilePassword, False)
        AddHandler client.FTPProgress, AddressOf FTPProgresEvent
        For sc = 0 To selecteditems.Length - 1
            ' Folders go to UploadEntireFolders, and only plain files get a progress row here. A
            ' path that is neither is skipped without notice.
            If Directory.Exists(selecteditems(sc)) Then
                ' A folder is handed whole to UploadEntireFolders with its local path. No row is
                ' added here for it.
                UploadEntireFolders(selecteditems(sc))
            ElseIf File.Exists(selecteditems(sc)) Then
                Try
                    ' The row's last column records the current tab index, which
                    ' RemoveFinishedTask later uses to switch back to this tab.
                    AddProgressBar(New FileInfo(selecteditems(sc)).Name, "Upload ...", 0, 0, theTabHolder.SelectedTabPageIndex)
                    ' The remote path is uploadPath plus the bare file name with no separator
                    ' added, so uploadPath must already end in one. For example, "/www/" &
                    ' "a.txt" gives "/www/a.txt".
                    client.UploadWithPercentage(New FileInfo(selecteditems(sc)), uploadPath & New FileInfo(selecteditems(sc)).Name)
                    ' Removes every row that has reached 100 percent, not only this file's row.
                    RemoveFinishedTask(ListView1)
                Catch ex2 As System.ArgumentOutOfRangeException
                    ' An out-of-range error ends the run at once. The remaining files are not sent
                    ' and the server list is not refreshed.
                    MessageBox.Show(ex2.TargetSite.Name)
                    MessageBox.Show(ex2.Message)
                    ThreadCompleted()
                    Exit Sub
                Catch wx As WebException
                    ' The four network statuses below, and any reply other than
                    ' BadCommandSequence, all end the same way: a message, the transfer list
                    ' emptied on the window's thread, ThreadCompleted, and then the thread aborts
                    ' itself, so the Exit Sub after Abort is not reached. A BadCommandSequence
                    ' reply falls through the If, and the loop goes on to the next file.
                    If wx.Status = WebExceptionStatus.Timeout Then
                        MessageBox.Show("Please check your internet connection and try again!", "Timeout...")
                        Me.Invoke(New MethodInvoker(AddressOf Me.ListView1.Items.Clear))
                        ThreadCompleted()
                        Thread.CurrentThread.Abort()
                        Exit Sub
                    ElseIf wx.Status = WebExceptionStatus.ConnectionClosed Then
                        MessageBox.Show("Please check your internet connection and try again!", "ConnectionClosed...")
                        Me.Invoke(New MethodInvoker(AddressOf Me.ListView1.Items.Clear))
                        ThreadCompleted()
                        Thread.CurrentThread.Abort()
                        Exit Sub
                    ElseIf wx.Status = WebExceptionStatus.ConnectFailure Then
                        MessageBox.Show("Please check your internet connection and try again!", "ConnectFailure...")
                        Me.Invoke(New MethodInvoker(AddressOf Me.ListView1.Items.Clear))
                        ThreadCompleted()
                        Thread.CurrentThread.Abort()
                        Exit Sub
                    ElseIf wx.Status = WebExceptionStatus.ReceiveFailure Then
                        MessageBox.Show("Please check your internet connection and try again!", "Receive Failure ...")
                        Me.Invoke(New MethodInvoker(AddressOf Me.ListView1.Items.Clear))
                        ThreadCompleted()
                        Thread.CurrentThread.Abort()
                        Exit Sub
                    ElseIf wx.Response Is Nothing OrElse CType(wx.Response, FtpWebResponse).StatusCode <> FtpStatusCode.BadCommandSequence Then
                        MessageBox.Show("Please check your internet connection and try again!", wx.Message & " jjj")
                        Console.Write(wx.Message)
                        Me.Invoke(New MethodInvoker(AddressOf Me.ListView1.Items.Clear))
                        ThreadCompleted()
                        Thread.CurrentThread.Abort()
                        Exit Sub
                    End If
                Catch ex2 As System.Exception
                    ' Other exceptions stop the whole upload only when no network is available.
                    ' Otherwise the user is told (an Abort aside), this file is skipped and its
                    ' progress row goes.
                    If My.Computer.Network.IsAvailable = False Then
                        Me.Invoke(New MethodInvoker(AddressOf Me.ListView1.Items.Clear))
                        ThreadCompleted()
                        Thread.CurrentThread.Abort()
                        Exit Sub
                    ElseIf Not TypeOf ex2 Is ThreadAbortException Then
                        MessageBox.Show(ex2.Message)
                        RemoveTaskRow(New FileInfo(selecteditems(sc)).Name)
                    End If
                End Try
            End If
        Next
        Try
            ' The listing uses uploadPath, the folder captured at the start, so a later upload
            ' that changes updFilePath does not change which folder is shown. A WebException here
            ' only shows its message, and the thread still reaches ThreadCompleted.
            currentlist = client.ListDirectoryDetail(uploadPath, False)
            RefreshListAfterUploadFile(currentlist)
        Catch ex As WebException
            MessageBox.Show(ex.Message)
        End Try
        ThreadCompleted()
    End Sub
    Private Delegate Sub RefreshListAfterUploadFileDelegate(ByVal dirList As FTPdirectory)
    ''' <summary>
    ''' Marshals itself to the window's thread by calling itself through Invoke. The last list view
    ''' on the selected tab whose name starts with "ServerFiles" becomes updFileListview and is
    ''' emptied. The listing is then drawn into it, folders first and files after.
    ''' </summary>
    Private Sub RefreshListAfterUploadFile(ByVal dirList As FTPdirectory)
        If Me.InvokeRequired Then
            Dim d As New RefreshListAfterUploadFileDelegate(AddressOf RefreshListAfterUploadFile)
            Me.Invoke(d, New Object() {dirList})
        Else
            For Each ctr As Control In theTabHolder.SelectedTabPage.Controls
                If ctr.GetType() Is GetType(ListView) Then
                    If ctr.Name.StartsWith("ServerFiles") Then
                        updFileListview = CType(ctr, ListView)
                        updFileListview.Items.Clear()
                    End If
                End If
            Next
            ' An empty listing leaves the cleared list empty.
            If dirList.GetFiles("").Count > 0 OrElse dirList.GetDirectories.Count > 0 Then
                For Each r As FTPfileInfo In dirList.GetDirectories
                    ' Names starting with a dot are left out, which also covers "." and "..".
                    ' Names containing "->" are skipped too. Folders use image 0.
                    If Not r.Filename.StartsWith(".") Then
                        If r.Filename.StartsWith("..") AndAlso r.Filename.Length <= 2 Then Continue For
                        If r.Filename.Contains("->") Then Continue For
                        lvitem = updFileListview.Items.Add(r.Filename, 0)
                        ' A folder's raw Size is shown in bytes; for example, 4096 gives "4096
                        ' Bytes".
                        lvitem.SubItems.Add(Format(r.Size, "##0 Bytes"))
                        lvitem.SubItems.Add("Folder")
                        lvitem.SubItems.Add(r.FileDateTime)
                        lvitem.SubItems.Add(r.Permission)
                    End If
                Next
                For Each ftpFile As FTPfileInfo In dirList.GetFiles("")
                    ' In VB, comparing a String with Nothing is also true for an empty string, so
                    ' files with no extension get the Encrypted24 image.
                    If ftpFile.Extension = Nothing Then
                        ' One new image is added per file on every refresh, and the item uses iImg
                        ' as its image index. So iImg must equal ImageList1.Images.Count before
                        ' each Add, or the files would show the wrong icons.
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = updFileListview.Items.Add(ftpFile.Filename, iImg)
                        ' Size/1024 is rounded by the format. 2048 bytes shows "2 KB", and 1536
                        ' bytes (1.5) shows "2 KB". Under 512 bytes it shows "0 KB".
                        lvitem.SubItems.Add(Format(ftpFile.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(ftpFile.FileDateTime)
                        lvitem.SubItems.Add(ftpFile.Permission)
                        iImg += 1
                    Else
                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(ftpFile.Extension, IconHandler.IconSize.Large).ToBitmap))
                        lvitem = updFileListview.Items.Add(ftpFile.Filename, iImg)
                        lvitem.SubItems.Add(Format(ftpFile.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(ftpFile.FileDateTime)
                        lvitem.SubItems.Add(ftpFile.Permission)
                        iImg += 1
                    End If
                Next
            End If
        End If
    End Sub

    Private Delegate Sub RemoveFinishedTaskDelegate(ByVal targetList As ListView)
    ''' <summary>
    ''' Marshals to the window's thread, then drops each row whose percent column (index 2) reads
    ''' 100. Column 4 holds the tab index the row was made on, and the view switches to that tab
    ''' first. When rows from several tabs finish together, the tab of the last removed row stays
    ''' selected.
    ''' </summary>
    Private Sub RemoveFinishedTask(ByVal targetList As ListView)
        If Me.InvokeRequired Then
            Dim d As New RemoveFinishedTaskDelegate(AddressOf RemoveFinishedTask)
            Me.Invoke(d, New Object() {targetList})
        Else
            For Each item As ListViewItem In targetList.Items
                ' The text is compared with the number 100, so "100" matches. This column must
                ' hold numeric text, which AddProgressBar and FTPProgresEvent supply.
                If item.SubItems(2).Text = 100 Then
                    If theTabHolder.SelectedTabPageIndex <> CInt(item.SubItems(4).Text) Then
                        theTabHolder.SelectedTabPageIndex = item.SubItems(4).Text
                    End If
                    targetList.Items.Remove(item)
                End If
            Next
        End If
    End Sub
    ''' <summary>Takes the row of a file that could not be sent out of the transfer list, on the window's thread.</summary>
    Private Sub RemoveTaskRow(ByVal fileName As String)
        ' Invoke makes the worker wait until the row is gone. Only the first row with that name is
        ' removed.
        Me.Invoke(New MethodInvoker(Sub()
                                        For Each item As ListViewItem In ListView1.Items
                                            If item.SubItems(0).Text = fileName Then
                                                ListView1.Items.Remove(item)
                                                Exit For
                                            End If
                                        Next
                                    End Sub))
    End Sub
    Private Delegate Sub AddProgressBarDelegate(ByVal fileordir As String, ByVal statusText As String, ByVal percents As Long, ByVal dataread As Long, ByVal index As Integer)
    ''' <summary>
    ''' Adds one row to ListView1 with the columns name, status, percent, data read and tab index.
    ''' The worker passes 0 and 0 for the two counters. When called from the worker, it re-invokes
    ''' itself on the window's thread.
    ''' </summary>
    Private Sub AddProgressBar(ByVal fileordir As String, ByVal statusText As String, ByVal percents As Long, ByVal dataread As Long, ByVal index As Integer)
        If Me.InvokeRequired Then
            Dim d As New AddProgressBarDelegate(AddressOf AddProgressBar)
            Me.Invoke(d, New Object() {fileordir, statusText, percents, dataread, index})
        Else
            Dim newitem As ListViewItem
            newitem = ListView1.Items.Add(fileordir)
            newitem.SubItems.Add(statusText)
            newitem.SubItems.Add(percents)
            newitem.SubItems.Add(dataread)
            newitem.SubItems.Add(index)

        End If
    End Sub
    Private Delegate Sub FTPProgresEventDelegate(ByVal e As FtpUpgradeKit.Utilities.FTP.FTPclient.FTPProgressEventArgs)
    ''' <summary>
    ''' Handles FTPclient's progress events, and Invoke makes the raising thread wait until the row
    ''' is updated. Every row whose name matches e.FileName gets the new percent and the total read
    ''' in KB; for example, 524288 bytes shows "512 KB". Rows are matched by file name alone, so two
    ''' transfers with the same name would update each other's rows.
    ''' </summary>
    Private Sub FTPProgresEvent(ByVal e As FtpUpgradeKit.Utilities.FTP.FTPclient.FTPProgressEventArgs) ' Call Backs
        If Me.InvokeRequired Then
            Dim d As New FTPProgresEventDelegate(AddressOf FTPProgresEvent)
            Me.Invoke(d, New Object() {e})
        Else
            For Each item As ListViewItem In ListView1.Items
                If item.SubItems(0).Text = e.FileName Then
                    item.SubItems(2).Text = e.Percent
                    item.SubItems(3).Text = Format(e.TotalDataread / 1024, "#,##0 KB")
                End If
            Next
        End If
    End Sub


#End Region
#Region "DeleteFile"
#Region "ConnectionCode"
#Region "Disable Next Page Text Box"
    ''' <summary>
    ''' Locks the window while a rename runs. The connect controls are turned off, double-click is
    ''' removed from the current tab's ServerFiles lists, and every other tab page is disabled, so
    ''' the user cannot switch away from the tab the worker will redraw.
    ''' </summary>
    Private Sub TurnOffOnRenameFile()
        toolBarConnect.Enabled = False
        logintrackbtnGo.Enabled = False
        submenuConnect.Enabled = False

        For Each ctr As Control In theTabHolder.SelectedTabPage.Controls
            If ctr.GetType() Is GetType(ListView) Then
                If ctr.Name.StartsWith("ServerFiles") Then
                    Dim l1 As ListView = CType(ctr, ListView)
                    RemoveHandler l1.DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next
        Dim currentPage As String = theTabHolder.SelectedTabPage.Name
        For Each ctr As Control In theTabHolder.TabPages
            If ctr.GetType() Is GetType(XtraTabPage) Then
                If Not CType(ctr, XtraTabPage).Name = currentPage Then
                    CType(ctr, XtraTabPage).PageEnabled = False
                End If
            End If
        Next
    End Sub
#End Region
#Region "Enable Next Page Text Box"
    ''' <summary>
    ''' Undoes TurnOffOnRenameFile. AddHandler attaches the double-click handler again on each call,
    ''' so every call must follow a matching TurnOffOnRenameFile; two calls in a row would make
    ''' ServerFiles_DoubleClick run twice per double-click. Every disabled tab page is re-enabled,
    ''' whatever disabled it.
    ''' </summary>
    Private Sub TurnOnAfterRenameFile()
        toolBarConnect.Enabled = True
        logintrackbtnGo.Enabled = True
        submenuConnect.Enabled = True

        For Each ctr As Control In theTabHolder.SelectedTabPage.Controls
            If ctr.GetType() Is GetType(ListView) Then
                If ctr.Name.StartsWith("ServerFiles") Then
                    Dim l1 As ListView = CType(ctr, ListView)
                    AddHandler l1.DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next
        For Each ctr As Control In theTabHolder.TabPages
            If ctr.GetType() Is GetType(XtraTabPage) Then
                If CType(ctr, XtraTabPage).PageEnabled = False Then
                    CType(ctr, XtraTabPage).PageEnabled = True
                End If
            End If
        Next

    End Sub
#End Region
    ''' <summary>
    ''' Credentials come from the first row of the "Credentials" list: column 0 server, 1 user, 2
    ''' password. An empty list throws. False when no file is selected, or a folder is.
    ''' </summary>
    Private Function GetCredentialsForRenameFile() As Boolean
        renFileTarget = Nothing
        ' With several files selected, renFileTarget ends up as the last one. A selected folder
        ' stops the scan at once.
        For Each ctr As Control In theTabHolder.SelectedTabPage.Controls
            If ctr.GetType() Is GetType(ListView) Then
                If ctr.Name.StartsWith("Credentials") Then
                    renFileServername = CType(ctr, ListView).Items(0).SubItems(0).Text
                    renFileUserName = CType(ctr, ListView).Items(0).SubItems(1).Text
                    renFilePassword = CType(ctr, ListView).Items(0).SubItems(2).Text
                End If
                If ctr.GetType() Is GetType(ListView) Then
                    If ctr.Name.StartsWith("ServerFiles") Then
                        For Each lvitem In CType(ctr, ListView).SelectedItems
                            If lvitem.SubItems(2).Text = "File" Then
                                renFileTarget = lvitem.SubItems(0).Text
                            Else
                                MessageBox.Show("Use another action to rename a file")
                                ' Leaving here returns False, so nothing is renamed.
                                Exit Function
                            End If
                        Next
                    End If
                End If
            End If
        Next
        ' The path is the text of the ComboBoxEdit inside a PanelControl on the tab.
        ' RenameFileAndListTheFiles joins it to the file name by plain concatenation, so it must
        ' end in a separator; for example, "/www/" & "a.txt".
        For Each ctr As Control In theTabHolder.SelectedTabPage.Controls
            If ctr.GetType() Is GetType(PanelControl) Then
                For Each ctl As Control In ctr.Controls
                    If ctl.GetType() Is GetType(ComboBoxEdit) Then
                        renFilePath = CType(ctl, ComboBoxEdit).Text
                    End If
                Next
            End If
        Next
        Return renFileTarget IsNot Nothing
    End Function
    Private Sub DoRenameFile()
        ' Cancelling, or no file to rename, restores the cursor and the controls.
        If RenameFileDialog.ShowDialog() = DialogResult.OK AndAlso GetCredentialsForRenameFile() Then
            ' The new name is passed to FtpRenameFile as typed, without the folder path.
            renFileNewName = RenameFileDialog.txtNewName.Text
            renFileThread = New Thread(AddressOf RenameFileAndListTheFiles)
            renFileThread.IsBackground = True
            renFileThread.Name = "RenameFileThread"
            renFileThread.Start()
        Else
            MakeItDefault(Cursors.Default)
            TurnOnAfterRenameFile()
        End If
    End Sub
    Private Sub RenameFileAndListTheFiles()
        ' On a WebException the list stays as it was; the cursor and controls are put back.
        Try
            Dim currentlist As FTPdirectory
            ' Reads the ren* fields, which were set on the window's thread before this thread
            ' started.
            Dim client As New Utilities.FTP.FTPclient(renFileServername, renFileUserName, renFilePassword, False)
            client.FtpRenameFile(renFilePath & renFileTarget, renFileNewName)
            currentlist = client.ListDirectoryDetail(renFilePath, False)
            ' The refresh runs before TurnOnAfterRenameFile, so the list is redrawn while the
            ' other tabs are still disabled and the selected tab is still the one the rename ran
            ' in.
            RefreshListAfterRenameFile(currentlist)
            MakeItDefault(Cursors.Default)
            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterRenameFile))
        Catch ex As WebException
            ' The server refused the rename or the listing: the user is told and the window unlocked.
            MessageBox.Show(ex.Message)
            MakeItDefault(Cursors.Default)
            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterRenameFile))
        End Try
    End Sub
    Private Delegate Sub RefreshListAfterRenameFileDelegate(ByVal dirList As FTPdirectory)
    ''' <summary>
    ''' Draws the same way as RefreshListAfterUploadFile, but into renFileListview. Both methods
    ''' share ImageList1 and iImg, so the image list grows by one image per file on every refresh of
    ''' either kind.
    ''' </summary>
    Private Sub RefreshListAfterRenameFile(ByVal dirList As FTPdirectory)
        If Me.InvokeRequired Then
            Dim d As New RefreshListAfterRenameFileDelegate(AddressOf RefreshListAfterRenameFile)
            Me.Invoke(d, New Object() {dirList})
        Else
            For Each ctr As Control In theTabHolder.SelectedTabPage.Controls
                If ctr.GetType() Is GetType(ListView) Then
                    If ctr.Name.StartsWith("ServerFiles") Then
                        renFileListview = CType(ctr, ListView)
                        renFileListview.Items.Clear()
                    End If
                End If
            Next
            If dirList.GetFiles("").Count > 0 OrElse dirList.GetDirectories.Count > 0 Then
                For Each r As FTPfileInfo In dirList.GetDirectories
                    If Not r.Filename.StartsWith(".") Then
                        If r.Filename.StartsWith("..") AndAlso r.Filename.Length <= 2 Then Continue For
                        If r.Filename.Contains("->") Then Continue For
                        lvitem = renFileListview.Items.Add(r.Filename, 0)
                        lvitem.SubItems.Add(Format(r.Size, "##0 Bytes"))
                        lvitem.SubItems.Add("Folder")
                        lvitem.SubItems.Add(r.FileDateTime)
                        lvitem.SubItems.Add(r.Permission)
                    End If
                Next
                For Each ftpFile As FTPfileInfo In dirList.GetFiles("")
                    If ftpFile.Extension = Nothing Then
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = renFileListview.Items.Add(ftpFile.Filename, iImg)
                        lvitem.SubItems.Add(Format(ftpFile.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(ftpFile.FileDateTime)
                        lvitem.SubItems.Add(ftpFile.Permission)
                        iImg += 1
                    Else
                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(ftpFile.Extension, IconHandler.IconSize.Large).ToBitmap))
                        lvitem = renFileListview.Items.Add(ftpFile.Filename, iImg)
                        lvitem.SubItems.Add(Format(ftpFile.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(ftpFile.FileDateTime)
                        lvitem.SubItems.Add(ftpFile.Permission)
                        iImg += 1
                    End If
                Next
            End If
        End If
    End Sub
#End Region
#Region "RemoveFile"
#Region "ConnectionCode"
#Region "Disable Next Page Text Box"
    ''' <summary>
    ''' Unlike the rename lock, this turns off only the three connect controls. Tabs and
    ''' double-click are left alone.
    ''' </summary>
    Private Sub TurnOffOnDeleteFile()
        toolBarConnect.Enabled = False
        logintrackbtnGo.Enabled = False
        submenuConnect.Enabled = False
    End Sub
#End Region
#Region "Enable Next Page Text Box"
    Private Sub TurnOnAfterDeleteFile()
        toolBarConnect.Enabled = True
        logintrackbtnGo.Enabled = True
        submenuConnect.Enabled = True
    End Sub
#End Region
    ''' <summary>
    ''' Fills the del* fields from the selected tab. Server, user and password come from the first
    ''' row of the "Credentials" list (columns 0, 1 and 2; an empty list throws). The folder comes
    ''' from the ComboBoxEdit in a PanelControl. No file name is taken from the selection here.
    ''' </summary>
    Private Sub GetCredentialsForDeleteFile()
        For Each ctr As Control In theTabHolder.SelectedTabPage.Controls
            If ctr.GetType() Is GetType(ListView) Then
                If ctr.Name.StartsWith("Credentials") Then
                    delFileServername = CType(ctr, ListView).Items(0).SubItems(0).Text
                    delFileUserName = CType(ctr, ListView).Items(0).SubItems(1).Text
                    delFilePassword = CType(ctr, ListView).Items(0).SubItems(2).Text
                End If
            End If
        Next
        For Each ctr As Control In theTabHolder.SelectedTabPage.Controls
            If ctr.GetType() Is GetType(PanelControl) Then
                For Each ctl As Control In ctr.Controls
                    If ctl.GetType() Is GetType(ComboBoxEdit) Then
                        delFilePath = CType(ctl, ComboBoxEdit).Text
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' On Cancel, the cursor and controls are restored here. On OK, the fields are filled before
    ''' DeleteFileAndListTheFiles starts on its background thread.
    ''' </summary>
    Private Sub DoDeleteFile()
        If DeleteFileDialog.ShowDialog() = DialogResult.OK Then
            GetCredentialsForDeleteFile()
            delFileThread = New Thread(AddressOf DeleteFileAndListTheFiles)
            delFileThread.IsBackground = True
            delFileThread.Name = "DeleteFileThread"
            delFileThread.Start()
        Else
            MakeItDefault(Cursors.Default)
            ' The handler also unhooked double-click and disabled the other tabs, which
            ' TurnOnAfterRenameFile undoes along with the connect controls.
            TurnOnAfterRenameFile()
        End If
    End Sub
#End Region
#End Region
#End Region
#End Region
#End Region
End Class
