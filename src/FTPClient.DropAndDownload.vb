' Handles drag-and-drop uploads, downloads of selected server files and moving one level up, all
' for the FTP form's selected tab. Each action first copies the server, user, password and remote
' path from the tab's controls into fields, on the window's thread. It then runs the transfer on a
' background thread, which reaches the controls through Invoke. Every transfer adds a row to
' ListView1, progress events rewrite that list's first row, and rows whose percent reads 100 are
' removed after a transfer. Afterwards the remote directory is listed again and the ServerFiles
' list is rebuilt, each file taking a new ImageList1 image at the shared index iImg.
Imports System.Net
Imports System.Threading
Imports DevExpress.XtraEditors.DXErrorProvider
Imports System.IO
Imports FtpUpgradeKit.Utilities.SWF
Imports FtpUpgradeKit.Utilities.FTP
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports FtpUpgradeKit.IconHandler
Imports ExpTreeLib


Partial Public Class FTPClient
   Inherits DevExpress.XtraEditors.XtraForm


#Region "Fields, Delegates && other shit"

#End Region


#Region "Dir Drag And Drop Files"
   ''' <summary>
   ''' Uploads one local folder tree. It creates the matching remote directory, uploads the folder's
   ''' files one by one, then hands each subfolder to UploadFolder with the new remote path as
   ''' parent. It opens its own FTP client from the drag fields, so GetInfoForDragAndDropFile must
   ''' have run first.
   ''' </summary>
   Private Function UploadEntireFoldersD(ByVal myfolder As DirectoryInfo, ByVal myparent As String) As Boolean
      Dim ftp As New FtpUpgradeKit.Utilities.FTP.FTPclient(dragFileServername, dragFileUserName, dragFilePassword, False)
      AddHandler ftp.FTPProgress, AddressOf FTPDragProgresEvent
      Dim myFiles As FileInfo
      Dim myDir As DirectoryInfo
      Dim ftpDir As String


      ' Remote paths are joined with "/". For example, parent "pub" and folder "docs" give
      ' "pub/docs". An empty parent uses the folder name alone.
      If myparent <> "" Then
         ftpDir = myparent & "/" & myfolder.Name
      Else
         ftpDir = myfolder.Name
      End If
      ' The directory is created before any file is sent into it, so the uploads below have a
      ' target.
      ftp.FtpCreateDirectory(ftpDir)


      Dim f As ListViewItem

      For Each myFiles In myfolder.GetFiles
         ' Each file gets its own progress row before its upload call. Column 4 of the row records
         ' the tab index.
         DragAddProgressBar(myFiles.Name, "Upload ...", 0, 0, theTabHolder.SelectedTabPageIndex)
         ' The remote name is the folder's remote path plus the file name: "pub/docs" and "a.txt"
         ' give "pub/docs/a.txt".
         ftp.UploadWithPercentage(New FileInfo(myFiles.FullName), ftpDir & "/" & myFiles.Name)

         ' On the window's thread, which owns the list.
         Me.Invoke(New MethodInvoker(Sub()
                                        For Each f In ListView1.Items
                                           ' The third column holds the percent. VB compares its
                                           ' text with 100 as a number, so only rows that reached
                                           ' "100" are removed.
                                           If f.SubItems(2).Text = 100 Then ListView1.Items.Remove(f)
                                        Next
                                     End Sub))
      Next

      For Each myDir In myfolder.GetDirectories
         ' Subfolders are passed on with ftpDir as their parent, so nesting on the server follows
         ' nesting on disk.
         UploadFolder(myDir, ftpDir)
      Next

   End Function

   ''' <summary>
   ''' Entry point for one dropped folder path: it wraps the path in a DirectoryInfo and uploads it.
   ''' </summary>
   Private Sub UploadEntireFoldersD(ByVal folder As String)
      Dim source As New DirectoryInfo(folder)
      ' dragFilePath is the remote parent for the top dropped folder.
      UploadEntireFoldersD(source, dragFilePath)
   End Sub

   ''' <summary>
   ''' Accepts only file-system drops. The dropped paths are kept in dragDropFiles for the worker
   ''' thread to read. The server context menu is switched off once the worker has been started.
   ''' </summary>
   Private Sub ListView_DragDrop(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.DragEventArgs)
      If e.Data.GetDataPresent(DataFormats.FileDrop) Then
         dragDropFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
         DoDragAndDrop()
         ServerSideContextMenu.Enabled = False
      End If


   End Sub


   ''' <summary>
   ''' Copies connection data from the selected tab into the drag fields. The first row of a
   ''' ListView whose name starts with "Credentials" gives server, user and password in columns 0, 1
   ''' and 2. The text of a ComboBoxEdit inside a PanelControl gives the remote path. When several
   ''' controls match, the last one found wins, and a Credentials list with no rows makes Items(0)
   ''' throw.
   ''' </summary>
   Private Sub GetInfoForDragAndDropFile()
      For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
         If ctl.GetType() Is GetType(ListView) AndAlso ctl.Name.StartsWith("Credentials") Then
            dragFileServername = CType(ctl, ListView).Items(0).SubItems(0).Text
            dragFileUserName = CType(ctl, ListView).Items(0).SubItems(1).Text
            dragFilePassword = CType(ctl, ListView).Items(0).SubItems(2).Text
         End If
      Next

      For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
         If ctl.GetType() Is GetType(DevExpress.XtraEditors.PanelControl) Then
            For Each p As Control In ctl.Controls
               If p.GetType() Is GetType(DevExpress.XtraEditors.ComboBoxEdit) Then
                  dragFilePath = CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text
               End If
            Next
         End If
      Next

   End Sub


   Private Sub DoDragAndDrop()
      ' The fields are filled here, on the window's thread, before the worker starts, so the
      ' worker takes the credentials from the fields and not from the controls.
      GetInfoForDragAndDropFile()
      dragFileThread = New Thread(AddressOf DragAndDropAndListTheFiles)
      ' A background thread does not keep the process alive once the form's foreground threads
      ' end.
      dragFileThread.IsBackground = True
      dragFileThread.Name = "DragAndDropThread"
      dragFileThread.Start()
      uploadThreads.Add(dragFileThread)
   End Sub

   ''' <summary>
   ''' Worker for a drop. Folders go to the recursive folder upload, and files are uploaded here
   ''' with this method's own client. At the end the remote directory is listed and shown again.
   ''' Paths that are neither an existing file nor an existing directory are skipped.
   ''' </summary>
   Private Sub DragAndDropAndListTheFiles()

      Dim ftp As FtpUpgradeKit.Utilities.FTP.FTPclient

      ftp = New FtpUpgradeKit.Utilities.FTP.FTPclient(dragFileServername, dragFileUserName, dragFilePassword, False)
      AddHandler ftp.FTPProgress, AddressOf FTPDragProgresEvent

      For i As Integer = 0 To dragDropFiles.Length - 1
         If Directory.Exists(dragDropFiles(i)) Then
            UploadEntireFoldersD(dragDropFiles(i))
         ElseIf File.Exists(dragDropFiles(i)) Then

            ' The remote name is dragFilePath followed directly by the file name, with no
            ' separator added: "/pub/" and "a.txt" give "/pub/a.txt". An existing remote file with
            ' that name is deleted first, so the upload replaces it.
            If ftp.FtpFileExists(dragFilePath & New FileInfo(dragDropFiles(i)).Name) Then
               ftp.FtpDelete(dragFilePath & New FileInfo(dragDropFiles(i)).Name)
            End If
            Try
               DragAddProgressBar(New FileInfo(dragDropFiles(i)).Name, "Upload ...", 0, 0, theTabHolder.SelectedTabPageIndex)
               ftp.UploadWithPercentage(New FileInfo(dragDropFiles(i)), dragFilePath & New FileInfo(dragDropFiles(i)).Name)
               RemoveFinishedTask(ListView1)
            Catch wex As WebException
               ' Network-level failures end the whole batch. The message is shown, all progress
               ' rows are cleared on the window's thread, ThreadCompleted is called and the thread
               ' aborts. Later dropped paths are not uploaded and the final listing does not run.
               If wex.Status = WebExceptionStatus.Timeout Then
                  MessageBox.Show("Please check your internet connection and try again!", "Timeout...")
                  Me.Invoke(New MethodInvoker(AddressOf ListView1.Items.Clear))
                  ThreadCompleted()
                  Thread.CurrentThread.Abort()
                  Return
               ElseIf wex.Status = WebExceptionStatus.ConnectionClosed Then
                  MessageBox.Show("Please check your internet connection and try again!", "ConnectionClosed...")
                  Me.Invoke(New MethodInvoker(AddressOf ListView1.Items.Clear))
                  ThreadCompleted()
                  Thread.CurrentThread.Abort()
                  Return
               ElseIf wex.Status = WebExceptionStatus.ConnectFailure Then
                  MessageBox.Show("Please check your internet connection and try again!", "ConnectFailure...")
                  Me.Invoke(New MethodInvoker(AddressOf ListView1.Items.Clear))
                  ThreadCompleted()
                  Thread.CurrentThread.Abort()
                  Return
               ElseIf wex.Status = WebExceptionStatus.ReceiveFailure Then
                  MessageBox.Show("Please check your internet connection and try again!", "Receive Failure ...")
                  Me.Invoke(New MethodInvoker(AddressOf ListView1.Items.Clear))
                  ThreadCompleted()
                  Thread.CurrentThread.Abort()
                  Return
               ElseIf wex.Response Is Nothing OrElse CType(wex.Response, FtpWebResponse).StatusCode <> FtpStatusCode.BadCommandSequence Then
                  MessageBox.Show("Please check your internet connection and try again!", wex.Status.ToString)
                  Me.Invoke(New MethodInvoker(AddressOf ListView1.Items.Clear))
                  ThreadCompleted()
                  Thread.CurrentThread.Abort()
                  Return
               End If
            Catch ex As Exception
               ' Other exceptions end the batch only when no network is available. Otherwise the
               ' user is told (an Abort aside), the file's row goes and the loop moves on to the next file.
               If Not My.Computer.Network.IsAvailable Then
                  Me.Invoke(New MethodInvoker(AddressOf ListView1.Items.Clear))
                  ThreadCompleted()
                  Thread.CurrentThread.Abort()
                  Return
               ElseIf Not TypeOf ex Is ThreadAbortException Then
                  MessageBox.Show(ex.Message)
                  RemoveTaskRow(New FileInfo(dragDropFiles(i)).Name)
               End If

            End Try
         End If

      Next

      ' The listing is reached only when the loop finishes without an abort, and it runs on the
      ' client used for single files.
      Dim mylist As FTPdirectory = ftp.ListDirectoryDetail(dragFilePath, False)
      RefreshListAfterUploadFile(mylist)
      ThreadCompleted()
   End Sub

   ''' <summary>
   ''' Signature used to rerun RefreshListAfterDragAndDrop on the window's thread.
   ''' </summary>
   Delegate Sub RefreshListAfterDragAndDropDelegate(ByVal list As FTPdirectory)

   ''' <summary>
   ''' Rebuilds the selected tab's ServerFiles list from a directory listing. When called off the
   ''' window's thread, it reruns itself through Invoke.
   ''' </summary>
   Private Sub RefreshListAfterDragAndDrop(ByVal list As FTPdirectory)
      If Me.InvokeRequired Then
         Dim d As New RefreshListAfterDragAndDropDelegate(AddressOf RefreshListAfterDragAndDrop)
         Me.Invoke(d, New Object() {list})
      Else
         ' Every matching list is cleared, and the last one found is the one filled below.
         For Each c As Control In theTabHolder.SelectedTabPage.Controls
            If c.GetType Is GetType(ListView) AndAlso c.Name.StartsWith("ServerFiles") Then
               dragFileListview = CType(c, ListView)
               dragFileListview.Items.Clear()
            End If
         Next

         ' An empty listing leaves the list cleared.
         If list.GetFiles("").Count > 0 OrElse list.GetDirectories.Count > 0 Then

            Dim dfile As FTPfileInfo
            For Each dfile In list.GetDirectories

               ' A leading dot skips ".", "..", and any other name that starts with a dot.
               If dfile.Filename.StartsWith(".") Then Continue For
               If dfile.Filename.StartsWith("..") AndAlso dfile.Filename.Length <= 2 Then Continue For
               ' Names holding "->" are how symbolic links appear in listings ("name -> target"),
               ' so they are left out.
               If dfile.Filename.Contains("->") Then Continue For

               ' All folders use image 0. The third column, "Folder" or "File", is what
               ' DoDownloadFile checks before it starts a download.
               lvitem = dragFileListview.Items.Add(dfile.Filename, 0)
               ' The size is shown in plain bytes with no grouping: 4096 gives "4096 Bytes".
               lvitem.SubItems.Add(Format(dfile.Size, "##0 Bytes"))
               lvitem.SubItems.Add("Folder")
               lvitem.SubItems.Add(dfile.FileDateTime)
               lvitem.SubItems.Add(dfile.Permission)

            Next

            Dim myfile As FTPfileInfo
            For Each myfile In list.GetFiles("")
               ' In VB a string equals Nothing when it is empty too, so files with no extension
               ' take the Encrypted24 image. The other files take the large icon for their
               ' extension.
               If myfile.Extension = Nothing Then
                  ' Every file appends a fresh image and takes index iImg, then iImg moves on by
                  ' one. So iImg has to equal the next free slot in ImageList1. Images are
                  ' appended on each refresh and none are removed here.
                  ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                  lvitem = dragFileListview.Items.Add(myfile.Filename, iImg)
                  ' Bytes are divided by 1024. For example, 2048 gives "2 KB" and 1,536,000 gives
                  ' "1,500 KB". Under 512 bytes the number rounds to 0, shown as "0 KB".
                  lvitem.SubItems.Add(Format(myfile.Size / 1024, "#,##0 KB"))
                  lvitem.SubItems.Add("File")
                  lvitem.SubItems.Add(myfile.FileDateTime)
                  lvitem.SubItems.Add(myfile.Permission)
                  iImg = iImg + 1
               Else
                  ImageList1.Images.Add(New Bitmap(IconHandler.IconFromExtension(myfile.Extension, IconSize.Large).ToBitmap))
                  lvitem = dragFileListview.Items.Add(myfile.Filename, iImg)
                  lvitem.SubItems.Add(Format(myfile.Size / 1024, "#,##0 KB"))
                  lvitem.SubItems.Add("File")
                  lvitem.SubItems.Add(myfile.FileDateTime)
                  lvitem.SubItems.Add(myfile.Permission)
                  iImg = iImg + 1
               End If
            Next
         End If

      End If
   End Sub

   Delegate Sub DragAddProgresBarDelegate(ByVal fileordir As String, ByVal status As String, ByVal percents As Long, ByVal dataread As Long, ByVal index As Integer)
   ''' <summary>
   ''' Adds a progress row at the end of ListView1 with the columns name, status, percent, data read
   ''' and tab index. Column 2 is what the progress handler rewrites and what the finished-row
   ''' checks compare with 100.
   ''' </summary>
   Private Sub DragAddProgressBar(ByVal fileordir As String, ByVal status As String, ByVal percents As Long, ByVal dataread As Long, ByVal index As Integer)
      If Me.InvokeRequired Then
         Dim d As New DragAddProgresBarDelegate(AddressOf DragAddProgressBar)
         Me.Invoke(d, New Object() {fileordir, status, percents, dataread, index})
      Else
         Dim t As ListViewItem = ListView1.Items.Add(fileordir)
         t.SubItems.Add(status)
         t.SubItems.Add(percents)
         t.SubItems.Add(dataread)
         t.SubItems.Add(index)
      End If
   End Sub


   Delegate Sub FTPDragProgresEventDelegate(ByVal e As FtpUpgradeKit.Utilities.FTP.FTPclient.FTPProgressEventArgs)
   ''' <summary>
   ''' Upload progress handler. Only row 0 is updated, so the numbers appear on the first row of
   ''' ListView1 whichever transfer raised the event. Bytes read are shown in kilobytes: 5120 gives
   ''' "5 KB".
   ''' </summary>
   Private Sub FTPDragProgresEvent(ByVal e As FtpUpgradeKit.Utilities.FTP.FTPclient.FTPProgressEventArgs)
      If Me.InvokeRequired Then
         Dim d As New FTPDragProgresEventDelegate(AddressOf FTPDragProgresEvent)
         Me.Invoke(d, New Object() {e})
      Else
         ListView1.Items(0).SubItems(2).Text = e.Percent
         ListView1.Items(0).SubItems(3).Text = Format(e.TotalDataread / 1024, "#,##0 KB")
      End If

   End Sub


