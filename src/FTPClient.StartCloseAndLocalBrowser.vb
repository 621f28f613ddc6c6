' Runs the FTP client window's start-up and shutdown, its rotating affiliate banner and its local
' file browser. On load it sets the culture, fills the affiliate lookup from MySQL, starts the
' banner timer and reopens the saved server connections on a background thread, one tab per
' connection. On closing it asks before aborting running uploads, then saves each open tab's
' connection, or deletes Lastconnection.xml when no tabs are open. Banners are downloaded on
' worker threads and shown through BeginInvoke. Browser folders selected in ExpTree1 fill lv1, and
' a background pass then loads the icons, with Event1 making the next selection wait for that
' pass.
#Region "IMPORTS & OPTIONS"
Imports System.Net
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Text
Imports System
Imports System.Threading
Imports System.ComponentModel
Imports System.Reflection
Imports System.Data.DataView
Imports System.Collections
Imports FtpUpgradeKit.Utilities
Imports ExpTreeLib
#End Region

Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region "---DeclareVariables---"

    ''' <summary>
    ''' Starts signalled so the first folder selection does not wait. It is cleared while an icon
    ''' pass over lv1 is being handed to the UI thread and set again when it has been.
    ''' </summary>
    Shared Event1 As New ManualResetEvent(True)
    Public Shared title As String = String.Empty
    Private bannerStream As MemoryStream
#End Region

