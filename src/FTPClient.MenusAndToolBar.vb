' Holds the FTP client form's menu, toolbar and button handlers, which mostly forward to shared
' operations such as DoUploadFile, DoDeleteFile and DoRefreshFiles. Folder browsing keeps the
' remote path in cmbCurrentPath and copies it into targetFolder before listingFiles rebuilds
' lvRemote from a new FTP client made from the login fields. GetOFF and GetON switch the toolbar
' and the File menu between the disconnected and connected states, and the disconnect handlers
' choose between them by counting the open tabs. Most edit commands call MakeItWait, then the
' matching TurnOffOn step, then the action. The code also animates the progress rows, saves the
' chosen skin to a file and reloads captions for a new UI culture.
#Region "FTPLibraries"

Imports ExpTreeLib

Imports FtpUpgradeKit.Utilities.FTP

Imports System.Threading
Imports System.Net
Imports System.IO
Imports System.Globalization

Imports MySql.Data.MySqlClient

Imports DevExpress.XtraTab
Imports DevExpress.XtraTab.ViewInfo

#End Region

Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Tick Progress Bar"

    ''' <summary>
    ''' Advances every row's progress indicator by 2 on each tick. A row with an embedded bar wraps
    ''' to its Minimum once Value reaches Maximum - 2; with Maximum 100, a value of 96 becomes 98
    ''' and a value of 98 goes back to the minimum. A row without a bar keeps a number in column 2
    ''' instead. That number goes 98 to 100, which is reset to 0.
    ''' </summary>
    Private Sub tmrUpload_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpload.Tick
        For i As Integer = 0 To lvProgressInfo.Items.Count - 1
            Dim pbr As ProgressBar = TryCast(lvProgressInfo.GetEmbeddedControl(2, i), ProgressBar)
            If (pbr Is Nothing) Then
                ' Int32.Parse throws if the column text is not a whole number, so any row without
                ' a bar must hold a numeric string here.
                Dim countProgress As Integer = Int32.Parse(lvProgressInfo.Items(i).SubItems(2).Text)
                countProgress = countProgress + 2
                If countProgress >= 100 Then countProgress = 0
                lvProgressInfo.Items(i).SubItems(2).Text = countProgress.ToString
                ' The method returns after the first row without a bar. Later rows are not
                ' advanced on this tick.
                Exit Sub
            Else
                If pbr.Value >= pbr.Maximum - 2 Then
                    pbr.Value = pbr.Minimum
                Else
                    pbr.Value += 2
                End If
            End If
        Next
    End Sub

#End Region

#Region "Progress Bar For Downloading"

    Private Sub ListViewDownloadFixer()
        ' The right side reads the old lvitem before the assignment, so the new row copies the
        ' name of the item being downloaded. The shared lvitem field then refers to the new
        ' progress row.
        lvitem = lvProgressInfo.Items.Add(lvitem.SubItems(0).Text)
        lvitem.SubItems.Add("Download ...")

        Dim pbar As New ProgressBar
        pbar.Value = 0
        ' The bar is embedded at column 2 of the row just added.
        lvProgressInfo.AddEmbeddedControl(pbar, 2, lvitem.Index)

        ' This starts tmrStatus, not tmrUpload, so the bar added here is driven by that timer's
        ' handler.
        tmrStatus.Enabled = True
    End Sub

#End Region

#Region "Button Upload"

    Private Sub btnArrowUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArrowUpdate.Click

        ' The arrow button, the toolbar item and the Upload menu item all call DoUploadFile
        ' directly, without MakeItWait or a TurnOffOn step.
        DoUploadFile()

    End Sub

#End Region

#Region "Upload"

    Private Sub toolBarUpload_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarUpload.ItemClick

        DoUploadFile()

    End Sub

#End Region

#Region "btnArrowDownload"

    Private Sub btnArrowDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArrowDownload.Click

        DoDownloadFile()

    End Sub

#End Region