#End Region

#Region "Download File"

   ''' <summary>
   ''' Same lookup as GetInfoForDragAndDropFile, but it fills the download fields. Server, user and
   ''' password come from columns 0 to 2 of the Credentials list's first row, and the path comes
   ''' from a ComboBoxEdit in a PanelControl. The last match wins.
   ''' </summary>
   Private Sub GetCredentialsForDownloadFile()

      For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
         If ctl.GetType() Is GetType(ListView) AndAlso ctl.Name.StartsWith("Credentials") Then
            downFileServername = CType(ctl, ListView).Items(0).SubItems(0).Text
            downFileUserName = CType(ctl, ListView).Items(0).SubItems(1).Text
            downFilePassword = CType(ctl, ListView).Items(0).SubItems(2).Text
         End If
      Next

      For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
         If ctl.GetType() Is GetType(DevExpress.XtraEditors.PanelControl) Then

            For Each p As Control In ctl.Controls
               If p.GetType() Is GetType(DevExpress.XtraEditors.ComboBoxEdit) Then
                  downFilePath = CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text
               End If
            Next

         End If
      Next

   End Sub

   ''' <summary>
   ''' One thread is started at the first selected file, and it asks for every selected row in turn. A
   ''' selected folder before that file shows a message and returns.
   ''' </summary>
   Private Sub DoDownloadFile()
      For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
         If ctl.GetType Is GetType(ListView) AndAlso ctl.Name.StartsWith("ServerFiles") AndAlso CType(ctl, ListView).SelectedItems.Count > 0 Then

            For Each lvitem In CType(ctl, ListView).SelectedItems
               ' Column 2 holds "File" or "Folder", as written by the refresh methods.
               If lvitem.SubItems(2).Text = "File" Then
                  ' Credentials are read on the window's thread before the worker starts.
                  GetCredentialsForDownloadFile()

                  ' Unlike the drag worker, this thread is not added to uploadThreads.
                  downFileThread = New Thread(AddressOf DownloadFileAndListTheFiles)
                  downFileThread.IsBackground = True
                  downFileThread.Name = "DownloadFileThread"
                  downFileThread.Start()
                  Exit For
               Else : MessageBox.Show("This version still doesn't support downloading entire folders") : Return
               End If
            Next

         End If
      Next
   End Sub


   ''' <summary>
   ''' Download worker. For every selected row of the ServerFiles list it asks for a local file,
   ''' downloads into it, opens it and lists the remote directory again. Each download builds a new
   ''' FTP client from the download fields. Cancelling the dialog skips only that row.
   ''' </summary>
   Private Sub DownloadFileAndListTheFiles()
      For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
         If ctl.GetType Is GetType(ListView) And ctl.Name.StartsWith("ServerFiles") Then

            For Each lvitem In CType(ctl, ListView).SelectedItems
               With DownloadDestination
                  ' There are eight filter pairs. The dialog starts on the first, text files, and
                  ' "All files" is last.
                  .Filter = "Text files (*.txt)|*.txt|JPEG images (*.jpg)|*.jpg|GIF images (*.gif)|*.gif|BMP images (*.bmp)|*.bmp|PNG images (*.png)|*.png|TIF images (*.tif)|*.tif|HTML files (*.html)|*.html|All files|*.*"
                  .Title = "Please select a new destination for the " & lvitem.SubItems(0).Text
                  ' The save dialog is shown by the window's thread: this worker has no single-threaded apartment for it.
                  If CType(Me.Invoke(New Func(Of DialogResult)(AddressOf DownloadDestination.ShowDialog)), DialogResult) = DialogResult.OK Then
                     Try
                        Dim ftp As New FtpUpgradeKit.Utilities.FTP.FTPclient(downFileServername, downFileUserName, downFilePassword, False)
                        AddHandler ftp.FtpDownloadProgress, AddressOf FTPDownloadProgresEvent

                        ' A download row has the percent in column 2, as upload rows do, so the
                        ' same progress cells and 100 check apply.
                        AddProgressForDownload(lvitem.SubItems(0).Text, "Download ...", 0, 0)

                        ' The remote path is downFilePath with the listed name appended directly:
                        ' "/pub/" and "b.jpg" give "/pub/b.jpg". The local target is the file
                        ' picked in the dialog.
                        ftp.DownloadWithPercentage(downFilePath & lvitem.SubItems(0).Text, New FileInfo(.FileName), True)
                        ' On the window's thread, which owns the list.
                        Me.Invoke(New MethodInvoker(Sub()
                                                       For Each t As ListViewItem In ListView1.Items
                                                          If t.SubItems(2).Text = 100 Then ListView1.Items.Remove(t)
                                                       Next
                                                    End Sub))

                        Try
                           ' Opens the saved file with the program the shell associates with it. A
                           ' failure here only shows a message, and the listing below still runs.
                           System.Diagnostics.Process.Start(DownloadDestination.FileName)
                        Catch eError As Exception
                           MsgBox(eError.Message, , "Error in starting application")
                        End Try
                        ' Each finished download lists downFilePath again and rebuilds the server
                        ' list.
                        Dim ListAfterDownload As FTPdirectory = ftp.ListDirectoryDetail(downFilePath, False)
                        RefreshListAfterDownloadFile(ListAfterDownload)
                     Catch ex As WebException
                        ' The server refused the file, e.g. it is gone, or could not be reached: the
                        ' user is told and the file's row goes.
                        MessageBox.Show(ex.Message)
                        RemoveTaskRow(lvitem.SubItems(0).Text)
                     End Try
                  End If
               End With
            Next

         End If
      Next
   End Sub