#Region "EXIT OR CLOSE"

    ''' <summary>
    ''' True when closing may go ahead now. While uploads run it is False: after No they go on, and
    ''' after Yes the abort thread closes the program once they are aborted.
    ''' </summary>
    Private Function OnExitAbortEverything() As Boolean
        ' An empty upload list means there is nothing to abort, so closing goes ahead at once.
        If ListView1.Items.Count = 0 Then
            Return True
        Else
            ' Answering No returns False below, so FormClosing cancels the close and the uploads
            ' go on.
            Dim yesORno As DialogResult = MessageBox.Show("All current uploads will be aborted. Are you sure?", "...", MessageBoxButtons.YesNo)
            If yesORno = Windows.Forms.DialogResult.Yes Then
                ' The abort runs off the UI thread so this handler can return and cancel the
                ' current close at once; Application.Exit later starts a fresh close.
                Dim abortOnExitThread As New Thread(AddressOf AbortTheUploadsOnExit)
                abortOnExitThread.IsBackground = True
                abortOnExitThread.Name = "AbortingUpload"
                abortOnExitThread.Priority = ThreadPriority.Normal
                abortOnExitThread.Start()
            End If
        End If
        Return False
    End Function

    Private Sub AbortTheUploadsOnExit()
        ' The same abort as the Abort button. With the rows gone, closing asks nothing again; it runs
        ' on the window's thread.
        AbortTheUpload()
        Me.Invoke(New MethodInvoker(AddressOf Application.Exit))
    End Sub

    ''' <summary>
    ''' Rebuilds one Connection per tab. The host comes from the first row of the tab's Credentials
    ''' list view, and the folder is the text of the last ComboBoxEdit found in its panels.
    ''' </summary>
    Private Sub SaveConns()
        Dim tempList As New List(Of Connection)

        For Each aControl As Control In theTabHolder.TabPages
            If aControl.GetType Is GetType(DevExpress.XtraTab.XtraTabPage) Then
                ' Reset for each tab, so a tab with no combo box adds nothing after the host.
                Dim lastPart As String = String.Empty

                For Each aCont As Control In aControl.Controls
                    If aCont.GetType Is GetType(PanelControl) Then
                        For Each aCont2 As Control In CType(aCont, PanelControl).Controls
                            If aCont2.GetType Is GetType(ComboBoxEdit) Then
                                lastPart = aCont2.Text
                            End If

                        Next
                    End If
                Next

                For Each aContr As Control In aControl.Controls
                    If aContr.GetType Is GetType(ListView) Then
                        If aContr.Name.StartsWith("Credentials") Then
                            Dim firstPart As String = String.Empty
                            ' A trailing "/" or "\" is dropped first, so "host/" becomes "host"
                            ' before the folder text is appended.
                            If CType(aContr, ListView).Items.Item(0).SubItems(0).Text.EndsWith("/") OrElse CType(aContr, ListView).Items.Item(0).SubItems(0).Text.EndsWith("\") Then
                                firstPart = CType(aContr, ListView).Items.Item(0).SubItems(0).Text.Substring(0, CType(aContr, ListView).Items.Item(0).SubItems(0).Text.Length - 1)
                            Else
                                firstPart = CType(aContr, ListView).Items.Item(0).SubItems(0).Text
                            End If
                            ' This expects at least one row with three subitems. Column 0 plus the
                            ' folder gives the server, and columns 1 and 2 are the other two
                            ' constructor arguments.
                            NewConnection = New Connection(firstPart + lastPart, CType(aContr, ListView).Items.Item(0).SubItems(1).Text, CType(aContr, ListView).Items.Item(0).SubItems(2).Text)
                            tempList.Add(NewConnection)
                            Dim myLastconnection As New LastConnection
                            ' The save is called once per tab with the growing list. With three
                            ' tabs, the third call receives all three connections.
                            myLastconnection.SaveLastConnections(tempList)
                        End If
                    End If
                Next

            End If
        Next
    End Sub

    Private Sub OpenAllConnectionThread()
        Try
            ' Runs on a background thread so the window appears while the servers are listed; a
            ' running listing does not keep the process alive.
            fieldThread = New Thread(AddressOf ExecutingLastConnections)
            fieldThread.IsBackground = True
            fieldThread.Name = "NewConnection"
            fieldThread.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ExecutingLastConnections()
        Try
            ' With no saved file, nothing is reopened and no tabs are created.
            If File.Exists(Path.Combine(Application.StartupPath, "Lastconnection.xml")) Then
                connections = LastConnection.GetLastConnections()

                For Each aConnection As Connection In connections
                    fieldServer = aConnection.Server
                    fieldUser = aConnection.User
                    fieldPass = aConnection.Pass

                    ' The saved server holds host and folder together. "host/site/www" gives
                    ' fieldPath "/site/www" and fieldServer "host"; a host alone is its root "/".
                    If fieldServer.IndexOf("/", If(fieldServer.StartsWith("ftp://"), 6, 0)) < 0 Then fieldServer &= "/"
                    If Not fieldServer.StartsWith("ftp://") Then
                        fieldPath = fieldServer.Substring(fieldServer.IndexOf("/"), fieldServer.Length - fieldServer.IndexOf("/"))
                        fieldServer = fieldServer.Substring(0, fieldServer.IndexOf("/"))
                    Else
                        fieldServer = fieldServer.Substring(6, fieldServer.Length - 6)
                        fieldPath = fieldServer.Substring(fieldServer.IndexOf("/"), fieldServer.Length - fieldServer.IndexOf("/"))
                        fieldServer = fieldServer.Substring(0, fieldServer.IndexOf("/"))
                    End If

                    Dim aFTPClient As New FtpUpgradeKit.Utilities.FTP.FTPclient
                    aFTPClient.Hostname = fieldServer
                    aFTPClient.Username = fieldUser
                    aFTPClient.Password = fieldPass

                    ' The listing of fieldPath on that server becomes a new tab.
                    Dim aFTPDirectory As FtpUpgradeKit.Utilities.FTP.FTPdirectory = aFTPClient.ListDirectoryDetail(fieldPath, False)

                    AddNewTabPage(aFTPDirectory)
                    ' The shared path goes back to root after each tab.
                    fieldPath = "/"
                Next
            End If
        Catch ex1 As WebException
            MessageBox.Show(ex1.Message)
        End Try
    End Sub

    Private Sub FTPClient_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Pending uploads cancel this close; the abort thread exits the program itself.
        If Not OnExitAbortEverything() Then
            e.Cancel = True
            Exit Sub
        End If
        ' With no tabs open, the saved file is removed so the next start opens nothing.
        If theTabHolder.TabPages.Count <> 0 Then
            SaveConns()
        Else
            If File.Exists(Path.Combine(Application.StartupPath, "Lastconnection.xml")) Then
                File.Delete(Path.Combine(Application.StartupPath, "Lastconnection.xml"))
            End If
        End If
    End Sub

#End Region

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This turns off cross-thread checks for the whole process, so worker threads such as
        ' LoadImage's catch branch can set control properties without an
        ' InvalidOperationException.
        Control.CheckForIllegalCrossThreadCalls = False
        PublicVariables.CurrentLanguage = PublicVariables.findLanguage()
        ci = PublicVariables.CurrentLanguage

        Me.SetUICulture(ci)

        Me.GetOFF()
        LoadAffiliates(PublicVariables.Customer_ID)
        ' The handler is attached after the data source is filled, so the first download is
        ' started by setting ItemIndex below.
        AddHandler cmbAffiliate.EditValueChanged, AddressOf cmbAffiliate_EditValueChanged

        ' A failed affiliate query leaves no data source, and so no banners.
        Dim numberOfCmb As Integer = If(cmbAffiliate.Properties.DataSource Is Nothing, 0, CType(cmbAffiliate.Properties.DataSource, IListSource).GetList().Count)
        If numberOfCmb >= 1 Then
            cmbAffiliate.ItemIndex = 0
            ' The rotation starts from the last row and walks down; with 3 affiliates, count
            ' starts at 2.
            count = CType(cmbAffiliate.Properties.DataSource, IListSource).GetList().Count - 1
            tmrRotatorBanner.Enabled = True
        End If

        DefaultLookAndFeel1.LookAndFeel.SkinName = PublicVariables.findLookAndFeel()
        OpenAllConnectionThread()
    End Sub

    ''' <summary>
    ''' iSeconds counts ticks. When it reaches 0 the banner at count is selected, count steps down
    ''' and 120 more ticks must pass. With 3 rows the order runs 2, 1, 0, then wraps back to 2.
    ''' </summary>
    Private Sub tmrRotatorBanner_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRotatorBanner.Tick
        iSeconds -= 1
        If iSeconds <= 0 Then
            cmbAffiliate.ItemIndex = count
            count -= 1
            iSeconds = 120
        End If
        ' This check runs on every tick, so it also repairs the -1 that LoadImage's failure
        ' branches can leave.
        If count < 0 Then
            count = CType(cmbAffiliate.Properties.DataSource, IListSource).GetList().Count - 1
        End If
    End Sub

#Region "VOLAR"

    Private Sub LoadImage()
        Try
            ' With no affiliate picked (a failed banner stepped the index back to -1) there is
            ' nothing to load; the next timer tick picks one again.
            If cmbAffiliate.EditValue Is Nothing Then Exit Sub
            ' The download runs before the InvokeRequired check, so it happens on the worker
            ' thread started by cmbAffiliate_EditValueChanged. bannerStream keeps the bytes until the
            ' UI-thread branch uses them and resets it to Nothing.
            If bannerStream Is Nothing Then
                Dim dataClient As New WebClient()
                ' EditValue is the Image column (the ValueMember set in LoadAffiliates), used here
                ' as the download address.
                Dim buffer As Byte() = dataClient.DownloadData(cmbAffiliate.EditValue.ToString)
                bannerStream = New MemoryStream(buffer)
            End If

            ' Off the UI thread, the display work is queued with BeginInvoke and this worker
            ' returns without waiting.
            If Me.InvokeRequired Then
                Me.BeginInvoke(CallLoadImage)
                Exit Sub
            Else
                Dim editValue As String = cmbAffiliate.EditValue.ToString()

                ' Flash banners are shown from the address itself, and the downloaded bytes are
                ' discarded below.
                If editValue.EndsWith(".swf") Then
                    swfHolder.Movie = cmbAffiliate.EditValue.ToString()

                    If swfHolder.Visible = False Then
                        swfHolder.Visible = True
                        ' The holder's background is given the form's colour as an HTML colour
                        ' string.
                        swfHolder.BGColor = System.Drawing.ColorTranslator.ToHtml(BackColor)

                        pbAffiliate.Visible = False
                    End If
                    bannerStream = Nothing
                    Exit Sub
                Else
                    If swfHolder.Visible = True Then
                        swfHolder.Visible = False
                        pbAffiliate.Visible = True
                    End If
                    ' The stream is not disposed here, because a GDI+ Bitmap needs its source
                    ' stream for the image's lifetime.
                    pbAffiliate.Image = New Bitmap(bannerStream)
                    bannerStream = Nothing
                End If
            End If
        Catch exWebException As WebException

            If TypeOf exWebException.Response Is HttpWebResponse AndAlso (CType(exWebException.Response, HttpWebResponse)).StatusCode = HttpStatusCode.NotFound Then
                ' Any failed download steps back one affiliate. Setting ItemIndex raises
                ' EditValueChanged again, so the next banner is tried straight away. count can
                ' reach -1 here, which picks none, and the next timer tick wraps it.
                count -= 1
                cmbAffiliate.ItemIndex = count

            ElseIf exWebException.Response Is Nothing Then
                'do nothing its something weird with this affiliate image (cause don't have the rights to acceess)
                count -= 1
                cmbAffiliate.ItemIndex = count

            ElseIf TypeOf exWebException.Response Is HttpWebResponse AndAlso (CType(exWebException.Response, HttpWebResponse)).StatusCode = HttpStatusCode.InternalServerError Then
                count -= 1
                cmbAffiliate.ItemIndex = count

            Else
                ' Other web errors are shown to the user before stepping back like the rest.
                MessageBox.Show(exWebException.Message)
                count -= 1
                cmbAffiliate.ItemIndex = count
            End If
        End Try
    End Sub

    Private Sub cmbAffiliate_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each selection change gets its own background thread, so a slow download never blocks
        ' the window.
        Dim td As New Thread(AddressOf LoadImage)
        td.Priority = ThreadPriority.Normal
        td.IsBackground = True
        td.Start()
    End Sub

    Private Sub pbAffiliate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbAffiliate.Click
        Try
            ' Opens the hidden URL column of the current affiliate with the shell's default
            ' handler.
            Process.Start(cmbAffiliate.GetColumnValue("URL").ToString())
        Catch eError As Exception
            MsgBox(eError.Message, , "Error in starting application")
        End Try
    End Sub

    ''' <summary>
    ''' Focus entering the Flash banner opens the same affiliate URL as clicking the picture.
    ''' </summary>
    Private Sub swfHolder_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles swfHolder.Enter
        Try
            Process.Start(cmbAffiliate.GetColumnValue("URL").ToString())
        Catch eError As Exception
            MsgBox(eError.Message, , "Error in starting application")
        End Try
    End Sub

    Private Sub LoadAffiliates(ByVal custID As Integer)
        Try
            Dim dtCmb As New DataTable

            ' The customer id is bound as a parameter rather than joined into the SQL text.
            PublicVariables.strSQL = "SELECT AffiliateTitle, Image, URL FROM AffiliateProgrammes WHERE CustomerID = @CustomerID"
            PublicVariables.da = New MySql.Data.MySqlClient.MySqlDataAdapter(PublicVariables.strSQL, PublicVariables.mysqlcon)
            PublicVariables.da.SelectCommand.Parameters.AddWithValue("@CustomerID", custID)
            PublicVariables.da.Fill(dtCmb)
            Dim titleColumn As New DevExpress.XtraEditors.Controls.LookUpColumnInfo
            titleColumn.Caption = "Title"
            ' The field names come from the result's column positions, so the SELECT order (title,
            ' image, URL) must match these three columns.
            titleColumn.FieldName = dtCmb.Columns(0).ColumnName
            cmbAffiliate.Properties.Columns.Add(titleColumn)

            Dim imageColumn As New DevExpress.XtraEditors.Controls.LookUpColumnInfo
            imageColumn.Caption = "Image"
            imageColumn.FieldName = dtCmb.Columns(1).ColumnName
            cmbAffiliate.Properties.Columns.Add(imageColumn)

            Dim urlColumn As New DevExpress.XtraEditors.Controls.LookUpColumnInfo
            urlColumn.Caption = "URL"
            urlColumn.FieldName = dtCmb.Columns(2).ColumnName
            ' Hidden from the dropdown but still read through GetColumnValue("URL") by the click
            ' handlers.
            urlColumn.Visible = False
            cmbAffiliate.Properties.Columns.Add(urlColumn)

            cmbAffiliate.Properties.DisplayMember = "AffiliateTitle"
            cmbAffiliate.Properties.ValueMember = "Image"
            cmbAffiliate.Properties.DataSource = dtCmb

        Catch ex As Exception
            ' On failure DataSource stays unset, and MainForm_Load then starts no banners.
            MessageBox.Show(ex.Message)
        End Try
    End Sub


#End Region

#Region "BROWSER"


    ''' <summary>
    ''' Handles a folder picked in ExpTree1. My Computer lists only its directories (the drives),
    ''' and any other folder lists directories and files.
    ''' </summary>
    Private Sub AfterNodeSelect(ByVal pathName As String, ByVal CSI As CShItem) Handles ExpTree1.ExpTreeNodeSelected
        Dim DirsToAdd As New ArrayList
        Dim FilesToAdd As New ArrayList
        LastSelectedCSI = CSI
        If CSI.DisplayName.Equals(CShItem.strMyComputer) Then
            DirsToAdd = CSI.GetDirectories(True)
        Else
            DirsToAdd = CSI.GetDirectories(True)
            FilesToAdd = CSI.GetFiles
        End If

        'Whenever you are using multiple threads always make sure you Set() the event when 
        'you are used to avoid any deadlock situation. - Unfortunate part is that this can be hard to debug.
        'When you queue a WaitOne() make sure you don't acquire an object lock inside.
        'Similarly be cautious of the Object variable lock statement.
        Event1.WaitOne()

        ' Once Event1 is set, no icon pass is still holding lv1, so it can be cleared and refilled
        ' safely.
        Dim iTotal As Integer = (DirsToAdd.Count) + (FilesToAdd.Count)
        If iTotal > 0 Then
            ' Each group is sorted separately, so all directories come before all files.
            DirsToAdd.Sort()
            FilesToAdd.Sort()

            statusBarShowInfo.Caption = pathName + "                 " + CStr(DirsToAdd.Count) + " Directories " + CStr(FilesToAdd.Count) + " Files"

            Dim theItems As New ArrayList(iTotal)
            theItems.AddRange(DirsToAdd)
            theItems.AddRange(FilesToAdd)

            ' Redrawing is held back until EndUpdate, so the list is not repainted for every added
            ' row.
            lv1.BeginUpdate()

            lv1.Items.Clear()
            lv1.Refresh()

            'Populating The Listview
            Dim o As CShItem
            For Each o In theItems
                Dim lvi As New ListViewItem(o.DisplayName)
                With lvi
                    'ListViewItem Attributes
                    If (Not o.IsDisk And o.IsFileSystem) Then
                        Dim dwAttr As System.IO.FileAttributes
                        ' The flags become letters in the fixed order S, H, R, A; a hidden
                        ' read-only file shows "HR".
                        dwAttr = GetAttr(o.Path)
                        Dim sb As New StringBuilder

                        If (dwAttr And IO.FileAttributes.System) = IO.FileAttributes.System Then
                            sb.Append("S")
                        End If
                        If (dwAttr And IO.FileAttributes.Hidden) = IO.FileAttributes.Hidden Then
                            sb.Append("H")
                        End If
                        If (dwAttr And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                            sb.Append("R")
                        End If
                        If (dwAttr And IO.FileAttributes.Archive) = IO.FileAttributes.Archive Then
                            sb.Append("A")
                        End If
                        .SubItems.Add(sb.ToString)
                    Else
                        .SubItems.Add("")
                    End If

                    If (Not o.IsDisk And o.IsFileSystem And Not o.IsFolder) Then
                        ' Sizes above 1024 bytes show in whole KB: 1500 bytes gives 1.46,
                        ' formatted as "1 KB". A 1024-byte file shows "1024 Bytes".
                        If o.Length > 1024 Then
                            .SubItems.Add(Format(o.Length / 1024, "#,### KB"))
                        Else
                            .SubItems.Add(Format(o.Length, "##0 Bytes"))
                        End If
                    Else
                        .SubItems.Add("")
                    End If

                    ' Popoulate the item with subitem fields
                    .SubItems.Add(o.TypeName)

                    If (o.IsDisk) Then
                        .SubItems.Add("")
                    Else
                        ' A LastWriteTime equal to testTime is shown blank instead of as a date.
                        If (o.LastWriteTime = testTime) Then
                            .SubItems.Add("")
                        Else
                            .SubItems.Add(CStr(o.LastWriteTime))
                        End If
                    End If

                    ' The CShItem kept in Tag is what the icon pass, dragging and double-click
                    ' read back.
                    .Tag = o

                End With

                lv1.Items.Add(lvi)
            Next

            lv1.EndUpdate()

            ' Icons load in the background after all rows exist, so the list appears before the
            ' icons do.
            LoadLV1Images()
        Else

            lv1.Items.Clear()
            statusBarShowInfo.Caption = pathName & " Has No Items"

        End If
    End Sub

    Private Sub LoadLV1Images()
        Dim td As New Thread(AddressOf LoadIcons)
        td.Priority = ThreadPriority.BelowNormal
        td.IsBackground = True
        ' Cleared before the thread starts, so a selection made right away waits until this pass
        ' has been handed to the UI thread.
        Event1.Reset()
        td.Start()
    End Sub

    Private Sub LoadIcons()
        DoLoadLv(lv1)
        Event1.Set()
    End Sub

    Private Sub DoLoadLv(ByVal theListview As Object)
        If Me.InvokeRequired Then
            ' BeginInvoke hands the icons to the UI thread without waiting for it, so LoadIcons sets
            ' Event1 at once: an AfterNodeSelect waiting for Event1 on the UI thread can't block a
            ' call that waits for that thread.
            Me.BeginInvoke(New DoLoadLvDelegate(AddressOf DoLoadLv), New Object() {theListview})
        Else
            Dim lvi As ListViewItem
            ' On the UI thread, each row's icon index is looked up in the system image list from
            ' its CShItem.
            For Each lvi In CType(theListview, ListView).Items
                lvi.ImageIndex = SystemImageListManager.GetIconIndex(CType(lvi.Tag, CShItem), False, False)
            Next lvi
        End If
    End Sub

#End Region

#Region "DRAGANDDROP"

    Private Sub lv1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lv1.ItemDrag
        With lv1
            If (.SelectedItems.Count > 0) Then
                Dim objectsTodrag As New ArrayList
                ' The path array is sized to the selection; iterator starts at 0 by default and
                ' fills it in step with the loop.
                Dim filePaths(.SelectedItems.Count - 1) As String
                Dim iterator As Integer
                Dim lvi As ListViewItem
                For Each lvi In .SelectedItems
                    objectsTodrag.Add(lvi.Tag)
                    filePaths(iterator) = CType(lvi.Tag, CShItem).Path
                    iterator += 1
                Next

                Dim oDataObject As New DataObject
                ' The shell ID list lets Explorer take the drop, and it is added only when one
                ' could be built.
                Dim ShellIds As MemoryStream = CProcDataObject.MakeShellIDArray(objectsTodrag)
                With oDataObject
                    If Not ShellIds Is Nothing Then .SetData("Shell IDList Array", True, CObj(ShellIds))

                    ' File paths serve other programs, and the ArrayList itself serves drops
                    ' inside this process.
                    .SetData(DataFormats.FileDrop, True, filePaths)
                    .SetData(objectsTodrag)
                End With

                Dim allow As DragDropEffects
                ' A right-button drag also offers Link, as Explorer's right-drag menu does.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    allow = DragDropEffects.Copy Or DragDropEffects.Move Or DragDropEffects.Link
                Else
                    allow = DragDropEffects.Copy Or DragDropEffects.Move
                End If

                Dim effect As DragDropEffects = .DoDragDrop(oDataObject, allow)

            End If
        End With
    End Sub

#End Region

#Region "EVENTS HANDLERS"

    Private Sub lv1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv1.VisibleChanged
        If lv1.Visible Then
            ' Both image list forms are attached, so the indexes from GetIconIndex resolve in
            ' every view.
            SystemImageListManager.SetListViewImageList(lv1, True, False)
            SystemImageListManager.SetListViewImageList(lv1, False, False)

        End If
    End Sub

    Private Sub lv1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv1.DoubleClick
        ' Reads the first selected row, so a double-click must land on a selected item.
        Dim item As CShItem = CType(lv1.SelectedItems(0).Tag, CShItem)
        If item.IsFolder Then
            ' Folders open in the tree, and files start with their associated program.
            ExpTree1.ExpandANode(item)
        Else
            Try
                ' Try using the default OS shortcut
                Process.Start(item.Path)
            Catch eError As Exception
                MsgBox(eError.Message, , "Error in starting application")
            End Try
        End If
    End Sub

#End Region

#Region "---MAKE PICTURE BOX WAIT---"

    Private Sub MakeItWait()
        ' Only ServerFiles list views on the selected tab get the wait cursor.
        For Each aControl As Control In theTabHolder.SelectedTabPage.Controls
            If aControl.GetType Is GetType(ListView) Then
                If aControl.Name.StartsWith("ServerFiles") Then
                    CType(aControl, ListView).Cursor = Cursors.WaitCursor
                End If
            End If
        Next
    End Sub

    Private Sub MakeItDefault(ByVal cursor As Cursor)
        If Me.InvokeRequired Then
            ' Invoke waits for the UI thread, so the cursor is already restored when a worker
            ' returns from this call.
            Me.Invoke(New MakeItDefaultDelegate(AddressOf MakeItDefault), New Object() {cursor})
            Exit Sub
        End If

        For Each aControl As Control In theTabHolder.SelectedTabPage.Controls
            If aControl.GetType Is GetType(ListView) Then
                ' Only lists still showing the wait cursor are changed, so a cursor set elsewhere
                ' in the meantime is kept.
                If aControl.Name.StartsWith("ServerFiles") AndAlso CType(aControl, ListView).Cursor = Cursors.WaitCursor Then
                    CType(aControl, ListView).Cursor = cursor
                End If
            End If
        Next

    End Sub

#End Region

End Class