#Region "List Files"

    ''' <summary>
    ''' Rebuilds lvRemote from the listing of path. ListAllFiles gets a new client built from the
    ''' current address, user name and password fields.
    ''' </summary>
    Private Sub listingFiles(ByVal path As String)
        Try

            ' The list is cleared before connecting, so a failed connection leaves it empty rather
            ' than showing the previous folder.
            lvRemote.Items.Clear()
            lvRemote.Cursor = Cursors.WaitCursor

            Dim client As New Utilities.FTP.FTPclient(CStr(logintrackComboURL.EditValue), CStr(logintracktxtUsername.EditValue), CStr(logintracktxtPassword.EditValue), False)
            ListAllFiles(client, path)

        Catch ex As WebException
            ' A failed DNS lookup means the address is wrong. Every other WebException status is
            ' reported as a credentials problem.
            If ex.Status = WebExceptionStatus.NameResolutionFailure Then
                MessageBox.Show("Please enter correct FTP Server address")
            Else
                MessageBox.Show("Please check your username and pasword")
            End If
            ' After a web failure, the login fields are cleared and GetOFF returns the menus to
            ' the disconnected state, so the user has to connect again. Exceptions that are not
            ' WebExceptions are not caught here.
            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty
            Call GetOFF()
        Finally
            ' The Finally block restores the cursor whether the listing succeeded, failed with a
            ' web error or threw anything else.
            lvRemote.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Curve"

    Private Sub lvRemote_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvRemote.DoubleClick
        If lvRemote.SelectedItems.Count > 0 Then
            ' The loop variable is the shared lvitem field, not a local, so after the loop it
            ' still refers to the last item handled here.
            For Each lvitem In lvRemote.SelectedItems

                If lvitem.SubItems(2).Text = "Folder" Then
                    ' Column 2 holds the entry type. For a folder, its name and a slash are
                    ' appended, so "/pub/" with folder "docs" becomes "/pub/docs/", which is
                    ' listed next.
                    cmbCurrentPath.Text &= lvitem.SubItems(0).Text & "/"
                    targetFolder = cmbCurrentPath.Text
                    Call listingFiles(targetFolder)
                ElseIf lvitem.SubItems(2).Text = "File" Then
                    ' For a file, the download button is clicked in code, so a double-click runs
                    ' the same DoDownloadFile path as the arrow button.
                    btnArrowDownload.PerformClick()
                End If
            Next
        End If
    End Sub

#End Region

#Region "Go Previous"

    Private Sub btnBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackward.Click
        ' Only absolute paths are accepted. At the root "/" there is nothing above, so the method
        ' does nothing.
        If Not cmbCurrentPath.Text.StartsWith("/") Then
            MessageBox.Show("Wrong path. Please enter a valid path.")
            Exit Sub
        End If

        If cmbCurrentPath.Text = "/" Then Exit Sub
        ' The method drops the last character, normally the trailing slash, then cuts after the
        ' last remaining slash. "/pub/docs/" becomes "/pub/docs", then "/pub/". A path without a
        ' trailing slash, such as "/pub/docs", becomes "/pub/doc", then "/pub/".
        cmbCurrentPath.Text = cmbCurrentPath.Text.Remove(cmbCurrentPath.Text.Length - 1, 1)
        cmbCurrentPath.Text = cmbCurrentPath.Text.Substring(0, cmbCurrentPath.Text.LastIndexOf("/") + 1)
        targetFolder = cmbCurrentPath.Text
        Call listingFiles(targetFolder)
    End Sub

#End Region

#Region "ToolBar_RenameFolder"


    Private Sub toolBarRenameFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarRenameFolder.ItemClick
        ' Same order as the menu handler: MakeItWait, then TurnOffOn, then the action, whose Cancel
        ' turns the controls back on.
        Call MakeItWait()
        Call TurnOffOnRenameFolder()
        Call DoRenameFolder()
    End Sub


#End Region

