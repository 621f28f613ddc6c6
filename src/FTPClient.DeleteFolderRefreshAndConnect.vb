' Three toolbar actions for the active tab of the FTP form: deleting selected server folders,
' refreshing the server file listing, and opening a connection for a new tab. Each action first
' copies the host, user, password and path into form fields on the window's thread. These come
' from the selected tab's "Credentials" list view and from a combo box inside a panel, or from the
' login editors. It then starts a background thread that calls the FTP client. The thread passes
' the resulting directory listing back to the window's thread, which refills the tab's
' "ServerFiles" list. The fields are how data reaches the worker threads, so they must be filled
' before each thread starts.
Imports System
Imports System.IO
Imports System.Net

Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab

Imports FtpUpgradeKit.Utilities.FTP
Imports FtpUpgradeKit.IconHandler

Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region " --> Icon handler "

#End Region

#Region " ##### Bottone Delete folder ###################################################### "

    ''' <summary>
    ''' Locks the form while a delete runs: the connect controls are disabled, the ServerFiles
    ''' double-click handler is removed, and every other tab page is disabled. Because the other
    ''' pages are disabled, the worker's reads of SelectedTabPage keep pointing at the same tab.
    ''' </summary>
    Private Sub TurnOffOnDeleteFolder()
        toolBarConnect.Enabled = False
        logintrackbtnGo.Enabled = False
        submenuConnect.Enabled = False
        For Each C As Control In Me.theTabHolder.SelectedTabPage.Controls
            If C.GetType Is GetType(ListView) AndAlso C.Name.StartsWith("ServerFiles") Then
                ' Must stay paired with the AddHandler in TurnOnAfterDeleteFolder: running the
                ' unlock twice without this removal would subscribe the handler twice, so one
                ' double-click would run it twice.
                RemoveHandler CType(C, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
            End If
        Next
        Dim currentpage As String = Me.theTabHolder.SelectedTabPage.Name
        For Each C As Control In Me.theTabHolder.TabPages
            ' Pages are matched by Name, so any page sharing the current page's name also stays
            ' enabled.
            If C.GetType Is GetType(XtraTabPage) AndAlso CType(C, XtraTabPage).Name <> currentpage Then
                CType(C, XtraTabPage).PageEnabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Undoes TurnOffOnDeleteFolder. It re-enables every disabled page, whoever disabled it. It
    ''' touches controls, so the worker reaches it only through Invoke.
    ''' </summary>
    Private Sub TurnOnAfterDeleteFolder()
        toolBarConnect.Enabled = True
        logintrackbtnGo.Enabled = True
        submenuConnect.Enabled = True
        For Each C As Control In Me.theTabHolder.SelectedTabPage.Controls
            If C.GetType Is GetType(ListView) AndAlso C.Name.StartsWith("ServerFiles") Then
                AddHandler CType(C, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
            End If
        Next
        For Each C As Control In Me.theTabHolder.TabPages
            If C.GetType Is GetType(XtraTabPage) AndAlso CType(C, XtraTabPage).PageEnabled = False Then
                CType(C, XtraTabPage).PageEnabled = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the first row of the Credentials list is read, with columns 0, 1 and 2 holding server,
    ''' user and password. An empty list throws on Items(0). If several panels hold a combo box, the
    ''' last one found sets the path.
    ''' </summary>
    Private Sub GetCredentialsForDeleteFolder()
        For Each c As Control In Me.theTabHolder.SelectedTabPage.Controls
            If c.GetType Is GetType(ListView) AndAlso c.Name.StartsWith("Credentials") Then
                delFolderServername = CType(c, ListView).Items(0).SubItems(0).Text
                delFolderUserName = CType(c, ListView).Items(0).SubItems(1).Text
                delFolderPassword = CType(c, ListView).Items(0).SubItems(2).Text
            End If
        Next
        For Each c As Control In Me.theTabHolder.SelectedTabPage.Controls
            If c.GetType Is GetType(PanelControl) Then
                For Each cc As Control In c.Controls
                    If cc.GetType Is GetType(ComboBoxEdit) Then
                        delFolderPath = CType(cc, DevExpress.XtraEditors.ComboBoxEdit).Text
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Credentials and path are copied before Start, so the worker sees them. If the confirmation
    ''' dialog is cancelled, the cursor is reset and the form is unlocked, with no thread started.
    ''' </summary>
    Private Sub DoDeleteFolder()
        If (DeleteFolderDialog.ShowDialog() = DialogResult.OK) Then
            GetCredentialsForDeleteFolder()
            delFolderThread = New Threading.Thread(AddressOf DeleteFolderAndListTheFiles)
            delFolderThread.IsBackground = True
            delFolderThread.Name = "DeleteFolderThread"
            delFolderThread.Start()
        Else
            MakeItDefault(Cursors.Default)
            TurnOnAfterDeleteFolder()
        End If
    End Sub

    ''' <summary>
    ''' Selected rows are handled in order. Each empty folder is deleted in turn. A non-empty folder
    ''' or a file stops the loop and returns without refreshing the list. For example, with A
    ''' (empty), B (non-empty) and C selected, A is deleted, the warning is shown, and A still
    ''' appears until the next refresh.
    ''' </summary>
    Private Sub DeleteFolderAndListTheFiles()
        Try
            Dim client As New Utilities.FTP.FTPclient(delFolderServername, delFolderUserName, delFolderPassword, False)
            For Each c As Control In Me.theTabHolder.SelectedTabPage.Controls
                If c.GetType Is GetType(ListView) AndAlso c.Name.StartsWith("ServerFiles") Then
                    ' lvitem is the shared form field, so this loop overwrites whatever it held. The
                    ' selected rows are read on the window's thread, which owns the list.
                    For Each lvitem In CType(Me.Invoke(New Func(Of Object)(Function() New ArrayList(CType(c, ListView).SelectedItems))), ArrayList)
                        ' Column 2 holds the "Folder" or "File" text written by the refresh
                        ' methods, and column 0 holds the name.
                        If lvitem.SubItems(2).Text = "Folder" Then
                            delFolderTarget = lvitem.SubItems(0).Text
                            ' The path is joined by plain concatenation, so delFolderPath needs a
                            ' trailing slash: "/pub/" and "old" give "/pub/old", while "/pub"
                            ' would give "/pubold".
                            Dim list As FTPdirectory = client.ListDirectoryDetail(delFolderPath & delFolderTarget, False)
                            ' A folder counts as non-empty if the listing returns any file or any
                            ' subfolder entry.
                            If (list.GetFiles().Count > 0) OrElse (list.GetDirectories().Count > 0) Then
                                MessageBox.Show("Slected folder is not empty. Please open it and delete its content first.")
                                MakeItDefault(Cursors.Default)
                                Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterDeleteFolder))
                                Return
                            Else
                                client.FtpDeleteDirectory(delFolderPath & delFolderTarget)
                            End If
                        Else
                            MessageBox.Show("Care that you are not trying to delete a file instead folder")
                            delFolderTarget = lvitem.SubItems(0).Text
                            MakeItDefault(Cursors.Default)
                            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterDeleteFolder))
                            Return
                        End If
                    Next
                End If
            Next
            ' Reached only when every selected row was an empty folder, or nothing was selected.
            ' The parent path is listed again so the view shows the deletions.
            Dim list2 As FTPdirectory = client.ListDirectoryDetail(delFolderPath, False)
            RefreshListAfterDeleteFolder(list2)
            MakeItDefault(Cursors.Default)
            ' Unlocking goes through Invoke because the toolbar, tabs and list belong to the
            ' window's thread.
            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterDeleteFolder))

        Catch ex As Exception
            ' The server refused the listing or the delete, or could not be reached: the user is
            ' told and the window unlocked.
            MessageBox.Show(ex.Message)
            MakeItDefault(Cursors.Default)
            Me.Invoke(New MethodInvoker(AddressOf TurnOnAfterDeleteFolder))
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Delegate whose signature matches RefreshListAfterDeleteFolder, so the method can pass itself
    ''' to Invoke.
    ''' </summary>
    Private Delegate Sub RefreshListAfterDeleteFolderDelegate(ByVal list As FTPdirectory)

    ''' <summary>
    ''' When called from the worker, this method re-enters itself on the window's thread through
    ''' Invoke and blocks until the list has been rebuilt. The ServerFiles list is always cleared,
    ''' so an empty listing leaves it blank. Folders are added before files.
    ''' </summary>
    Private Sub RefreshListAfterDeleteFolder(ByVal list As FTPdirectory)
        If (Me.InvokeRequired) Then
            Dim d As New RefreshListAfterDeleteFolderDelegate(AddressOf RefreshListAfterDeleteFolder)
            Me.Invoke(d, New Object() {list})
        Else
            For Each c As Control In Me.theTabHolder.SelectedTabPage.Controls
                If c.GetType Is GetType(ListView) AndAlso c.Name.StartsWith("ServerFiles") Then
                    delFolderListview = CType(c, ListView)
                    delFolderListview.Items.Clear()
                End If
            Next
            If (list.GetFiles().Count > 0) OrElse (list.GetDirectories().Count > 0) Then
                For Each item As FTPfileInfo In list.GetDirectories
                    ' Any name starting with "." is skipped, which covers ".", ".." and dot-named
                    ' entries such as ".config".
                    If (Not item.Filename.StartsWith(".")) AndAlso ((Not item.Filename.StartsWith("..")) OrElse (item.Filename.Length > 2)) Then
                        ' Names containing "->" are left out of the list.
                        If item.Filename.Contains("->") Then
                            Continue For
                        Else
                            ' Folders all use image index 0. Their size column is raw bytes, so
                            ' 4096 shows as "4096 Bytes".
                            lvitem = delFolderListview.Items.Add(item.Filename, 0)
                            lvitem.SubItems.Add(Format(item.Size, "##0 Bytes"))
                            lvitem.SubItems.Add("Folder")
                            lvitem.SubItems.Add(item.FileDateTime)
                            lvitem.SubItems.Add(item.Permission)
                        End If
                    End If
                Next

                ' Each file appends one image to ImageList1 and uses iImg as its index, then
                ' advances iImg. Row icons stay correct only while iImg equals the next free index
                ' in ImageList1.
                For Each itm As FTPfileInfo In list.GetFiles
                    ' In Visual Basic, comparing a string to Nothing with = treats Nothing as "".
                    ' A missing extension and an empty one both take the generic icon branch.
                    If itm.Extension = Nothing Then
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = delFolderListview.Items.Add(itm.Filename, iImg)
                        ' Sizes are divided by 1024 and rounded. For example 2,560,000 bytes gives
                        ' "2,500 KB" and 1536 bytes gives "2 KB". Anything under 512 bytes rounds
                        ' to 0, shown as "0 KB".
                        lvitem.SubItems.Add(Format(itm.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(itm.FileDateTime)
                        lvitem.SubItems.Add(itm.Permission)
                        iImg += 1
                    Else
                        ' The icon for the file's extension is fetched at large size and copied
                        ' into a new bitmap for the image list.
                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(itm.Extension, IconSize.Large).ToBitmap))
                        lvitem = delFolderListview.Items.Add(itm.Filename, iImg)
                        lvitem.SubItems.Add(Format(itm.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(itm.FileDateTime)
                        lvitem.SubItems.Add(itm.Permission)
                        iImg += 1
                    End If
                Next
            End If
        End If
    End Sub


#End Region

#Region " ##### Bottone Refresh ###################################################### "

    ''' <summary>
    ''' Does the same reads as GetCredentialsForDeleteFolder, but fills the m_ fields that the
    ''' refresh thread uses, so a refresh does not overwrite the delete's fields.
    ''' </summary>
    Private Sub RetrieveData()
        For Each c As Control In Me.theTabHolder.SelectedTabPage.Controls
            If c.GetType Is GetType(ListView) AndAlso c.Name.StartsWith("Credentials") Then
                m_Servername = CType(c, ListView).Items(0).SubItems(0).Text
                m_UserName = CType(c, ListView).Items(0).SubItems(1).Text
                m_Password = CType(c, ListView).Items(0).SubItems(2).Text
            End If
        Next
        For Each c As Control In Me.theTabHolder.SelectedTabPage.Controls
            If c.GetType Is GetType(PanelControl) Then
                For Each cc As Control In c.Controls
                    If cc.GetType Is GetType(ComboBoxEdit) Then
                        m_Path = CType(cc, DevExpress.XtraEditors.ComboBoxEdit).Text
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Refresh does not lock the form. Pressing it again while a listing is running overwrites
    ''' m_clsBackgroundThread and starts a second thread. The first thread keeps running.
    ''' </summary>
    Private Sub DoRefreshFiles()
        RetrieveData()
        m_clsBackgroundThread = New Threading.Thread(AddressOf listTheFtpServerFiles)
        m_clsBackgroundThread.IsBackground = True
        m_clsBackgroundThread.Name = "ListViewFillingThread"
        m_clsBackgroundThread.Start()
    End Sub

    ''' <summary>
    ''' Only WebException is caught here. That covers a refused listing or an unreachable server.
    ''' </summary>
    Private Sub listTheFtpServerFiles()
        Try
            Dim client As New Utilities.FTP.FTPclient(m_Servername, m_UserName, m_Password, False)
            Dim list As FTPdirectory = client.ListDirectoryDetail(m_Path, False)
            RefreshList(list)
            MakeItDefault(Cursors.Default)
        Catch webex As WebException
            ' The server refused the listing, or could not be reached.
            MessageBox.Show(webex.Message)
            MakeItDefault(Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Delegate matching RefreshList, used to re-enter it on the window's thread.
    ''' </summary>
    Private Delegate Sub RefreshListDelegate(ByVal list As FTPdirectory)

    ''' <summary>
    ''' Follows the same rules as RefreshListAfterDeleteFolder (dot and "-&gt;" names skipped,
    ''' folders at image 0, one new image per file), but keeps the found list view in m_Listview.
    ''' </summary>
    Private Sub RefreshList(ByVal list As FTPdirectory)
        If (Me.InvokeRequired) Then
            Dim d As New RefreshListDelegate(AddressOf RefreshList)
            Me.Invoke(d, New Object() {list})
        Else
            For Each c As Control In Me.theTabHolder.SelectedTabPage.Controls
                If c.GetType Is GetType(ListView) AndAlso c.Name.StartsWith("ServerFiles") Then
                    m_Listview = CType(c, ListView)
                    m_Listview.Items.Clear()
                End If
            Next
            If (list.GetFiles().Count > 0) OrElse (list.GetDirectories().Count > 0) Then
                For Each item As FTPfileInfo In list.GetDirectories
                    If (Not item.Filename.StartsWith(".")) AndAlso ((Not item.Filename.StartsWith("..")) OrElse (item.Filename.Length > 2)) Then
                        If item.Filename.Contains("->") Then
                            Continue For
                        Else
                            lvitem = m_Listview.Items.Add(item.Filename, 0)
                            lvitem.SubItems.Add(Format(item.Size, "##0 Bytes"))
                            lvitem.SubItems.Add("Folder")
                            lvitem.SubItems.Add(item.FileDateTime)
                            lvitem.SubItems.Add(item.Permission)
                        End If
                    End If
                Next

                For Each itm As FTPfileInfo In list.GetFiles
                    If itm.Extension = Nothing Then
                        ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                        lvitem = m_Listview.Items.Add(itm.Filename, iImg)
                        lvitem.SubItems.Add(Format(itm.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(itm.FileDateTime)
                        lvitem.SubItems.Add(itm.Permission)
                        iImg += 1
                    Else
                        ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(itm.Extension, IconSize.Large).ToBitmap))
                        lvitem = m_Listview.Items.Add(itm.Filename, iImg)
                        lvitem.SubItems.Add(Format(itm.Size / 1024, "#,##0 KB"))
                        lvitem.SubItems.Add("File")
                        lvitem.SubItems.Add(itm.FileDateTime)
                        lvitem.SubItems.Add(itm.Permission)
                        iImg += 1
                    End If
                Next
            End If
        End If
    End Sub

#End Region

#Region " ##### Bottone Add a new tab ################################################ "

    ''' <summary>
    ''' The login values are read on the window's thread before the connection thread starts,
    ''' because ExecutingAddNewPage only uses the copied fields.
    ''' </summary>
    Private Sub FinalTouchOfAddNewTabPage()
        ObtainCredentials()
        fieldThread = New Threading.Thread(AddressOf ExecutingAddNewPage)
        fieldThread.IsBackground = True
        fieldThread.Name = "EstablishNewFTPConnection"
        fieldThread.Start()
    End Sub

    Private Sub ObtainCredentials()
        ' A new tab always starts at the root "/".
        fieldPath = "/"
        ' Calling ToString on an editor whose EditValue is Nothing throws here, on the window's
        ' thread. The thread's error handlers never see that exception.
        fieldServer = logintrackComboURL.EditValue.ToString
        fieldUser = logintracktxtUsername.EditValue.ToString
        fieldPass = logintracktxtPassword.EditValue.ToString
    End Sub

    ''' <summary>
    ''' The root folder is listed and the result goes to AddNewTabPage. The WebException handler has
    ''' to come before the general Exception one, because the general handler would otherwise catch
    ''' every error first.
    ''' </summary>
    Private Sub ExecutingAddNewPage()
        Try
            Dim client As New Utilities.FTP.FTPclient(fieldServer, fieldUser, fieldPass, False)
            Dim list As FTPdirectory = client.ListDirectoryDetail(fieldPath, False)
            AddNewTabPage(list)
        Catch webex As WebException
            MessageBox.Show(webex.Message)
        Catch ex As Exception
            ' Errors other than WebException are shown with the caption "general exception".
            MessageBox.Show(ex.Message, "general exception")
        End Try
    End Sub

#End Region

End Class
