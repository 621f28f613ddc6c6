' Builds and drives one tab per FTP server, each holding a read-only path combo with an Up button,
' a visible file list and a hidden list that stores the host, user name and password in its first
' row. AddNewTabPage creates these controls from an already fetched listing, and later navigation
' finds them again by scanning the selected tab's controls for their type and for the name
' prefixes "ServerFiles" and "Credentials". Double-clicking a folder, going up and refreshing all
' rewrite the combo's path and then call listTheFtpServerFiles. That method opens a new FTP client
' from the hidden credentials and refills the file list. The methods share the form-level counters
' iName and iImg, the ImageList1 that each listed file adds an icon to, and fieldList, fieldCred,
' lvitem and targetFolder.
Imports System.Net
Imports System.Threading
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports FtpUpgradeKit.Utilities.FTP


Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Global variables first part"
#End Region


#Region "Add new Tab"

    ''' <summary>
    ''' Expects fieldServer, fieldPath, fieldUser and fieldPass to be set before the call, and list
    ''' to hold the listing of fieldPath that was already fetched.
    ''' </summary>
    Private Sub AddNewTabPage(ByVal list As FTPdirectory)

        ' From a worker thread the call re-enters itself on the UI thread, and Invoke blocks the
        ' caller until the tab is built.
        If InvokeRequired Then
            Invoke(New AddNewTabPageDelegate(AddressOf AddNewTabPage), list)
        Else
            ' If a WebException escapes, the selected tab is disposed and the login fields are
            ' cleared. The Finally block restores the cursor and re-attaches the page-changed
            ' handler on every path, including the early Return.
            Try
                ' Unsubscribe from the event handler when adding a new server to prevent the secondary events Thread for
                ' enabling/disabling the inputform events and buttons.
                RemoveHandler theTabHolder.SelectedPageChanged, AddressOf theTabHolder_SelectedPageChanged

                theTabHolder.Cursor = Cursors.WaitCursor
                ' The counter gives each tab's controls a unique suffix. If it becomes 3 here, the
                ' names are "page3", "combo3", "ServerFiles3" and "Credentials3".
                iName = iName + 1

                ' Add a new TabPage 
                Dim TabPage1 As New XtraTabPage
                TabPage1.Name = "page" & iName
                TabPage1.Text = fieldServer
                ' Keeps the file list sized to the page, because its height is computed and not
                ' docked.
                AddHandler TabPage1.Resize, AddressOf XtraTabPage1_Resize

                ' Create a new Panel with a Button up

                ' Add Panel properties
                Dim panel As New DevExpress.XtraEditors.PanelControl
                ' The panel is 36 pixels high and docked to the top, so the file list starts at y
                ' = 38 below it.
                panel.Height = 36
                panel.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                panel.Location = New Point(0, 0)
                panel.Dock = DockStyle.Top

                ' Add button properties
                Dim btnBackward As New SimpleButton
                btnBackward.Width = 90
                btnBackward.Height = 28
                btnBackward.Text = "Up"
                ' The combo runs from x = 5 to 262 (5 + 257), so the button starts just to its
                ' right at 268.
                btnBackward.Location = New Point(268, 3)
                btnBackward.Image = My.Resources.undo
                AddHandler btnBackward.Click, AddressOf btnBackwardClick

                ' Add A combo for every tab
                Dim combo As New DevExpress.XtraEditors.ComboBoxEdit
                combo.Location = New Point(5, 7)
                combo.Name = "combo" & iName
                ' The path changes only through code, by double-clicking a folder or pressing Up.
                ' The white read-only background keeps it looking like a normal field.
                combo.Properties.ReadOnly = True
                combo.Properties.AppearanceReadOnly.BackColor = Color.White
                combo.Width = 257
                combo.Height = 20
                combo.Margin = New System.Windows.Forms.Padding(3)
                ' Later methods treat this text as an absolute path ending in "/": a double-click
                ' appends "name/", and going up cuts back to the previous "/".
                combo.Text = fieldPath

                ' Add this button to the panel
                panel.Controls.Add(combo)
                panel.Controls.Add(btnBackward)


                ' Add a ListView to the TabPage
                Dim lv As New ListView
                ' The "ServerFiles" prefix is the only way the other methods find this list, so
                ' renaming it breaks every lookup.
                lv.Name = "ServerFiles" & iName
                ' set the view to  details
                lv.View = View.Details
                ' Folders use image 0, and each listed file appends its own image to this shared
                ' list.
                lv.SmallImageList = Me.ImageList1
                lv.LargeImageList = Me.ImageList1
                lv.ContextMenuStrip = Me.ServerSideContextMenu
                lv.FullRowSelect = False
                lv.MultiSelect = True
                lv.AllowDrop = True
                lv.Location = New Point(0, 38)
                lv.Margin = New System.Windows.Forms.Padding(3)
                lv.Size = New Size(TabPage1.Width, TabPage1.Height - 40)
                lv.UseCompatibleStateImageBehavior = False
                lv.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                ' The list takes file drops from outside; ListView_DragEnter accepts only the
                ' file-drop format.
                AddHandler lv.DoubleClick, AddressOf ServerFiles_DoubleClick
                AddHandler lv.DragEnter, AddressOf ListView_DragEnter
                AddHandler lv.DragDrop, AddressOf ListView_DragDrop


                ' Add the input columns to the ListView
                Dim columnName As ColumnHeader = New ColumnHeader
                ' Column order matters: listView_DoubleClick reads SubItems(0) as the name and
                ' SubItems(2) as the "Folder" or "File" type.
                columnName.Text = "Name"
                columnName.Name = "columnName"
                columnName.Width = 120
                Dim columnSize As ColumnHeader = New ColumnHeader
                columnSize.Text = "Size"
                columnSize.Name = "columnSize"
                columnSize.Width = 80
                Dim columnType As ColumnHeader = New ColumnHeader
                columnType.Text = "Type"
                columnType.Name = "columnType"
                columnType.Width = 50
                Dim columnModified As ColumnHeader = New ColumnHeader
                columnModified.Text = "Modified"
                columnModified.Name = "columnModified"
                columnModified.Width = 60
                Dim columnAttributes As ColumnHeader = New ColumnHeader
                columnAttributes.Text = "Attributes"
                columnAttributes.Name = "columnAttributes"
                columnAttributes.Width = 70

                ' Add Columns to ListView
                lv.Columns.Add(columnName)
                lv.Columns.Add(columnSize)
                lv.Columns.Add(columnType)
                lv.Columns.Add(columnModified)
                lv.Columns.Add(columnAttributes)


                ' Add a second ListView to the TabPage for hidden login credentials
                Dim lvCred As New ListView
                ' This hidden list holds a single row of host, user name and password, which is
                ' read back as Items(0).SubItems(0 to 2) whenever the tab is used.
                lvCred.Name = "Credentials" & iName
                ' set the view to  details
                lvCred.View = View.Details
                lvCred.Location = New Point(0, 0)
                lvCred.Height = 20
                lvCred.Width = 20
                lvCred.Visible = False

                ' Add the input columns to the ListView Credentials
                Dim columnHostname As ColumnHeader = New ColumnHeader
                columnHostname.Text = "Host name"
                columnHostname.Name = "columnHostname"
                columnHostname.Width = 10
                Dim columnUsername As ColumnHeader = New ColumnHeader
                columnUsername.Text = "User name"
                columnUsername.Name = "columnUsername"
                columnUsername.Width = 5
                Dim columnPassword As ColumnHeader = New ColumnHeader
                columnPassword.Text = "Password"
                columnPassword.Name = "columnPassword"
                columnPassword.Width = 5

                ' Add Columns to ListView
                lvCred.Columns.Add(columnHostname)
                lvCred.Columns.Add(columnUsername)
                lvCred.Columns.Add(columnPassword)

                ' The panel, the file list and the hidden credentials list all become direct
                ' children of the page, which is where the lookups search.
                TabPage1.Controls.Add(panel)
                ' Add the ListView to the TabPage
                TabPage1.Controls.Add(lv)
                ' Add the hidden ListView for credentials
                TabPage1.Controls.Add(lvCred)

                ' The tab is added and selected while the page-changed handler is detached. The
                ' hidden list has no row until further below, so the handler's Items(0) read would
                ' find nothing.
                theTabHolder.TabPages.Add(TabPage1)

                ' Select the last added tab
                theTabHolder.SelectedTabPageIndex = theTabHolder.TabPages.Count - 1

                ' Declare the listview
                For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                    ' Stores the new tab's two lists in fieldList and fieldCred, which the fill
                    ' below writes to.
                    If ctl.GetType Is GetType(ListView) AndAlso ctl.Name.StartsWith("ServerFiles") Then
                        fieldList = DirectCast(ctl, ListView)
                    End If
                    If ctl.GetType Is GetType(ListView) AndAlso ctl.Name.StartsWith("Credentials") Then
                        fieldCred = DirectCast(ctl, ListView)
                    End If
                Next

                ' Now lets populate the controls
                If list.GetFiles("").Count > 0 OrElse list.GetDirectories().Count > 0 Then

                    ' Add any directories to the FTPhiddenListview
                    For Each subFolder As FTPfileInfo In list.GetDirectories()
                        ' Names starting with "." are skipped, which drops "." and ".." and every
                        ' other dot-prefixed folder. Names containing "->" are skipped as well.
                        If Not subFolder.Filename.StartsWith(".") Then
                            If Not subFolder.Filename.StartsWith("..") OrElse subFolder.Filename.Length > 2 Then
                                If subFolder.Filename.Contains("->") Then
                                    Continue For
                                End If
                                ' Folder size is shown in raw bytes, so 4096 shows as "4096
                                ' Bytes".
                                lvitem = fieldList.Items.Add(subFolder.Filename, 0)
                                lvitem.SubItems.Add(Format(subFolder.Size, "##0 Bytes"))
                                lvitem.SubItems.Add("Folder")
                                ' The modified time and permissions fill the Modified and
                                ' Attributes columns.
                                lvitem.SubItems.Add(subFolder.FileDateTime)
                                lvitem.SubItems.Add(subFolder.Permission)
                            End If
                        End If
                    Next

                    ' Add any files to the FTPhiddenListview
                    For Each file As FTPfileInfo In list.GetFiles("")
                        ' In VB an empty string also equals Nothing, so files with no extension
                        ' get the Encrypted24 image.
                        If file.Extension = Nothing Then
                            Me.ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                            ' The item points at index iImg, so iImg must equal the image count
                            ' before the Add. Any other code that adds images to ImageList1 would
                            ' shift this pairing.
                            lvitem = fieldList.Items.Add(file.Filename, iImg)
                            ' Size is shown in whole kilobytes with group separators. For example,
                            ' 1,536,000 bytes is 1500 KB and shows as "1,500 KB", and 1500 bytes
                            ' is about 1.46 KB and shows as "1 KB". A size of 0 shows "0 KB".
                            lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                            lvitem.SubItems.Add("File")
                            lvitem.SubItems.Add(file.FileDateTime)
                            lvitem.SubItems.Add(file.Permission)
                            iImg = iImg + 1
                        Else
                            ' Other files get the large shell icon for their extension, converted
                            ' to a bitmap and appended.
                            Me.ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(file.Extension, IconHandler.IconSize.Large).ToBitmap()))
                            lvitem = fieldList.Items.Add(file.Filename, iImg)
                            lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                            lvitem.SubItems.Add("File")
                            lvitem.SubItems.Add(file.FileDateTime)
                            lvitem.SubItems.Add(file.Permission)
                            iImg = iImg + 1
                        End If
                    Next
                End If

                ' Remaining FTPhiddenListview addings
                lvitem = fieldCred.Items.Add(fieldServer)
                lvitem.SubItems.Add(fieldUser)
                lvitem.SubItems.Add(fieldPass)

                ' Once a server tab exists, the blank-connection placeholder is hidden.
                If panelBlankConnection.Visible = True Then
                    panelBlankConnection.Visible = False
                End If

                GetON()

            Catch ex As WebException
                ' A name-resolution failure is reported as a bad address, and any other
                ' WebException status as bad credentials. The selected tab is the one just added
                ' if the error came after it was selected.
                If ex.Status = System.Net.WebExceptionStatus.NameResolutionFailure Then
                    theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Dispose()
                    MessageBox.Show("Please enter correct FTP Server address")
                Else
                    theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Dispose()
                    MessageBox.Show("Please check your username and pasword")
                End If

                ' The login fields are cleared so the user has to enter them again.
                logintrackComboURL.EditValue = String.Empty
                logintracktxtUsername.EditValue = String.Empty
                logintracktxtPassword.EditValue = String.Empty

                GetOFF()
                Return
            Finally
                ' This runs even after the Return in the Catch block, so the cursor is always
                ' restored.
                theTabHolder.Cursor = Cursors.Default
                ' Resubscribe the events handler ever the theTabHolder_SelectedPageChanged event
                AddHandler theTabHolder.SelectedPageChanged, AddressOf theTabHolder_SelectedPageChanged
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Resizes the file list of the selected tab, not the page that raised the event. A 600×400
    ''' page gives a 600×360 list, leaving 40 pixels for the panel area.
    ''' </summary>
    Private Sub XtraTabPage1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)

        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(ListView) AndAlso ctl.Name.StartsWith("ServerFiles") Then
                Dim ListViewCtrl = DirectCast(ctl, ListView)
                ListViewCtrl.Size = New Size(theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Width, theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Height - 40)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only file-drop data sets an effect. For anything else Effect keeps its default of None and
    ''' the drop is refused.
    ''' </summary>
    Private Sub ListView_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ' Loads the stored login credentials of the selected tab into the login fields.
    Private Sub theTabHolder_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs)

        ' Reads only the first row of the hidden list, so the row that AddNewTabPage writes must
        ' already exist. An empty host leaves the login fields unchanged.
        For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
            If ctl.GetType Is GetType(ListView) AndAlso ctl.Name.StartsWith("Credentials") Then
                Dim ListViewCtrl = DirectCast(ctl, ListView)
                If ListViewCtrl.Items(0).SubItems(0).Text = String.Empty Then
                    Exit Sub
                End If

                logintrackComboURL.EditValue = ListViewCtrl.Items(0).SubItems(0).Text
                logintracktxtUsername.EditValue = ListViewCtrl.Items(0).SubItems(1).Text
                logintracktxtPassword.EditValue = ListViewCtrl.Items(0).SubItems(2).Text
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reloads the selected tab's current path. A path that does not start with "/", such as
    ''' "pub/", shows a message and nothing is listed.
    ''' </summary>
    Private Sub RefreshServer()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshServer))
        Else
            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls

                If ctl.GetType Is GetType(PanelControl) Then
                    For Each ctl2 As Control In ctl.Controls
                        If ctl2.GetType Is GetType(ComboBoxEdit) Then
                            If Not DirectCast(ctl2, ComboBoxEdit).Text.StartsWith("/") Then
                                MessageBox.Show("Wrong path. Please enter a valid path.")
                                Exit Sub
                            End If
                            listTheFtpServerFiles(DirectCast(ctl2, ComboBoxEdit).Text)
                        End If
                    Next
                End If

            Next

        End If
    End Sub

    ''' <summary>
    ''' The worker thread immediately marshals GoBackward back to the UI thread. Being a background
    ''' thread, it never keeps the process alive.
    ''' </summary>
    Private Sub GoBackward_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim goBackwardThread As New Thread(AddressOf GoBackward)
        goBackwardThread.Priority = ThreadPriority.Normal
        goBackwardThread.IsBackground = True
        goBackwardThread.Start()
    End Sub
    ''' <summary>
    ''' Moves the combo path up one level. "/pub/docs/" loses its last character to become
    ''' "/pub/docs", is cut after the last "/" to "/pub/", and is then listed. At "/" nothing
    ''' happens.
    ''' </summary>
    Private Sub GoBackward()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf GoBackward))
        Else
            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                If ctl.GetType Is GetType(PanelControl) Then
                    For Each ctl2 As Control In ctl.Controls
                        If ctl2.GetType Is GetType(ComboBoxEdit) Then
                            If Not DirectCast(ctl2, ComboBoxEdit).Text.StartsWith("/") Then
                                MessageBox.Show("Wrong path. Please enter a valid path.")
                                Exit Sub
                            End If
                            If DirectCast(ctl2, ComboBoxEdit).Text <> "/" Then
                                DirectCast(ctl2, ComboBoxEdit).Text = DirectCast(ctl2, ComboBoxEdit).Text.Remove(DirectCast(ctl2, ComboBoxEdit).Text.Length - 1, 1)
                                DirectCast(ctl2, ComboBoxEdit).Text = DirectCast(ctl2, ComboBoxEdit).Text.Substring(0, DirectCast(ctl2, ComboBoxEdit).Text.LastIndexOf("/") + 1)
                                targetFolder = DirectCast(ctl2, ComboBoxEdit).Text
                                listTheFtpServerFiles(targetFolder)
                            End If
                        End If
                    Next
                End If

            Next

        End If
    End Sub

    ''' <summary>
    ''' Fetches a fresh listing of path for the selected tab. Unlike AddNewTabPage, it does not
    ''' filter dot or "-&gt;" folders and adds no permissions, so the Attributes column stays blank.
    ''' </summary>
    Private Sub listTheFtpServerFiles(ByVal path As String)
        Try
            lvRemote.Cursor = Cursors.WaitCursor


            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                If ctl.GetType Is GetType(ListView) AndAlso ctl.Name.StartsWith("ServerFiles") Then
                    ' The list is cleared before the fetch, so a failed fetch leaves it empty.
                    DirectCast(ctl, ListView).Items.Clear()
                    For Each ctl2 As Control In theTabHolder.SelectedTabPage.Controls
                        If ctl2.GetType Is GetType(ListView) AndAlso ctl2.Name.StartsWith("Credentials") Then
                            ' A new client is built on every call from the hidden row's host, user
                            ' and password, so no connection is kept between listings.
                            Dim aFtpClient As New Utilities.FTP.FTPclient(DirectCast(ctl2, ListView).Items(0).SubItems(0).Text, DirectCast(ctl2, ListView).Items(0).SubItems(1).Text, DirectCast(ctl2, ListView).Items(0).SubItems(2).Text, False)

                            Dim list As FTPdirectory = aFtpClient.ListDirectoryDetail(path, False)
                            If list.GetFiles("").Count > 0 OrElse list.GetDirectories().Count > 0 Then

                                ' Add any directories to the FTPListview
                                For Each subFolder As FTPfileInfo In list.GetDirectories()
                                    lvitem = DirectCast(ctl, ListView).Items.Add(subFolder.Filename, 0)
                                    lvitem.SubItems.Add(Format(subFolder.Size, "##0 Bytes"))
                                    lvitem.SubItems.Add("Folder")
                                    lvitem.SubItems.Add(subFolder.FileDateTime)
                                Next

                                ' Add any files to the FTPListview
                                For Each file As FTPfileInfo In list.GetFiles("")
                                    ' Uses the same image rule as AddNewTabPage: each file appends
                                    ' one image, and its item uses the running index iImg.
                                    If file.Extension = Nothing Then
                                        Me.ImageList1.Images.Add(New Bitmap(My.Resources.Encrypted24))
                                        lvitem = DirectCast(ctl, ListView).Items.Add(file.Filename, iImg)
                                        lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                                        lvitem.SubItems.Add("File")
                                        lvitem.SubItems.Add(file.FileDateTime)
                                        iImg = iImg + 1
                                    Else
                                        Me.ImageList1.Images.Add(New Bitmap(IconHandler.IconHandler.IconFromExtension(file.Extension, IconHandler.IconSize.Large).ToBitmap()))
                                        lvitem = DirectCast(ctl, ListView).Items.Add(file.Filename, iImg)
                                        lvitem.SubItems.Add(Format(file.Size / 1024, "#,##0 KB"))
                                        lvitem.SubItems.Add("File")
                                        lvitem.SubItems.Add(file.FileDateTime)
                                        iImg = iImg + 1
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

            Next

        Catch ex As WebException
            ' Reports the error the same way as AddNewTabPage but keeps the tab, then clears the
            ' login fields.
            If ex.Status = System.Net.WebExceptionStatus.NameResolutionFailure Then
                MessageBox.Show("Please enter correct FTP Server address")
            Else
                MessageBox.Show("Please check your username and pasword")
            End If

            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty

            GetOFF()
            Return
        Finally
            lvRemote.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Folders and files are told apart by the Type column text, "Folder" or "File".
    ''' </summary>
    Private Sub listView_DoubleClick()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf listView_DoubleClick))
        Else
            For Each ctl As Control In theTabHolder.SelectedTabPage.Controls
                If ctl.GetType Is GetType(ListView) AndAlso ctl.Name.StartsWith("ServerFiles") AndAlso DirectCast(ctl, ListView).SelectedItems.Count > 0 Then
                    For Each lvitem In DirectCast(ctl, ListView).SelectedItems
                        ' The first selected folder is opened, so "docs" under "/pub/" gives
                        ' "/pub/docs/". Each selected file met before that folder presses the
                        ' download button once.
                        If lvitem.SubItems(2).Text = "Folder" Then
                            ' Modify the combo's text according to the user's choice.
                            For Each ctlPanel As Control In theTabHolder.SelectedTabPage.Controls
                                If ctlPanel.GetType Is GetType(PanelControl) Then
                                    For Each ctl2 As Control In DirectCast(ctlPanel, PanelControl).Controls

                                        If ctl2.GetType Is GetType(ComboBoxEdit) Then
                                            With DirectCast(ctl2, ComboBoxEdit)
                                                .Text += lvitem.SubItems(0).Text & "/"
                                            End With
                                            targetFolder = DirectCast(ctl2, ComboBoxEdit).Text

                                            ' This clears and refills the same list whose
                                            ' SelectedItems the outer loop walks, so the loop
                                            ' stops right after a folder is opened.
                                            listTheFtpServerFiles(targetFolder)
                                        End If

                                    Next
                                End If
                            Next
                            ' One folder is opened; a second selected one is not inside it.
                            Exit For

                        ElseIf lvitem.SubItems(2).Text = "File" Then
                            ' Download runs through the button's own click handler, once for each
                            ' selected file item.
                            btnArrowDownload.PerformClick()
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists the server root into lvRemote using the values currently typed in the login fields,
    ''' not a tab's stored credentials.
    ''' </summary>
    Private Sub listDir()
        Try
            lvRemote.Items.Clear()
            Dim ftp As Utilities.FTP.FTPclient = New Utilities.FTP.FTPclient()
            ftp.Hostname = logintrackComboURL.EditValue
            ftp.Username = logintracktxtUsername.EditValue
            ftp.Password = logintracktxtPassword.EditValue

            ListAllFiles(ftp, "/")
        Catch ex As System.Net.WebException
            ' On a WebException it shows the same two messages as the other listing methods and
            ' clears the login fields before calling GetOFF.
            If ex.Status = System.Net.WebExceptionStatus.NameResolutionFailure Then
                MessageBox.Show("Please enter correct FTP Server address")
            Else
                MessageBox.Show("Please check your username and pasword")
            End If
            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty
            GetOFF()
            Return
        End Try
    End Sub

#End Region

#Region "Designer Variables2"


#End Region

End Class
