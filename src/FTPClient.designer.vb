Partial Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FTPClient))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.SplitContainerControl2 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.ExpTree1 = New ExpTreeLib.ExpTree()
        Me.lv1 = New System.Windows.Forms.ListView()
        Me.ColumnHeaderName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderAttributes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderModifyDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.panleEncryption = New DevExpress.XtraEditors.PanelControl()
        Me.chkEncrypt = New DevExpress.XtraEditors.CheckEdit()
        Me.panelBlankConnection = New DevExpress.XtraEditors.PanelControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.theTabHolder = New DevExpress.XtraTab.XtraTabControl()
        Me.lvRemote = New System.Windows.Forms.ListView()
        Me.columnName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.columnSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.columnType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.columnModified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.btnBackward = New DevExpress.XtraEditors.SimpleButton()
        Me.cmbCurrentPath = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnArrowDownload = New DevExpress.XtraEditors.SimpleButton()
        Me.btnArrowUpdate = New DevExpress.XtraEditors.SimpleButton()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.toolBarConnect = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarDisconnect = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarOptions = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarNewFolder = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarDeleteFolder = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarRenameFolder = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarUpload = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarDeleteFile = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarRenameFile = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarRefresh = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.toolBarExit = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.mainMenuFile = New DevExpress.XtraBars.BarSubItem()
        Me.submenuConnect = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuDisconnect = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuNewFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuDeleteFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuRenameFolder = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuUpload = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuDeleteFile = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuRenameFile = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuExit = New DevExpress.XtraBars.BarButtonItem()
        Me.mainMenuView = New DevExpress.XtraBars.BarSubItem()
        Me.subitemLargeIcons = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuSmallIcons = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuList = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuDetails = New DevExpress.XtraBars.BarButtonItem()
        Me.mainMenuOptions = New DevExpress.XtraBars.BarSubItem()
        Me.subItemLanguages = New DevExpress.XtraBars.BarSubItem()
        Me.mnuLanguageEnglish = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuLanguageFrench = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuLanguageGerman = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuLanguageItalian = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuLanguageMacedonian = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuLanguageSpanish = New DevExpress.XtraBars.BarButtonItem()
        Me.subItemThemes = New DevExpress.XtraBars.BarSubItem()
        Me.mnuThemeCaramel = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeMoneyTwins = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeLilian = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeAsphaltWorld = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeiMaginary = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeBlack = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeBlue = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeCoffee = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeLiquidSky = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeLondonLiquidSky = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeGlassOceans = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuThemeStardust = New DevExpress.XtraBars.BarButtonItem()
        Me.submenuOptions = New DevExpress.XtraBars.BarButtonItem()
        Me.mainMenuHelp = New DevExpress.XtraBars.BarSubItem()
        Me.mnuUpgrade = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuHelpAbout = New DevExpress.XtraBars.BarButtonItem()
        Me.mainMenuRebranding = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.statusBarShowInfo = New DevExpress.XtraBars.BarStaticItem()
        Me.lblLoggedUser = New DevExpress.XtraBars.BarStaticItem()
        Me.Bar4 = New DevExpress.XtraBars.Bar()
        Me.logintracklblAddress = New DevExpress.XtraBars.BarStaticItem()
        Me.logintrackComboURL = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.logintracklblUsername = New DevExpress.XtraBars.BarStaticItem()
        Me.logintracktxtUsername = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.logintracklblPassword = New DevExpress.XtraBars.BarStaticItem()
        Me.logintracktxtPassword = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.logintracklblPort = New DevExpress.XtraBars.BarStaticItem()
        Me.logintracktxtPort = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.logintrackbtnGo = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager()
        Me.DockPanelAffiliate = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.swfHolder = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.pbAffiliate = New System.Windows.Forms.PictureBox()
        Me.cmbAffiliate = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblInterestingInfo = New System.Windows.Forms.Label()
        Me.DockPanelInfo = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel3_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.btnAbort = New DevExpress.XtraEditors.SimpleButton()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.fileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Status = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Percentage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BytesRead = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabPage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvProgressInfo = New FTPInfoListView.InfoListView(Me.components)
        Me.colSource = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colProgress = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTransfered = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BarLargeButtonItem1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarLargeButtonItem2 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.logintrackCheckEncrypted = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.RepositoryItemProgressBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.tmrUpload = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.DownloadDestination = New System.Windows.Forms.SaveFileDialog()
        Me.tmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.tmrRotatorBanner = New System.Windows.Forms.Timer(Me.components)
        Me.ServerSideContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextDisconnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.contextNewFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextDeleteFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextRenameFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.contextDeleteFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextRenameFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.contextPermissions = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl2.SuspendLayout()
        CType(Me.panleEncryption, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panleEncryption.SuspendLayout()
        CType(Me.chkEncrypt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panelBlankConnection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelBlankConnection.SuspendLayout()
        CType(Me.theTabHolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.cmbCurrentPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockPanelAffiliate.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        CType(Me.swfHolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAffiliate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAffiliate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockPanelInfo.SuspendLayout()
        Me.DockPanel3_Container.SuspendLayout()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ServerSideContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainerControl1
        '
        resources.ApplyResources(Me.SplitContainerControl1, "SplitContainerControl1")
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.SplitContainerControl2)
        resources.ApplyResources(Me.SplitContainerControl1.Panel1, "SplitContainerControl1.Panel1")
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.panelBlankConnection)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.theTabHolder)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.lvRemote)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.PanelControl2)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.SplitterControl1)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.PanelControl1)
        resources.ApplyResources(Me.SplitContainerControl1.Panel2, "SplitContainerControl1.Panel2")
        Me.SplitContainerControl1.SplitterPosition = 541
        '
        'SplitContainerControl2
        '
        resources.ApplyResources(Me.SplitContainerControl2, "SplitContainerControl2")
        Me.SplitContainerControl2.Name = "SplitContainerControl2"
        '
        'SplitContainerControl2.Panel1
        '
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.ExpTree1)
        resources.ApplyResources(Me.SplitContainerControl2.Panel1, "SplitContainerControl2.Panel1")
        '
        'SplitContainerControl2.Panel2
        '
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.lv1)
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.panleEncryption)
        resources.ApplyResources(Me.SplitContainerControl2.Panel2, "SplitContainerControl2.Panel2")
        Me.SplitContainerControl2.SplitterPosition = 188
        '
        'ExpTree1
        '
        Me.ExpTree1.AllowDrop = True
        resources.ApplyResources(Me.ExpTree1, "ExpTree1")
        Me.ExpTree1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExpTree1.Name = "ExpTree1"
        Me.ExpTree1.ShowRootLines = False
        Me.ExpTree1.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.Desktop
        '
        'lv1
        '
        Me.lv1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName, Me.ColumnHeaderAttributes, Me.ColumnHeaderSize, Me.ColumnHeaderType, Me.ColumnHeaderModifyDate})
        resources.ApplyResources(Me.lv1, "lv1")
        Me.lv1.Name = "lv1"
        Me.lv1.UseCompatibleStateImageBehavior = False
        Me.lv1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName
        '
        resources.ApplyResources(Me.ColumnHeaderName, "ColumnHeaderName")
        '
        'ColumnHeaderAttributes
        '
        resources.ApplyResources(Me.ColumnHeaderAttributes, "ColumnHeaderAttributes")
        '
        'ColumnHeaderSize
        '
        resources.ApplyResources(Me.ColumnHeaderSize, "ColumnHeaderSize")
        '
        'ColumnHeaderType
        '
        resources.ApplyResources(Me.ColumnHeaderType, "ColumnHeaderType")
        '
        'ColumnHeaderModifyDate
        '
        resources.ApplyResources(Me.ColumnHeaderModifyDate, "ColumnHeaderModifyDate")
        '
        'panleEncryption
        '
        Me.panleEncryption.Controls.Add(Me.chkEncrypt)
        resources.ApplyResources(Me.panleEncryption, "panleEncryption")
        Me.panleEncryption.Name = "panleEncryption"
        '
        'chkEncrypt
        '
        resources.ApplyResources(Me.chkEncrypt, "chkEncrypt")
        Me.chkEncrypt.Name = "chkEncrypt"
        Me.chkEncrypt.Properties.Caption = resources.GetString("chkEncrypt.Properties.Caption")
        '
        'panelBlankConnection
        '
        Me.panelBlankConnection.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.panelBlankConnection.Appearance.Options.UseBackColor = True
        Me.panelBlankConnection.Controls.Add(Me.Label1)
        Me.panelBlankConnection.Controls.Add(Me.LabelControl1)
        resources.ApplyResources(Me.panelBlankConnection, "panelBlankConnection")
        Me.panelBlankConnection.Name = "panelBlankConnection"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'theTabHolder
        '
        resources.ApplyResources(Me.theTabHolder, "theTabHolder")
        Me.theTabHolder.Name = "theTabHolder"
        '
        'lvRemote
        '
        Me.lvRemote.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnName, Me.columnSize, Me.columnType, Me.columnModified})
        Me.lvRemote.Cursor = System.Windows.Forms.Cursors.Default
        Me.lvRemote.FullRowSelect = True
        Me.lvRemote.LargeImageList = Me.ImageList1
        resources.ApplyResources(Me.lvRemote, "lvRemote")
        Me.lvRemote.MultiSelect = False
        Me.lvRemote.Name = "lvRemote"
        Me.lvRemote.SmallImageList = Me.ImageList1
        Me.lvRemote.UseCompatibleStateImageBehavior = False
        Me.lvRemote.View = System.Windows.Forms.View.Details
        '
        'columnName
        '
        resources.ApplyResources(Me.columnName, "columnName")
        '
        'columnSize
        '
        resources.ApplyResources(Me.columnSize, "columnSize")
        '
        'columnType
        '
        resources.ApplyResources(Me.columnType, "columnType")
        '
        'columnModified
        '
        resources.ApplyResources(Me.columnModified, "columnModified")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Folder-Closed.png")
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.btnBackward)
        Me.PanelControl2.Controls.Add(Me.cmbCurrentPath)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'btnBackward
        '
        resources.ApplyResources(Me.btnBackward, "btnBackward")
        Me.btnBackward.Appearance.Options.UseTextOptions = True
        Me.btnBackward.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.btnBackward.Image = My.Resources.Resources.undo
        Me.btnBackward.Name = "btnBackward"
        '
        'cmbCurrentPath
        '
        resources.ApplyResources(Me.cmbCurrentPath, "cmbCurrentPath")
        Me.cmbCurrentPath.Name = "cmbCurrentPath"
        Me.cmbCurrentPath.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbCurrentPath.SuperTip = SuperToolTip1
        '
        'SplitterControl1
        '
        resources.ApplyResources(Me.SplitterControl1, "SplitterControl1")
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.TabStop = False
        '
        'PanelControl1
        '
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Controls.Add(Me.btnArrowDownload)
        Me.PanelControl1.Controls.Add(Me.btnArrowUpdate)
        Me.PanelControl1.Name = "PanelControl1"
        '
        'btnArrowDownload
        '
        Me.btnArrowDownload.Image = My.Resources.Resources.download24
        resources.ApplyResources(Me.btnArrowDownload, "btnArrowDownload")
        Me.btnArrowDownload.Name = "btnArrowDownload"
        '
        'btnArrowUpdate
        '
        Me.btnArrowUpdate.Image = My.Resources.Resources.upload24
        resources.ApplyResources(Me.btnArrowUpdate, "btnArrowUpdate")
        Me.btnArrowUpdate.Name = "btnArrowUpdate"
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Black"
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1, Me.Bar2, Me.Bar3, Me.Bar4})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockManager = Me.DockManager1
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.mainMenuFile, Me.toolBarExit, Me.mainMenuOptions, Me.mainMenuView, Me.mainMenuHelp, Me.toolBarConnect, Me.toolBarDisconnect, Me.toolBarOptions, Me.statusBarShowInfo, Me.logintracklblAddress, Me.logintrackComboURL, Me.logintracklblUsername, Me.logintracktxtUsername, Me.logintracklblPassword, Me.logintracktxtPassword, Me.logintracklblPort, Me.logintracktxtPort, Me.logintrackbtnGo, Me.BarLargeButtonItem1, Me.BarLargeButtonItem2, Me.lblLoggedUser, Me.mainMenuRebranding, Me.toolBarNewFolder, Me.toolBarDeleteFolder, Me.toolBarUpload, Me.toolBarDeleteFile, Me.toolBarRenameFile, Me.toolBarRenameFolder, Me.toolBarRefresh, Me.subItemLanguages, Me.subItemThemes, Me.mnuLanguageEnglish, Me.mnuLanguageFrench, Me.mnuLanguageGerman, Me.mnuLanguageSpanish, Me.mnuLanguageMacedonian, Me.mnuLanguageItalian, Me.mnuThemeCaramel, Me.mnuThemeMoneyTwins, Me.mnuThemeLilian, Me.mnuThemeAsphaltWorld, Me.mnuThemeiMaginary, Me.mnuThemeBlack, Me.mnuThemeBlue, Me.mnuThemeCoffee, Me.mnuThemeLiquidSky, Me.mnuThemeLondonLiquidSky, Me.mnuThemeGlassOceans, Me.mnuThemeStardust, Me.mnuUpgrade, Me.mnuHelpAbout, Me.logintrackCheckEncrypted, Me.BarStaticItem1, Me.submenuConnect, Me.submenuDisconnect, Me.submenuNewFolder, Me.submenuDeleteFolder, Me.submenuRenameFolder, Me.submenuUpload, Me.submenuDeleteFile, Me.submenuRenameFile, Me.submenuRefresh, Me.submenuExit, Me.subitemLargeIcons, Me.submenuSmallIcons, Me.submenuList, Me.submenuDetails, Me.submenuOptions})
        Me.BarManager1.MainMenu = Me.Bar2
        Me.BarManager1.MaxItemId = 75
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1, Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemTextEdit3, Me.RepositoryItemProgressBar1, Me.RepositoryItemHyperLinkEdit1, Me.RepositoryItemCheckEdit1})
        Me.BarManager1.StatusBar = Me.Bar3
        '
        'Bar1
        '
        Me.Bar1.BarName = "Custom 2"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 1
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarConnect), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarDisconnect), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarOptions, True), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarNewFolder, True), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarDeleteFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarRenameFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarUpload, True), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarDeleteFile), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarRenameFile), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarRefresh, True), New DevExpress.XtraBars.LinkPersistInfo(Me.toolBarExit, True)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        resources.ApplyResources(Me.Bar1, "Bar1")
        '
        'toolBarConnect
        '
        resources.ApplyResources(Me.toolBarConnect, "toolBarConnect")
        Me.toolBarConnect.Glyph = My.Resources.Resources._Connected_
        Me.toolBarConnect.Id = 5
        Me.toolBarConnect.Name = "toolBarConnect"
        Me.toolBarConnect.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarDisconnect
        '
        resources.ApplyResources(Me.toolBarDisconnect, "toolBarDisconnect")
        Me.toolBarDisconnect.Enabled = False
        Me.toolBarDisconnect.Glyph = My.Resources.Resources._Disconnected_
        Me.toolBarDisconnect.Id = 6
        Me.toolBarDisconnect.Name = "toolBarDisconnect"
        Me.toolBarDisconnect.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarOptions
        '
        resources.ApplyResources(Me.toolBarOptions, "toolBarOptions")
        Me.toolBarOptions.Glyph = My.Resources.Resources.Options1
        Me.toolBarOptions.Id = 7
        Me.toolBarOptions.Name = "toolBarOptions"
        Me.toolBarOptions.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.toolBarOptions.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'toolBarNewFolder
        '
        resources.ApplyResources(Me.toolBarNewFolder, "toolBarNewFolder")
        Me.toolBarNewFolder.Glyph = My.Resources.Resources.folder_blue_new
        Me.toolBarNewFolder.Id = 26
        Me.toolBarNewFolder.Name = "toolBarNewFolder"
        Me.toolBarNewFolder.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarDeleteFolder
        '
        resources.ApplyResources(Me.toolBarDeleteFolder, "toolBarDeleteFolder")
        Me.toolBarDeleteFolder.Glyph = My.Resources.Resources.folder_blue_delete
        Me.toolBarDeleteFolder.Id = 27
        Me.toolBarDeleteFolder.Name = "toolBarDeleteFolder"
        Me.toolBarDeleteFolder.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarRenameFolder
        '
        resources.ApplyResources(Me.toolBarRenameFolder, "toolBarRenameFolder")
        Me.toolBarRenameFolder.Glyph = My.Resources.Resources.folder_blue_edit
        Me.toolBarRenameFolder.Id = 31
        Me.toolBarRenameFolder.Name = "toolBarRenameFolder"
        Me.toolBarRenameFolder.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarUpload
        '
        resources.ApplyResources(Me.toolBarUpload, "toolBarUpload")
        Me.toolBarUpload.Glyph = My.Resources.Resources.Upload1
        Me.toolBarUpload.Id = 28
        Me.toolBarUpload.Name = "toolBarUpload"
        Me.toolBarUpload.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarDeleteFile
        '
        resources.ApplyResources(Me.toolBarDeleteFile, "toolBarDeleteFile")
        Me.toolBarDeleteFile.Glyph = My.Resources.Resources.trash
        Me.toolBarDeleteFile.Id = 29
        Me.toolBarDeleteFile.Name = "toolBarDeleteFile"
        Me.toolBarDeleteFile.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarRenameFile
        '
        resources.ApplyResources(Me.toolBarRenameFile, "toolBarRenameFile")
        Me.toolBarRenameFile.Glyph = My.Resources.Resources.renamefilee
        Me.toolBarRenameFile.Id = 30
        Me.toolBarRenameFile.Name = "toolBarRenameFile"
        Me.toolBarRenameFile.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarRefresh
        '
        resources.ApplyResources(Me.toolBarRefresh, "toolBarRefresh")
        Me.toolBarRefresh.Glyph = My.Resources.Resources.refresh
        Me.toolBarRefresh.Id = 32
        Me.toolBarRefresh.Name = "toolBarRefresh"
        Me.toolBarRefresh.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'toolBarExit
        '
        resources.ApplyResources(Me.toolBarExit, "toolBarExit")
        Me.toolBarExit.Glyph = My.Resources.Resources.IzlezOdProgramata
        Me.toolBarExit.Id = 1
        Me.toolBarExit.Name = "toolBarExit"
        Me.toolBarExit.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'Bar2
        '
        Me.Bar2.BarName = "Custom 3"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mainMenuFile), New DevExpress.XtraBars.LinkPersistInfo(Me.mainMenuView), New DevExpress.XtraBars.LinkPersistInfo(Me.mainMenuOptions), New DevExpress.XtraBars.LinkPersistInfo(Me.mainMenuHelp), New DevExpress.XtraBars.LinkPersistInfo(Me.mainMenuRebranding)})
        Me.Bar2.OptionsBar.AllowQuickCustomization = False
        Me.Bar2.OptionsBar.MultiLine = True
        Me.Bar2.OptionsBar.UseWholeRow = True
        resources.ApplyResources(Me.Bar2, "Bar2")
        '
        'mainMenuFile
        '
        resources.ApplyResources(Me.mainMenuFile, "mainMenuFile")
        Me.mainMenuFile.Id = 0
        Me.mainMenuFile.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.submenuConnect), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuDisconnect), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuNewFolder, True), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuDeleteFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuRenameFolder), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuUpload, True), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuDeleteFile), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuRenameFile), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuRefresh, True), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuExit, True)})
        Me.mainMenuFile.Name = "mainMenuFile"
        '
        'submenuConnect
        '
        resources.ApplyResources(Me.submenuConnect, "submenuConnect")
        Me.submenuConnect.Glyph = My.Resources.Resources._Connected_24
        Me.submenuConnect.Id = 58
        Me.submenuConnect.Name = "submenuConnect"
        '
        'submenuDisconnect
        '
        resources.ApplyResources(Me.submenuDisconnect, "submenuDisconnect")
        Me.submenuDisconnect.Glyph = My.Resources.Resources._Disconnected_24
        Me.submenuDisconnect.Id = 59
        Me.submenuDisconnect.Name = "submenuDisconnect"
        '
        'submenuNewFolder
        '
        resources.ApplyResources(Me.submenuNewFolder, "submenuNewFolder")
        Me.submenuNewFolder.Glyph = My.Resources.Resources.folder_blue_new24
        Me.submenuNewFolder.Id = 61
        Me.submenuNewFolder.Name = "submenuNewFolder"
        '
        'submenuDeleteFolder
        '
        resources.ApplyResources(Me.submenuDeleteFolder, "submenuDeleteFolder")
        Me.submenuDeleteFolder.Glyph = My.Resources.Resources.folder_blue_delete24
        Me.submenuDeleteFolder.Id = 62
        Me.submenuDeleteFolder.Name = "submenuDeleteFolder"
        '
        'submenuRenameFolder
        '
        resources.ApplyResources(Me.submenuRenameFolder, "submenuRenameFolder")
        Me.submenuRenameFolder.Glyph = My.Resources.Resources.folder_blue_edit24
        Me.submenuRenameFolder.Id = 63
        Me.submenuRenameFolder.Name = "submenuRenameFolder"
        '
        'submenuUpload
        '
        resources.ApplyResources(Me.submenuUpload, "submenuUpload")
        Me.submenuUpload.Glyph = My.Resources.Resources.Upload241
        Me.submenuUpload.Id = 64
        Me.submenuUpload.Name = "submenuUpload"
        '
        'submenuDeleteFile
        '
        resources.ApplyResources(Me.submenuDeleteFile, "submenuDeleteFile")
        Me.submenuDeleteFile.Glyph = My.Resources.Resources.trash24
        Me.submenuDeleteFile.Id = 65
        Me.submenuDeleteFile.Name = "submenuDeleteFile"
        '
        'submenuRenameFile
        '
        resources.ApplyResources(Me.submenuRenameFile, "submenuRenameFile")
        Me.submenuRenameFile.Glyph = My.Resources.Resources.renamefilee24
        Me.submenuRenameFile.Id = 66
        Me.submenuRenameFile.Name = "submenuRenameFile"
        '
        'submenuRefresh
        '
        resources.ApplyResources(Me.submenuRefresh, "submenuRefresh")
        Me.submenuRefresh.Glyph = My.Resources.Resources.refresh24
        Me.submenuRefresh.Id = 67
        Me.submenuRefresh.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F5)
        Me.submenuRefresh.Name = "submenuRefresh"
        '
        'submenuExit
        '
        resources.ApplyResources(Me.submenuExit, "submenuExit")
        Me.submenuExit.Glyph = My.Resources.Resources.ExitMala
        Me.submenuExit.Id = 68
        Me.submenuExit.ItemShortcut = New DevExpress.XtraBars.BarShortcut((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E))
        Me.submenuExit.Name = "submenuExit"
        '
        'mainMenuView
        '
        resources.ApplyResources(Me.mainMenuView, "mainMenuView")
        Me.mainMenuView.Id = 3
        Me.mainMenuView.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.subitemLargeIcons), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuSmallIcons), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuList), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuDetails)})
        Me.mainMenuView.Name = "mainMenuView"
        '
        'subitemLargeIcons
        '
        resources.ApplyResources(Me.subitemLargeIcons, "subitemLargeIcons")
        Me.subitemLargeIcons.Id = 69
        Me.subitemLargeIcons.Name = "subitemLargeIcons"
        '
        'submenuSmallIcons
        '
        resources.ApplyResources(Me.submenuSmallIcons, "submenuSmallIcons")
        Me.submenuSmallIcons.Id = 70
        Me.submenuSmallIcons.Name = "submenuSmallIcons"
        '
        'submenuList
        '
        resources.ApplyResources(Me.submenuList, "submenuList")
        Me.submenuList.Id = 71
        Me.submenuList.Name = "submenuList"
        '
        'submenuDetails
        '
        resources.ApplyResources(Me.submenuDetails, "submenuDetails")
        Me.submenuDetails.Id = 72
        Me.submenuDetails.Name = "submenuDetails"
        '
        'mainMenuOptions
        '
        resources.ApplyResources(Me.mainMenuOptions, "mainMenuOptions")
        Me.mainMenuOptions.Id = 2
        Me.mainMenuOptions.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.subItemLanguages), New DevExpress.XtraBars.LinkPersistInfo(Me.subItemThemes), New DevExpress.XtraBars.LinkPersistInfo(Me.submenuOptions, True)})
        Me.mainMenuOptions.Name = "mainMenuOptions"
        '
        'subItemLanguages
        '
        resources.ApplyResources(Me.subItemLanguages, "subItemLanguages")
        Me.subItemLanguages.Id = 33
        Me.subItemLanguages.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuLanguageEnglish), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuLanguageFrench), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuLanguageGerman), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuLanguageItalian), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuLanguageMacedonian), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuLanguageSpanish)})
        Me.subItemLanguages.Name = "subItemLanguages"
        '
        'mnuLanguageEnglish
        '
        resources.ApplyResources(Me.mnuLanguageEnglish, "mnuLanguageEnglish")
        Me.mnuLanguageEnglish.Glyph = My.Resources.Resources.UK
        Me.mnuLanguageEnglish.Id = 35
        Me.mnuLanguageEnglish.Name = "mnuLanguageEnglish"
        Me.mnuLanguageEnglish.Tag = "en"
        '
        'mnuLanguageFrench
        '
        resources.ApplyResources(Me.mnuLanguageFrench, "mnuLanguageFrench")
        Me.mnuLanguageFrench.Glyph = My.Resources.Resources.FR
        Me.mnuLanguageFrench.Id = 36
        Me.mnuLanguageFrench.Name = "mnuLanguageFrench"
        Me.mnuLanguageFrench.Tag = "fr"
        '
        'mnuLanguageGerman
        '
        resources.ApplyResources(Me.mnuLanguageGerman, "mnuLanguageGerman")
        Me.mnuLanguageGerman.Glyph = My.Resources.Resources.DE
        Me.mnuLanguageGerman.Id = 37
        Me.mnuLanguageGerman.Name = "mnuLanguageGerman"
        Me.mnuLanguageGerman.Tag = "de"
        '
        'mnuLanguageItalian
        '
        resources.ApplyResources(Me.mnuLanguageItalian, "mnuLanguageItalian")
        Me.mnuLanguageItalian.Glyph = My.Resources.Resources.IT
        Me.mnuLanguageItalian.Id = 40
        Me.mnuLanguageItalian.Name = "mnuLanguageItalian"
        Me.mnuLanguageItalian.Tag = "it"
        '
        'mnuLanguageMacedonian
        '
        resources.ApplyResources(Me.mnuLanguageMacedonian, "mnuLanguageMacedonian")
        Me.mnuLanguageMacedonian.Glyph = My.Resources.Resources.MK
        Me.mnuLanguageMacedonian.Id = 39
        Me.mnuLanguageMacedonian.Name = "mnuLanguageMacedonian"
        Me.mnuLanguageMacedonian.Tag = "mk"
        '
        'mnuLanguageSpanish
        '
        resources.ApplyResources(Me.mnuLanguageSpanish, "mnuLanguageSpanish")
        Me.mnuLanguageSpanish.Glyph = My.Resources.Resources.ES
        Me.mnuLanguageSpanish.Id = 38
        Me.mnuLanguageSpanish.Name = "mnuLanguageSpanish"
        Me.mnuLanguageSpanish.Tag = "es"
        '
        'subItemThemes
        '
        resources.ApplyResources(Me.subItemThemes, "subItemThemes")
        Me.subItemThemes.Id = 34
        Me.subItemThemes.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeCaramel), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeMoneyTwins), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeLilian), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeAsphaltWorld), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeiMaginary), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeBlack), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeBlue), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeCoffee), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeLiquidSky), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeLondonLiquidSky), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeGlassOceans), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuThemeStardust)})
        Me.subItemThemes.Name = "subItemThemes"
        '
        'mnuThemeCaramel
        '
        resources.ApplyResources(Me.mnuThemeCaramel, "mnuThemeCaramel")
        Me.mnuThemeCaramel.Id = 41
        Me.mnuThemeCaramel.Name = "mnuThemeCaramel"
        Me.mnuThemeCaramel.Tag = "Caramel"
        '
        'mnuThemeMoneyTwins
        '
        resources.ApplyResources(Me.mnuThemeMoneyTwins, "mnuThemeMoneyTwins")
        Me.mnuThemeMoneyTwins.Id = 42
        Me.mnuThemeMoneyTwins.Name = "mnuThemeMoneyTwins"
        Me.mnuThemeMoneyTwins.Tag = "Money Twins"
        '
        'mnuThemeLilian
        '
        resources.ApplyResources(Me.mnuThemeLilian, "mnuThemeLilian")
        Me.mnuThemeLilian.Id = 43
        Me.mnuThemeLilian.Name = "mnuThemeLilian"
        Me.mnuThemeLilian.Tag = "Lilian"
        '
        'mnuThemeAsphaltWorld
        '
        resources.ApplyResources(Me.mnuThemeAsphaltWorld, "mnuThemeAsphaltWorld")
        Me.mnuThemeAsphaltWorld.Id = 44
        Me.mnuThemeAsphaltWorld.Name = "mnuThemeAsphaltWorld"
        Me.mnuThemeAsphaltWorld.Tag = "The Asphalt World"
        '
        'mnuThemeiMaginary
        '
        resources.ApplyResources(Me.mnuThemeiMaginary, "mnuThemeiMaginary")
        Me.mnuThemeiMaginary.Id = 45
        Me.mnuThemeiMaginary.Name = "mnuThemeiMaginary"
        Me.mnuThemeiMaginary.Tag = "iMaginary"
        '
        'mnuThemeBlack
        '
        resources.ApplyResources(Me.mnuThemeBlack, "mnuThemeBlack")
        Me.mnuThemeBlack.Id = 46
        Me.mnuThemeBlack.Name = "mnuThemeBlack"
        Me.mnuThemeBlack.Tag = "Black"
        '
        'mnuThemeBlue
        '
        resources.ApplyResources(Me.mnuThemeBlue, "mnuThemeBlue")
        Me.mnuThemeBlue.Id = 47
        Me.mnuThemeBlue.Name = "mnuThemeBlue"
        Me.mnuThemeBlue.Tag = "Blue"
        '
        'mnuThemeCoffee
        '
        resources.ApplyResources(Me.mnuThemeCoffee, "mnuThemeCoffee")
        Me.mnuThemeCoffee.Id = 48
        Me.mnuThemeCoffee.Name = "mnuThemeCoffee"
        Me.mnuThemeCoffee.Tag = "Coffee"
        '
        'mnuThemeLiquidSky
        '
        resources.ApplyResources(Me.mnuThemeLiquidSky, "mnuThemeLiquidSky")
        Me.mnuThemeLiquidSky.Id = 49
        Me.mnuThemeLiquidSky.Name = "mnuThemeLiquidSky"
        Me.mnuThemeLiquidSky.Tag = "Liquid Sky"
        '
        'mnuThemeLondonLiquidSky
        '
        resources.ApplyResources(Me.mnuThemeLondonLiquidSky, "mnuThemeLondonLiquidSky")
        Me.mnuThemeLondonLiquidSky.Id = 50
        Me.mnuThemeLondonLiquidSky.Name = "mnuThemeLondonLiquidSky"
        Me.mnuThemeLondonLiquidSky.Tag = "London Liquid Sky"
        '
        'mnuThemeGlassOceans
        '
        resources.ApplyResources(Me.mnuThemeGlassOceans, "mnuThemeGlassOceans")
        Me.mnuThemeGlassOceans.Id = 51
        Me.mnuThemeGlassOceans.Name = "mnuThemeGlassOceans"
        Me.mnuThemeGlassOceans.Tag = "Glass Oceans"
        '
        'mnuThemeStardust
        '
        resources.ApplyResources(Me.mnuThemeStardust, "mnuThemeStardust")
        Me.mnuThemeStardust.Id = 52
        Me.mnuThemeStardust.Name = "mnuThemeStardust"
        Me.mnuThemeStardust.Tag = "Stardust"
        '
        'submenuOptions
        '
        resources.ApplyResources(Me.submenuOptions, "submenuOptions")
        Me.submenuOptions.Glyph = My.Resources.Resources.settingsss24
        Me.submenuOptions.Id = 73
        Me.submenuOptions.Name = "submenuOptions"
        Me.submenuOptions.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mainMenuHelp
        '
        resources.ApplyResources(Me.mainMenuHelp, "mainMenuHelp")
        Me.mainMenuHelp.Id = 4
        Me.mainMenuHelp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuUpgrade), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHelpAbout, True)})
        Me.mainMenuHelp.Name = "mainMenuHelp"
        '
        'mnuUpgrade
        '
        resources.ApplyResources(Me.mnuUpgrade, "mnuUpgrade")
        Me.mnuUpgrade.Glyph = My.Resources.Resources.PomosMala
        Me.mnuUpgrade.Id = 53
        Me.mnuUpgrade.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F1)
        Me.mnuUpgrade.Name = "mnuUpgrade"
        '
        'mnuHelpAbout
        '
        resources.ApplyResources(Me.mnuHelpAbout, "mnuHelpAbout")
        Me.mnuHelpAbout.Glyph = My.Resources.Resources.Options24
        Me.mnuHelpAbout.Id = 54
        Me.mnuHelpAbout.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.F10)
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        '
        'mainMenuRebranding
        '
        Me.mainMenuRebranding.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        resources.ApplyResources(Me.mainMenuRebranding, "mainMenuRebranding")
        Me.mainMenuRebranding.Id = 25
        Me.mainMenuRebranding.Name = "mainMenuRebranding"
        '
        'Bar3
        '
        Me.Bar3.BarName = "Custom 4"
        Me.Bar3.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.Bar3.DockCol = 0
        Me.Bar3.DockRow = 0
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.statusBarShowInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.lblLoggedUser)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.DrawDragBorder = False
        Me.Bar3.OptionsBar.DrawSizeGrip = True
        Me.Bar3.OptionsBar.UseWholeRow = True
        resources.ApplyResources(Me.Bar3, "Bar3")
        '
        'statusBarShowInfo
        '
        resources.ApplyResources(Me.statusBarShowInfo, "statusBarShowInfo")
        Me.statusBarShowInfo.Id = 8
        Me.statusBarShowInfo.Name = "statusBarShowInfo"
        Me.statusBarShowInfo.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'lblLoggedUser
        '
        Me.lblLoggedUser.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.lblLoggedUser.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblLoggedUser, "lblLoggedUser")
        Me.lblLoggedUser.Id = 21
        Me.lblLoggedUser.Name = "lblLoggedUser"
        Me.lblLoggedUser.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'Bar4
        '
        Me.Bar4.BarName = "Custom 5"
        Me.Bar4.DockCol = 0
        Me.Bar4.DockRow = 2
        Me.Bar4.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar4.FloatLocation = New System.Drawing.Point(14, 238)
        Me.Bar4.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.logintracklblAddress), New DevExpress.XtraBars.LinkPersistInfo(Me.logintrackComboURL, True), New DevExpress.XtraBars.LinkPersistInfo(Me.logintracklblUsername), New DevExpress.XtraBars.LinkPersistInfo(Me.logintracktxtUsername), New DevExpress.XtraBars.LinkPersistInfo(Me.logintracklblPassword), New DevExpress.XtraBars.LinkPersistInfo(Me.logintracktxtPassword), New DevExpress.XtraBars.LinkPersistInfo(Me.logintracklblPort), New DevExpress.XtraBars.LinkPersistInfo(Me.logintracktxtPort), New DevExpress.XtraBars.LinkPersistInfo(Me.logintrackbtnGo, True)})
        Me.Bar4.OptionsBar.AllowQuickCustomization = False
        Me.Bar4.OptionsBar.UseWholeRow = True
        resources.ApplyResources(Me.Bar4, "Bar4")
        '
        'logintracklblAddress
        '
        Me.logintracklblAddress.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.logintracklblAddress, "logintracklblAddress")
        Me.logintracklblAddress.Id = 9
        Me.logintracklblAddress.Name = "logintracklblAddress"
        Me.logintracklblAddress.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'logintrackComboURL
        '
        Me.logintrackComboURL.Edit = Me.RepositoryItemComboBox1
        Me.logintrackComboURL.EditValue = ""
        Me.logintrackComboURL.Id = 10
        Me.logintrackComboURL.Name = "logintrackComboURL"
        Me.logintrackComboURL.Width = 300
        '
        'RepositoryItemComboBox1
        '
        resources.ApplyResources(Me.RepositoryItemComboBox1, "RepositoryItemComboBox1")
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'logintracklblUsername
        '
        Me.logintracklblUsername.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.logintracklblUsername, "logintracklblUsername")
        Me.logintracklblUsername.Id = 11
        Me.logintracklblUsername.Name = "logintracklblUsername"
        Me.logintracklblUsername.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'logintracktxtUsername
        '
        Me.logintracktxtUsername.Edit = Me.RepositoryItemTextEdit1
        Me.logintracktxtUsername.EditValue = ""
        Me.logintracktxtUsername.Id = 12
        Me.logintracktxtUsername.Name = "logintracktxtUsername"
        Me.logintracktxtUsername.Width = 120
        '
        'RepositoryItemTextEdit1
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit1, "RepositoryItemTextEdit1")
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'logintracklblPassword
        '
        Me.logintracklblPassword.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.logintracklblPassword, "logintracklblPassword")
        Me.logintracklblPassword.Id = 13
        Me.logintracklblPassword.Name = "logintracklblPassword"
        Me.logintracklblPassword.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'logintracktxtPassword
        '
        Me.logintracktxtPassword.Edit = Me.RepositoryItemTextEdit2
        Me.logintracktxtPassword.EditValue = ""
        Me.logintracktxtPassword.Id = 14
        Me.logintracktxtPassword.Name = "logintracktxtPassword"
        Me.logintracktxtPassword.Width = 100
        '
        'RepositoryItemTextEdit2
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit2, "RepositoryItemTextEdit2")
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        Me.RepositoryItemTextEdit2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'logintracklblPort
        '
        Me.logintracklblPort.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.logintracklblPort, "logintracklblPort")
        Me.logintracklblPort.Id = 15
        Me.logintracklblPort.Name = "logintracklblPort"
        Me.logintracklblPort.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'logintracktxtPort
        '
        Me.logintracktxtPort.Edit = Me.RepositoryItemTextEdit3
        Me.logintracktxtPort.EditValue = "21"
        Me.logintracktxtPort.Id = 16
        Me.logintracktxtPort.Name = "logintracktxtPort"
        '
        'RepositoryItemTextEdit3
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit3, "RepositoryItemTextEdit3")
        Me.RepositoryItemTextEdit3.Mask.EditMask = resources.GetString("RepositoryItemTextEdit3.Mask.EditMask")
        Me.RepositoryItemTextEdit3.Mask.MaskType = CType(resources.GetObject("RepositoryItemTextEdit3.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'logintrackbtnGo
        '
        resources.ApplyResources(Me.logintrackbtnGo, "logintrackbtnGo")
        Me.logintrackbtnGo.Glyph = My.Resources.Resources._Connected_24
        Me.logintrackbtnGo.Id = 17
        Me.logintrackbtnGo.Name = "logintrackbtnGo"
        Me.logintrackbtnGo.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'DockManager1
        '
        Me.DockManager1.Form = Me
        Me.DockManager1.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.DockPanelAffiliate, Me.DockPanelInfo})
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl"})
        '
        'DockPanelAffiliate
        '
        Me.DockPanelAffiliate.Controls.Add(Me.DockPanel1_Container)
        Me.DockPanelAffiliate.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.DockPanelAffiliate.ID = New System.Guid("b123c297-a928-4704-a356-64033e1b4edb")
        resources.ApplyResources(Me.DockPanelAffiliate, "DockPanelAffiliate")
        Me.DockPanelAffiliate.Name = "DockPanelAffiliate"
        Me.DockPanelAffiliate.Options.AllowFloating = False
        Me.DockPanelAffiliate.Options.FloatOnDblClick = False
        Me.DockPanelAffiliate.Options.ShowAutoHideButton = False
        Me.DockPanelAffiliate.Options.ShowCloseButton = False
        Me.DockPanelAffiliate.Options.ShowMaximizeButton = False
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.swfHolder)
        Me.DockPanel1_Container.Controls.Add(Me.pbAffiliate)
        Me.DockPanel1_Container.Controls.Add(Me.cmbAffiliate)
        Me.DockPanel1_Container.Controls.Add(Me.lblInterestingInfo)
        resources.ApplyResources(Me.DockPanel1_Container, "DockPanel1_Container")
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        '
        'swfHolder
        '
        resources.ApplyResources(Me.swfHolder, "swfHolder")
        Me.swfHolder.Name = "swfHolder"
        Me.swfHolder.OcxState = CType(resources.GetObject("swfHolder.OcxState"), System.Windows.Forms.AxHost.State)
        '
        'pbAffiliate
        '
        resources.ApplyResources(Me.pbAffiliate, "pbAffiliate")
        Me.pbAffiliate.BackColor = System.Drawing.Color.Transparent
        Me.pbAffiliate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbAffiliate.Name = "pbAffiliate"
        Me.pbAffiliate.TabStop = False
        '
        'cmbAffiliate
        '
        resources.ApplyResources(Me.cmbAffiliate, "cmbAffiliate")
        Me.cmbAffiliate.Name = "cmbAffiliate"
        Me.cmbAffiliate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAffiliate.Properties.NullText = resources.GetString("cmbAffiliate.Properties.NullText")
        '
        'lblInterestingInfo
        '
        resources.ApplyResources(Me.lblInterestingInfo, "lblInterestingInfo")
        Me.lblInterestingInfo.Name = "lblInterestingInfo"
        '
        'DockPanelInfo
        '
        Me.DockPanelInfo.Controls.Add(Me.DockPanel3_Container)
        Me.DockPanelInfo.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.DockPanelInfo.FloatSize = New System.Drawing.Size(356, 200)
        Me.DockPanelInfo.FloatVertical = True
        Me.DockPanelInfo.ID = New System.Guid("45d0e79b-38d4-426e-9128-1739b4d16c7f")
        resources.ApplyResources(Me.DockPanelInfo, "DockPanelInfo")
        Me.DockPanelInfo.Name = "DockPanelInfo"
        Me.DockPanelInfo.Options.AllowFloating = False
        Me.DockPanelInfo.Options.FloatOnDblClick = False
        Me.DockPanelInfo.Options.ShowAutoHideButton = False
        Me.DockPanelInfo.Options.ShowCloseButton = False
        Me.DockPanelInfo.Options.ShowMaximizeButton = False
        Me.DockPanelInfo.TabsScroll = True
        '
        'DockPanel3_Container
        '
        Me.DockPanel3_Container.Controls.Add(Me.btnAbort)
        Me.DockPanel3_Container.Controls.Add(Me.ListView1)
        Me.DockPanel3_Container.Controls.Add(Me.lvProgressInfo)
        resources.ApplyResources(Me.DockPanel3_Container, "DockPanel3_Container")
        Me.DockPanel3_Container.Name = "DockPanel3_Container"
        '
        'btnAbort
        '
        resources.ApplyResources(Me.btnAbort, "btnAbort")
        Me.btnAbort.Image = My.Resources.Resources._Disconnected_24
        Me.btnAbort.Name = "btnAbort"
        '
        'ListView1
        '
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.fileName, Me.Status, Me.Percentage, Me.BytesRead, Me.tabPage})
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'fileName
        '
        resources.ApplyResources(Me.fileName, "fileName")
        '
        'Status
        '
        resources.ApplyResources(Me.Status, "Status")
        '
        'Percentage
        '
        resources.ApplyResources(Me.Percentage, "Percentage")
        '
        'BytesRead
        '
        resources.ApplyResources(Me.BytesRead, "BytesRead")
        '
        'tabPage
        '
        resources.ApplyResources(Me.tabPage, "tabPage")
        '
        'lvProgressInfo
        '
        Me.lvProgressInfo.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSource, Me.colStatus, Me.colProgress, Me.colTransfered})
        Me.lvProgressInfo.FullRowSelect = True
        resources.ApplyResources(Me.lvProgressInfo, "lvProgressInfo")
        Me.lvProgressInfo.Name = "lvProgressInfo"
        Me.lvProgressInfo.UseCompatibleStateImageBehavior = False
        Me.lvProgressInfo.View = System.Windows.Forms.View.Details
        '
        'colSource
        '
        resources.ApplyResources(Me.colSource, "colSource")
        '
        'colStatus
        '
        resources.ApplyResources(Me.colStatus, "colStatus")
        '
        'colProgress
        '
        resources.ApplyResources(Me.colProgress, "colProgress")
        '
        'colTransfered
        '
        resources.ApplyResources(Me.colTransfered, "colTransfered")
        '
        'BarLargeButtonItem1
        '
        resources.ApplyResources(Me.BarLargeButtonItem1, "BarLargeButtonItem1")
        Me.BarLargeButtonItem1.Glyph = My.Resources.Resources.db_add48
        Me.BarLargeButtonItem1.Id = 18
        Me.BarLargeButtonItem1.Name = "BarLargeButtonItem1"
        Me.BarLargeButtonItem1.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'BarLargeButtonItem2
        '
        resources.ApplyResources(Me.BarLargeButtonItem2, "BarLargeButtonItem2")
        Me.BarLargeButtonItem2.Glyph = My.Resources.Resources.trash
        Me.BarLargeButtonItem2.Id = 19
        Me.BarLargeButtonItem2.Name = "BarLargeButtonItem2"
        Me.BarLargeButtonItem2.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'logintrackCheckEncrypted
        '
        Me.logintrackCheckEncrypted.Edit = Me.RepositoryItemCheckEdit1
        Me.logintrackCheckEncrypted.Id = 56
        Me.logintrackCheckEncrypted.Name = "logintrackCheckEncrypted"
        Me.logintrackCheckEncrypted.Width = 20
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RepositoryItemCheckEdit1.Appearance.Options.UseBackColor = True
        Me.RepositoryItemCheckEdit1.AppearanceDisabled.BackColor = System.Drawing.Color.Transparent
        Me.RepositoryItemCheckEdit1.AppearanceDisabled.Options.UseBackColor = True
        Me.RepositoryItemCheckEdit1.AppearanceFocused.BackColor = System.Drawing.Color.Transparent
        Me.RepositoryItemCheckEdit1.AppearanceFocused.Options.UseBackColor = True
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.BarStaticItem1, "BarStaticItem1")
        Me.BarStaticItem1.Id = 57
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'RepositoryItemProgressBar1
        '
        Me.RepositoryItemProgressBar1.Name = "RepositoryItemProgressBar1"
        '
        'RepositoryItemHyperLinkEdit1
        '
        resources.ApplyResources(Me.RepositoryItemHyperLinkEdit1, "RepositoryItemHyperLinkEdit1")
        Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList2, "ImageList2")
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'tmrRotatorBanner
        '
        Me.tmrRotatorBanner.Interval = 1000
        '
        'ServerSideContextMenu
        '
        Me.ServerSideContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.contextDisconnect, Me.ToolStripSeparator1, Me.contextNewFolder, Me.contextDeleteFolder, Me.contextRenameFolder, Me.ToolStripSeparator2, Me.contextDeleteFile, Me.contextRenameFile, Me.contextRefresh, Me.ToolStripSeparator3, Me.contextPermissions})
        Me.ServerSideContextMenu.Name = "ServerSideContextMenu"
        resources.ApplyResources(Me.ServerSideContextMenu, "ServerSideContextMenu")
        '
        'contextDisconnect
        '
        Me.contextDisconnect.Image = My.Resources.Resources._Disconnected_24
        Me.contextDisconnect.Name = "contextDisconnect"
        resources.ApplyResources(Me.contextDisconnect, "contextDisconnect")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'contextNewFolder
        '
        Me.contextNewFolder.Image = My.Resources.Resources.folder_blue_new24
        Me.contextNewFolder.Name = "contextNewFolder"
        resources.ApplyResources(Me.contextNewFolder, "contextNewFolder")
        '
        'contextDeleteFolder
        '
        Me.contextDeleteFolder.Image = My.Resources.Resources.folder_blue_delete24
        Me.contextDeleteFolder.Name = "contextDeleteFolder"
        resources.ApplyResources(Me.contextDeleteFolder, "contextDeleteFolder")
        '
        'contextRenameFolder
        '
        Me.contextRenameFolder.Image = My.Resources.Resources.folder_blue_edit24
        Me.contextRenameFolder.Name = "contextRenameFolder"
        resources.ApplyResources(Me.contextRenameFolder, "contextRenameFolder")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'contextDeleteFile
        '
        Me.contextDeleteFile.Image = My.Resources.Resources.trash24
        Me.contextDeleteFile.Name = "contextDeleteFile"
        resources.ApplyResources(Me.contextDeleteFile, "contextDeleteFile")
        '
        'contextRenameFile
        '
        Me.contextRenameFile.Image = My.Resources.Resources.renamefilee24
        Me.contextRenameFile.Name = "contextRenameFile"
        resources.ApplyResources(Me.contextRenameFile, "contextRenameFile")
        '
        'contextRefresh
        '
        Me.contextRefresh.Image = My.Resources.Resources.refresh24
        Me.contextRefresh.Name = "contextRefresh"
        resources.ApplyResources(Me.contextRefresh, "contextRefresh")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'contextPermissions
        '
        Me.contextPermissions.Image = My.Resources.Resources.Encrypted24
        Me.contextPermissions.Name = "contextPermissions"
        resources.ApplyResources(Me.contextPermissions, "contextPermissions")
        '
        'FTPClient
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Controls.Add(Me.DockPanelInfo)
        Me.Controls.Add(Me.DockPanelAffiliate)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "FTPClient"
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl2.ResumeLayout(False)
        CType(Me.panleEncryption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panleEncryption.ResumeLayout(False)
        CType(Me.chkEncrypt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panelBlankConnection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelBlankConnection.ResumeLayout(False)
        Me.panelBlankConnection.PerformLayout()
        CType(Me.theTabHolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.cmbCurrentPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockPanelAffiliate.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        CType(Me.swfHolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAffiliate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAffiliate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockPanelInfo.ResumeLayout(False)
        Me.DockPanel3_Container.ResumeLayout(False)
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ServerSideContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
