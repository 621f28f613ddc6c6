Imports FtpUpgradeKit.Utilities.FTP
Imports FtpUpgradeKit.Utilities
Partial Public Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Delegate Objects Custom for FTP Client"

    Private Delegate Sub ThreadCompletedDelegate()
    Private Delegate Sub FTPDragProgresEventDelegate(ByVal e As Utilities.FTP.FTPclient.FTPProgressEventArgs)
    Private Delegate Sub FTPDownloadProgresEventDelegate(ByVal e As Utilities.FTP.FTPclient.FTPProgressEArgs)

    Private Delegate Sub RefreshListDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterUploadFileDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterChangedPermissionDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterDeleteFileDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterDeleteFolderDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterRenameFileDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterRenameFolderDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterDownloadFileDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterCreatingNewFolderDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub RefreshListAfterDragAndDropDelegate(ByVal list As FTPdirectory)
    Private Delegate Sub GoBackwardListFilesDelegate(ByVal list As FTPdirectory)

    Private Delegate Sub FTPProgresEventDelegate(ByVal e As Utilities.FTP.FTPclient.FTPProgressEventArgs)

    Private Delegate Sub MakeItDefaultDelegate(ByVal cursor As Cursor)
    Private Delegate Sub RemoveFinishedTaskDelegate(ByVal listview As ListView)

    Private Delegate Sub FTPProgressDelegate(ByVal e As Utilities.FTP.FTPclient.FTPProgressEventArgs)
#End Region

End Class