#Region "Refresh List, Backwards && Forwards"

#Region "Refresh List After Download"
   ''' <summary>
   ''' Does the same rebuild as RefreshListAfterDragAndDrop, but writes into downFileListview. It
   ''' marshals through the upload refresh's delegate type, which binds because this method also
   ''' takes one FTPdirectory. Folders are filtered and laid out the same way, and each file again
   ''' takes a new ImageList1 slot at iImg.
   ''' </summary>
   Private Sub RefreshListAfterDownloadFile(ByVal list As FTPdirectory)
      If Me.InvokeRequired Then
         Dim d As New RefreshListAfterUploadFileDelegate(AddressOf RefreshListAfterDownloadFile)
         Me.Invoke(d, New Object() {list})
      Else
         For Each c As Control In theTabHolder.SelectedTabPage.Controls
            If c.GetType Is GetType(ListView) AndAlso c.Name.StartsWith("ServerFiles") Then
               downFileListview = CType(c, ListView)
               downFileListview.Items.Clear()
            End If
         Next

         If list.GetFiles("").Count > 0 OrElse list.GetDirectories.Count > 0 Then

            Dim dfile As FTPfileInfo
            For Each dfile In list.GetDirectories

               If dfile.Filename.StartsWith(".") Then Continue For
               If dfile.Filename.StartsWith("..") AndAlso dfile.Filename.Length <= 2 Then Continue For
               If dfile.Filename.Contains("->") Then Continue For

               lvitem = downFileListview.Items.Add(dfile.Filename, 0)
               lvitem.SubItems.Add(Format(dfile.Size, "##0 Bytes"))
               lvitem.SubItems.Add("Folder")
               lvitem.SubItems.Add(dfile.FileDateTime)
               lvitem.SubItems.Add(dfile.Permission)

            Next

            Dim myfile As FTPfileInfo
            For Each myfile In list.GetFiles("")
               ' An empty extension counts as Nothing here, so such files also get the Encrypted24
               ' image.
               If myfile.Extension = Nothing Then
                  ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                  lvitem = downFileListview.Items.Add(myfile.Filename, iImg)
                  lvitem.SubItems.Add(Format(myfile.Size / 1024, "#,##0 KB"))
                  lvitem.SubItems.Add("File")
                  lvitem.SubItems.Add(myfile.FileDateTime)
                  lvitem.SubItems.Add(myfile.Permission)
                  iImg = iImg + 1
               Else
                  ImageList1.Images.Add(New Bitmap(IconHandler.IconFromExtension(myfile.Extension, IconSize.Large).ToBitmap))
                  lvitem = downFileListview.Items.Add(myfile.Filename, iImg)
                  lvitem.SubItems.Add(Format(myfile.Size / 1024, "#,##0 KB"))
                  lvitem.SubItems.Add("File")
                  lvitem.SubItems.Add(myfile.FileDateTime)
                  lvitem.SubItems.Add(myfile.Permission)
                  iImg = iImg + 1
               End If
            Next
         End If

      End If
   End Sub