#Region "ToolBar_NewFolder"

    ''' <summary>
    ''' Same three-step order as the other folder commands. The File menu's New Folder item repeats
    ''' it.
    ''' </summary>
    Private Sub toolBarNewFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarNewFolder.ItemClick
        Call MakeItWait()
        Call TurnOffOnCreateFolder()
        Call DoCreateNewFolder()
    End Sub

#End Region

#Region "ToolBar_DeleteFolder"

    Private Sub toolBarDeleteFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarDeleteFolder.ItemClick
        Call MakeItWait()
        Call TurnOffOnDeleteFolder()
        Call DoDeleteFolder()
    End Sub

#End Region

#Region "ToolBar_DeleteFile"

    Private Sub toolBarDeleteFile_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarDeleteFile.ItemClick
        Call MakeItWait()
        Call TurnOffOnDeleteFile()

        ' Before a delete, double-click is unhooked from every ListView on the selected tab whose
        ' name starts with "ServerFiles".
        Dim ctrl As Control
        ' The GetType comparison matches only plain ListView instances, not subclasses, and the
        ' name prefix limits this to the server file lists.
        For Each ctrl In theTabHolder.SelectedTabPage.Controls
            If ctrl.[GetType]() Is GetType(ListView) Then
                If (ctrl.Name.StartsWith("ServerFiles")) Then
                    RemoveHandler DirectCast(ctrl, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        ' The current page name is captured first, so the loop below can tell the active page from
        ' the others.
        Dim recentPage As String = theTabHolder.SelectedTabPage.Name

        Dim ctrl_2 As Control
        For Each ctrl_2 In theTabHolder.TabPages
            If ctrl_2.[GetType]() Is GetType(XtraTabPage) Then
                ' Pages are compared by Name. Every other page is disabled, so the user cannot
                ' switch tabs while the delete runs.
                If DirectCast(ctrl_2, XtraTabPage).Name <> recentPage Then
                    DirectCast(ctrl_2, XtraTabPage).PageEnabled = False
                End If
            End If
        Next
        Call DoDeleteFile()
    End Sub

#End Region

#Region "ToolBar_RenameFile"

    Private Sub toolBarRenameFile_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarRenameFile.ItemClick
        Call MakeItWait()
        Call TurnOffOnRenameFile()
        Call DoRenameFile()
    End Sub

#End Region

#Region "Refresh File"

    Private Sub toolBarRefresh_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarRefresh.ItemClick
        Call MakeItWait()
        ' Refresh has no TurnOffOn step. It only sets the wait state before DoRefreshFiles.
        Call DoRefreshFiles()
    End Sub

#End Region

#Region "Exit"

    Private Sub toolBarExit_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarExit.ItemClick
        Application.Exit()
    End Sub

#End Region

#Region "Upgrade"

    Private Sub mainMenuRebranding_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mainMenuRebranding.ItemClick
        Try
            ' Process.Start opens whatever PublicVariables.CustomerUniqueID holds. Any failure to
            ' start it is shown in a message box instead of being raised.
            System.Diagnostics.Process.Start(PublicVariables.CustomerUniqueID)
        Catch eError As Exception
            MsgBox(eError.Message, , "Error in starting application")
        End Try
    End Sub

#End Region

#Region "_Disable_Menus_"

    ''' <summary>
    ''' Disconnected state: the remote list is cleared, the path goes back to "/", and Connect is
    ''' the only enabled command in both the toolbar and the File menu. The toolbar and menu blocks
    ''' mirror each other, so a new command needs to be added to both blocks here and in GetON.
    ''' </summary>
    Private Sub GetOFF()
        lvRemote.Items.Clear()
        cmbCurrentPath.Text = "/"
        toolBarConnect.Enabled = True
        toolBarDisconnect.Enabled = False
        toolBarNewFolder.Enabled = False
        toolBarDeleteFolder.Enabled = False
        toolBarRenameFolder.Enabled = False
        toolBarUpload.Enabled = False
        toolBarDeleteFile.Enabled = False
        toolBarRenameFile.Enabled = False
        toolBarRefresh.Enabled = False

        submenuConnect.Enabled = True
        submenuDisconnect.Enabled = False
        submenuNewFolder.Enabled = False
        submenuDeleteFolder.Enabled = False
        submenuRenameFolder.Enabled = False
        submenuUpload.Enabled = False
        submenuDeleteFile.Enabled = False
        submenuRenameFile.Enabled = False
        submenuRefresh.Enabled = False
    End Sub


    ''' <summary>
    ''' Connected state: every toolbar and File menu command is enabled. This is the counterpart of
    ''' GetOFF.
    ''' </summary>
    Private Sub GetON()
        toolBarConnect.Enabled = True
        toolBarDisconnect.Enabled = True
        toolBarNewFolder.Enabled = True
        toolBarDeleteFolder.Enabled = True
        toolBarRenameFolder.Enabled = True
        toolBarUpload.Enabled = True
        toolBarDeleteFile.Enabled = True
        toolBarRenameFile.Enabled = True
        toolBarRefresh.Enabled = True

        submenuConnect.Enabled = True
        submenuDisconnect.Enabled = True
        submenuNewFolder.Enabled = True
        submenuDeleteFolder.Enabled = True
        submenuRenameFolder.Enabled = True
        submenuUpload.Enabled = True
        submenuDeleteFile.Enabled = True
        submenuRenameFile.Enabled = True
        submenuRefresh.Enabled = True
    End Sub

#End Region

#Region "DisconnectButton"

    Private Sub toolBarDisconnect_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles toolBarDisconnect.ItemClick

        ' With more than one tab open, only the current tab's connection is closed. The menus stay
        ' enabled because other connections remain.
        If theTabHolder.TabPages.Count > 1 Then
            theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Dispose()
            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty
        Else
            ' With the last tab, the page-changed handler is unhooked before disposing, so
            ' removing the final page does not run theTabHolder_SelectedPageChanged. The handler
            ' is not re-attached here.
            RemoveHandler theTabHolder.SelectedPageChanged, AddressOf theTabHolder_SelectedPageChanged
            theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Dispose()

            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty

            ' With no tabs left, the blank-connection panel is shown and GetOFF returns the
            ' commands to the disconnected state.
            panelBlankConnection.Visible = True
            Call GetOFF()
        End If

    End Sub

#End Region

    Private Sub subitemLargeIcons_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles subitemLargeIcons.ItemClick
        SetServerFilesView(View.LargeIcon)
    End Sub

    Private Sub submenuSmallIcons_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuSmallIcons.ItemClick
        SetServerFilesView(View.SmallIcon)
    End Sub

    Private Sub submenuList_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuList.ItemClick
        SetServerFilesView(View.List)
    End Sub

    Private Sub submenuDetails_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuDetails.ItemClick
        SetServerFilesView(View.Details)
    End Sub

    ''' <summary>
    ''' The View menu sets the view of the selected tab's server list; with no tab open there is
    ''' none to set.
    ''' </summary>
    Private Sub SetServerFilesView(ByVal theView As View)
        If theTabHolder.SelectedTabPage Is Nothing Then Exit Sub
        For Each aControl As Control In theTabHolder.SelectedTabPage.Controls
            If aControl.GetType Is GetType(ListView) AndAlso aControl.Name.StartsWith("ServerFiles") Then
                CType(aControl, ListView).View = theView
            End If
        Next
    End Sub

    ''' <summary>
    ''' An empty address stops here with a message. Otherwise FinalTouchOfAddNewTabPage opens the
    ''' connection tab.
    ''' </summary>
    Private Sub submenuConnect_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuConnect.ItemClick
        If logintrackComboURL.EditValue = String.Empty Then
            MessageBox.Show("Please enter the server URL to the Address field")
            Exit Sub
        Else
            Call FinalTouchOfAddNewTabPage()
        End If
    End Sub

    ''' <summary>
    ''' Same logic as toolBarDisconnect_ItemClick, so the two handlers need to stay identical.
    ''' </summary>
    Private Sub submenuDisconnect_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuDisconnect.ItemClick
        If theTabHolder.TabPages.Count > 1 Then
            theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Dispose()
            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty
        Else
            RemoveHandler theTabHolder.SelectedPageChanged, AddressOf theTabHolder_SelectedPageChanged
            theTabHolder.TabPages(theTabHolder.SelectedTabPageIndex).Dispose()

            logintrackComboURL.EditValue = String.Empty
            logintracktxtUsername.EditValue = String.Empty
            logintracktxtPassword.EditValue = String.Empty

            panelBlankConnection.Visible = True
            Call GetOFF()
        End If

    End Sub

    Private Sub submenuNewFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuNewFolder.ItemClick
        Call MakeItWait()
        Call TurnOffOnCreateFolder()
        Call DoCreateNewFolder()

    End Sub

    Private Sub submenuDeleteFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuDeleteFolder.ItemClick
        Call MakeItWait()
        Call TurnOffOnDeleteFolder()
        Call DoDeleteFolder()


    End Sub

    ''' <summary>
    ''' Same MakeItWait, TurnOffOn, action order as the toolbar's Rename Folder item.
    ''' </summary>
    Private Sub submenuRenameFolder_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuRenameFolder.ItemClick
        Call MakeItWait()
        Call TurnOffOnRenameFolder()
        Call DoRenameFolder()
    End Sub

    Private Sub submenuUpload_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuUpload.ItemClick
        Call DoUploadFile()
    End Sub

    Private Sub submenuDeleteFile_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuDeleteFile.ItemClick
        Call MakeItWait()
        Call TurnOffOnDeleteFile()

        ' Same pre-delete steps as toolBarDeleteFile_ItemClick. Keep the two handlers in step.
        Dim ctrl As Control
        For Each ctrl In theTabHolder.SelectedTabPage.Controls
            If ctrl.[GetType]() Is GetType(ListView) Then
                If (ctrl.Name.StartsWith("ServerFiles")) Then
                    RemoveHandler DirectCast(ctrl, ListView).DoubleClick, AddressOf ServerFiles_DoubleClick
                End If
            End If
        Next

        Dim recentPage As String = theTabHolder.SelectedTabPage.Name

        Dim ctrl_2 As Control
        For Each ctrl_2 In theTabHolder.TabPages
            If ctrl_2.[GetType]() Is GetType(XtraTabPage) Then
                If DirectCast(ctrl_2, XtraTabPage).Name <> recentPage Then
                    DirectCast(ctrl_2, XtraTabPage).PageEnabled = False
                End If
            End If
        Next
        Call DoDeleteFile()
    End Sub

    ''' <summary>
    ''' Same order as the toolbar's Rename File item.
    ''' </summary>
    Private Sub submenuRenameFile_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuRenameFile.ItemClick
        Call MakeItWait()
        Call TurnOffOnRenameFile()
        Call DoRenameFile()

    End Sub

    Private Sub submenuRefresh_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuRefresh.ItemClick
        Call MakeItWait()
        Call DoRefreshFiles()
    End Sub

    Private Sub submenuExit_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles submenuExit.ItemClick
        Application.Exit()
    End Sub

#Region "Store Skin"

    ''' <summary>
    ''' File.CreateText creates Skin.txt in the startup folder or overwrites it, so the file holds
    ''' only the last skin name written. IO errors are not caught here.
    ''' </summary>
    Private Sub SaveLookAndFeel(ByVal theme As String)
        Dim sw As System.IO.StreamWriter = System.IO.File.CreateText(Application.StartupPath + "/Skin.txt")
        sw.Write(theme)
        sw.Flush()
        sw.Close()
        sw.Dispose()
        sw = Nothing
    End Sub

#End Region

#Region "Themes"

    Private Sub mnuThemeCaramel_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeCaramel.ItemClick
        ' Each theme item's Tag must hold a skin name. The same string is applied to the default
        ' look and feel and then saved, so the stored skin always matches the one shown.
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeCaramel.Tag.ToString
        Call SaveLookAndFeel(mnuThemeCaramel.Tag.ToString)
    End Sub

    Private Sub mnuThemeMoneyTwins_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeMoneyTwins.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeMoneyTwins.Tag.ToString
        Call SaveLookAndFeel(mnuThemeMoneyTwins.Tag.ToString)
    End Sub

    Private Sub mnuThemeLilian_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeLilian.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeLilian.Tag.ToString
        Call SaveLookAndFeel(mnuThemeLilian.Tag.ToString)
    End Sub

    Private Sub mnuThemeAsphaltWorld_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeAsphaltWorld.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeAsphaltWorld.Tag.ToString
        Call SaveLookAndFeel(mnuThemeAsphaltWorld.Tag.ToString)
    End Sub

    Private Sub mnuThemeiMaginary_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeiMaginary.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeiMaginary.Tag.ToString
        Call SaveLookAndFeel(mnuThemeiMaginary.Tag.ToString)
    End Sub

    Private Sub mnuThemeBlack_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeBlack.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeBlack.Tag.ToString
        Call SaveLookAndFeel(mnuThemeBlack.Tag.ToString)
    End Sub

    Private Sub mnuThemeBlue_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeBlue.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeBlue.Tag.ToString
        Call SaveLookAndFeel(mnuThemeBlue.Tag.ToString)
    End Sub

    Private Sub mnuThemeCoffee_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeCoffee.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeCoffee.Tag.ToString
        Call SaveLookAndFeel(mnuThemeCoffee.Tag.ToString)
    End Sub

    Private Sub mnuThemeLiquidSky_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeLiquidSky.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeLiquidSky.Tag.ToString
        Call SaveLookAndFeel(mnuThemeLiquidSky.Tag.ToString)
    End Sub

    Private Sub mnuThemeLondonLiquidSky_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeLondonLiquidSky.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeLondonLiquidSky.Tag.ToString
        Call SaveLookAndFeel(mnuThemeLondonLiquidSky.Tag.ToString)
    End Sub

    Private Sub mnuThemeGlassOceans_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeGlassOceans.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeGlassOceans.Tag.ToString
        Call SaveLookAndFeel(mnuThemeGlassOceans.Tag.ToString)
    End Sub

    Private Sub mnuThemeStardust_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuThemeStardust.ItemClick
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = mnuThemeStardust.Tag.ToString
        Call SaveLookAndFeel(mnuThemeStardust.Tag.ToString)
    End Sub

#End Region

    ''' <summary>
    ''' Switches the UI thread's culture and then re-reads every menu, toolbar, login and panel
    ''' caption from the form's resources, so visible text changes without reopening the form.
    ''' </summary>
    Public Sub SetUICulture(ByVal culture As String)

        ' The manager reads the resources of the FTPClient type. GetString without a culture
        ' argument uses the thread's CurrentUICulture.
        Dim manager As New Resources.ResourceManager(GetType(FTPClient))
        Try


            ' The culture must be set before any GetString call, because the lookups below take it
            ' from the thread. The change lasts for the UI thread after this method returns.
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(culture)

            mainMenuFile.Caption = manager.GetString("mainMenuFile.Caption")
            submenuConnect.Caption = manager.GetString("submenuConnect.Caption")
            submenuDisconnect.Caption = manager.GetString("submenuDisconnect.Caption")
            submenuNewFolder.Caption = manager.GetString("submenuNewFolder.Caption")
            submenuDeleteFolder.Caption = manager.GetString("submenuDeleteFolder.Caption")
            submenuRenameFolder.Caption = manager.GetString("submenuRenameFolder.Caption")
            submenuUpload.Caption = manager.GetString("submenuUpload.Caption")
            submenuDeleteFile.Caption = manager.GetString("submenuDeleteFile.Caption")
            submenuRenameFile.Caption = manager.GetString("submenuRenameFile.Caption")
            submenuRefresh.Caption = manager.GetString("submenuRefresh.Caption")
            submenuExit.Caption = manager.GetString("submenuExit.Caption")


            mainMenuView.Caption = manager.GetString("mainMenuView.Caption")
            subitemLargeIcons.Caption = manager.GetString("subitemLargeIcons.Caption")
            submenuSmallIcons.Caption = manager.GetString("submenuSmallIcons.Caption")
            submenuList.Caption = manager.GetString("submenuList.Caption")
            submenuDetails.Caption = manager.GetString("submenuDetails.Caption")

            mainMenuOptions.Caption = manager.GetString("mainMenuOptions.Caption")
            subItemLanguages.Caption = manager.GetString("subItemLanguages.Caption")
            subItemThemes.Caption = manager.GetString("subItemThemes.Caption")
            submenuOptions.Caption = manager.GetString("submenuOptions.Caption")

            mnuLanguageEnglish.Caption = manager.GetString("mnuLanguageEnglish.Caption")
            mnuLanguageFrench.Caption = manager.GetString("mnuLanguageFrench.Caption")
            mnuLanguageGerman.Caption = manager.GetString("mnuLanguageGerman.Caption")
            mnuLanguageItalian.Caption = manager.GetString("mnuLanguageItalian.Caption")
            mnuLanguageMacedonian.Caption = manager.GetString("mnuLanguageMacedonian.Caption")
            mnuLanguageSpanish.Caption = manager.GetString("mnuLanguageSpanish.Caption")


            mainMenuHelp.Caption = manager.GetString("mainMenuHelp.Caption")
            mnuUpgrade.Caption = manager.GetString("mnuUpgrade.Caption")
            mnuHelpAbout.Caption = manager.GetString("mnuHelpAbout.Caption")

            toolBarConnect.Caption = manager.GetString("toolBarConnect.Caption")
            toolBarDisconnect.Caption = manager.GetString("toolBarDisconnect.Caption")
            toolBarOptions.Caption = manager.GetString("toolBarOptions.Caption")

            toolBarNewFolder.Caption = manager.GetString("toolBarNewFolder.Caption")
            toolBarDeleteFolder.Caption = manager.GetString("toolBarDeleteFolder.Caption")
            toolBarRenameFolder.Caption = manager.GetString("toolBarRenameFolder.Caption")
            toolBarUpload.Caption = manager.GetString("toolBarUpload.Caption")
            toolBarDeleteFile.Caption = manager.GetString("toolBarDeleteFile.Caption")
            toolBarRenameFile.Caption = manager.GetString("toolBarRenameFile.Caption")
            toolBarRefresh.Caption = manager.GetString("toolBarRefresh.Caption")
            toolBarExit.Caption = manager.GetString("toolBarExit.Caption")

            logintracklblAddress.Caption = manager.GetString("logintracklblAddress.Caption")
            logintracklblUsername.Caption = manager.GetString("logintracklblUsername.Caption")
            logintracklblPassword.Caption = manager.GetString("logintracklblPassword.Caption")
            logintracklblPort.Caption = manager.GetString("logintracklblPort.Caption")
            logintrackbtnGo.Caption = manager.GetString("logintrackbtnGo.Caption")


            lblInterestingInfo.Text = manager.GetString("lblInterestingInfo.Text")

            ' The logged-in caption is the localized prefix plus a space and the customer's
            ' nickname.
            lblLoggedUser.Caption = manager.GetString("lblLoggedUser.Caption") & " " & PublicVariables.CustomerNickName

            DockPanelInfo.Text = manager.GetString("DockPanelInfo.Text")
            DockPanelAffiliate.Text = manager.GetString("DockPanelAffiliate.Text")
            contextPermissions.Text = manager.GetString("contextPermissions.Text")

            ' The resource key ends in ".Caption", though the value is assigned to the button's
            ' Text property.
            btnBackward.Text = manager.GetString("btnBackward.Caption")


        Catch
            ' The bare Catch reports any failure in the block as an unsupported locale. Captions
            ' set before the failure keep their new text.
            MessageBox.Show("Locale '" & culture & "' isn't supported", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
