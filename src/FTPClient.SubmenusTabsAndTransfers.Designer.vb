Partial Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents chkEncrypt As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmbAffiliate As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents pbAffiliate As System.Windows.Forms.PictureBox
    Friend WithEvents tmrUpload As System.Windows.Forms.Timer
    Friend WithEvents submenuConnect As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuDisconnect As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuNewFolder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuDeleteFolder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuRenameFolder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuUpload As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuDeleteFile As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuRenameFile As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuRefresh As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents subitemLargeIcons As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuSmallIcons As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuList As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents submenuDetails As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents submenuOptions As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DownloadDestination As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lvProgressInfo As FTPInfoListView.InfoListView
    Friend WithEvents colSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents colProgress As System.Windows.Forms.ColumnHeader
    Friend WithEvents tmrStatus As System.Windows.Forms.Timer
    Friend WithEvents tmrRotatorBanner As System.Windows.Forms.Timer
    Friend WithEvents panelBlankConnection As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents theTabHolder As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents ServerSideContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents contextDisconnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents contextNewFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contextDeleteFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contextRenameFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents contextDeleteFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contextRenameFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents contextRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colTransfered As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents fileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Status As System.Windows.Forms.ColumnHeader
    Friend WithEvents Percentage As System.Windows.Forms.ColumnHeader
    Friend WithEvents BytesRead As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAbort As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tabPage As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

End Class