#End Region

#Region "Add Progress For Download"
   Delegate Sub AddProgressForDownloadDelegate(ByVal fileordir As String, ByVal status As String, ByVal percents As Long, ByVal dataread As Long)
   ''' <summary>
   ''' Adds a four-column download row: name, status, percent and data read. Unlike upload rows, it
   ''' has no tab-index column.
   ''' </summary>
   Private Sub AddProgressForDownload(ByVal fileordir As String, ByVal status As String, ByVal percents As Long, ByVal dataread As Long)
      If Me.InvokeRequired Then
         Dim d As New AddProgressForDownloadDelegate(AddressOf AddProgressForDownload)
         Me.Invoke(d, New Object() {fileordir, status, percents, dataread})
      Else
         Dim t As ListViewItem = ListView1.Items.Add(fileordir)
         t.SubItems.Add(status)
         t.SubItems.Add(percents)
         t.SubItems.Add(dataread)
      End If
   End Sub
#End Region


#Region "FTP Down Progress"
   Delegate Sub FTPDownloadProgresEventDelegate(ByVal e As FtpUpgradeKit.Utilities.FTP.FTPclient.FTPProgressEArgs)
   ''' <summary>
   ''' Download progress has its own event-args type, FTPProgressEArgs. It writes the same two cells
   ''' of row 0 as the upload handler.
   ''' </summary>
   Private Sub FTPDownloadProgresEvent(ByVal e As FtpUpgradeKit.Utilities.FTP.FTPclient.FTPProgressEArgs)
      If Me.InvokeRequired Then
         Dim d As New FTPDownloadProgresEventDelegate(AddressOf FTPDownloadProgresEvent)
         Me.Invoke(d, New Object() {e})
      Else
         ListView1.Items(0).SubItems(2).Text = e.Percent
         ListView1.Items(0).SubItems(3).Text = Format(e.TotalDataread / 1024, "#,##0 KB")
      End If

   End Sub
#End Region

#Region "Go Backward"
   ''' <summary>
   ''' Fills the go-back credential fields from columns 0 to 2 of the Credentials list's first row.
   ''' </summary>
   Private Sub AssignValuesForBackward()
      For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
         If ctl.GetType() Is GetType(ListView) AndAlso ctl.Name.StartsWith("Credentials") Then
            goBackServername = CType(ctl, ListView).Items(0).SubItems(0).Text
            goBackUserName = CType(ctl, ListView).Items(0).SubItems(1).Text
            goBackPassword = CType(ctl, ListView).Items(0).SubItems(2).Text
         End If
      Next
   End Sub

   ''' <summary>
   ''' Moves the remote path up one level and starts a listing thread. Each ComboBoxEdit in a
   ''' PanelControl of the selected tab is handled, and each one not already at "/" starts its own
   ''' thread.
   ''' </summary>
   Private Sub DoGoBackward()
      For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
         If ctl.GetType Is GetType(DevExpress.XtraEditors.PanelControl) Then
            For Each p As Control In ctl.Controls
               If p.GetType() Is GetType(DevExpress.XtraEditors.ComboBoxEdit) Then
                  ' At the root "/" there is nothing above, so that box is left as it is.
                  If CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text = "/" Then Continue For
                  ' The last character is dropped, then the text is cut after the last remaining
                  ' slash. So "/pub/docs/" becomes "/pub/docs", then "/pub/", and "/pub/docs"
                  ' becomes "/pub/doc", then "/pub/". A path with no slash becomes empty, and an
                  ' empty box makes Remove(-1, 1) throw.
                  CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text = CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text.Remove(CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text.Length - 1, 1)
                  CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text = CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text.Substring(0, CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text.LastIndexOf("/") + 1)

                  ' The shortened path, now shown in the box, is what the worker lists.
                  goBackPath = CType(p, DevExpress.XtraEditors.ComboBoxEdit).Text

                  AssignValuesForBackward()
                  ' MakeItWait is called on the window's thread before the worker starts.
                  MakeItWait()
                  goBackBackgroundThread = New Thread(AddressOf GoBackwardAndListFiles)
                  goBackBackgroundThread.IsBackground = True
                  goBackBackgroundThread.Name = "GoBackwardThread"
                  goBackBackgroundThread.Start()
               End If
            Next
         End If
      Next
   End Sub

#End Region


#End Region

#End Region

End Class
