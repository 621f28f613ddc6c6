#Region "Imports Statements"
Imports System.Threading
Imports System.Net.Sockets
Imports System.IO
Imports ExpTreeLib
Imports System.Threading.Thread
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports DevExpress.XtraBars
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports FTPInfoListView
Imports DevExpress.XtraBars.Alerter
Imports System.Windows.Forms
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FTPClient
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when Dispose is called from code, not from the finalizer.
        ' components is Nothing when the designer added no component that needs it, so both checks
        ' are required.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run on every path, including the finalizer path, or the base form's
        ' resources are not released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents contextPermissions As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Hosting this control needs the Shockwave Flash ActiveX control registered on the machine.
    ''' </summary>
    Friend WithEvents swfHolder As AxShockwaveFlashObjects.AxShockwaveFlash

#Region "Defaults and Declaration"

    '============================SWF LOADER=================================
    Private testTime As DateTime

    '============================TAB DECLARATIONS============================
    Private LastSelectedCSI As CShItem
    Private lvitem As ListViewItem

    '--Future cases for connection
    Private NewConnection As Connection
    ''' <summary>
    ''' No New is given in this declaration, so the list stays Nothing until code assigns one.
    ''' </summary>
    Private connections As List(Of Connection)
    '================================================================================

    Private count As Integer
    Private iSeconds As Integer

    'Image loading delegate
    Private CallLoadImage As New MethodInvoker(AddressOf LoadImage)

    '-----------------------------UPLOAD----------------------------
    Private dragDropFiles() As String    'array of uploaded files via DragAndDrop
    ''' <summary>
    ''' Each operation below has its own path, thread, ListView and credential fields. Different
    ''' operations do not share state, but two runs of the same operation do.
    ''' </summary>
    Private dragFilePath As String       'Online target path for uploading
    ''' <summary>
    ''' A Thread field keeps only the most recent thread. Starting another upload overwrites it, and
    ''' the earlier thread can no longer be joined or aborted through this field.
    ''' </summary>
    Private dragFileThread As Thread   'Thread for uploading
    ''' <summary>
    ''' Windows Forms controls may only be touched from the thread that created them. Any worker
    ''' thread in these groups must reach its ListView through Invoke, for example with a
    ''' MethodInvoker.
    ''' </summary>
    Private dragFileListview As ListView
    Private dragFileServername As String 'Servername for uploading
    Private dragFileUserName As String   'UserName for uploading
    Private dragFilePassword As String   'Password for uploading
    '-----------------------------DOWNLOAD-------------------------------
    Private downFilePath As String
    Private downFileThread As Thread
    Private downFileListview As ListView
    Private downFileServername As String
    Private downFileUserName As String
    Private downFilePassword As String
    '-----------------------------GO BACK-------------------------------
    Private goBackPath As String
    Private goBackBackgroundThread As Thread
    Private goBackListview As ListView
    Private goBackServername As String
    Private goBackUserName As String
    Private goBackPassword As String
    '-----------------------------DOUBLECLICK-------------------------------
    Private dblClickPath As String
    Private dblClickBackgroundThread As Thread
    Private dblClickListview As ListView
    Private dblClickServername As String
    Private dblClickUserName As String
    Private dblClickPassword As String
    Private dblClickFolder As String 'This will be used to store the folder that was double clicked
    '-----------------------------UPLOAD--------------------------------
    Private updFileFiles() As String    'array of uploaded files via FileOpen
    Private updFilePath As String       'Online target path for uploading
    Private updFileThread As Thread   'Thread for uploading
    Private uploadThreads As New List(Of Thread) 'Every upload thread started, dragged ones too, for Abort
    Private updFileListview As ListView
    Private updFileServername As String 'Servername for uploading
    Private updFileUserName As String   'UserName for uploading
    Private updFilePassword As String   'Password for uploading
    '-----------------------------DECLARATION FOR COUNTER OF FILES------------
    Private iCounter As Integer
    '-----------------------------RENAME------------------------------------
    Private renFilePath As String
    Private renFileThread As Thread
    Private renFileListview As ListView
    Private renFileServername As String
    Private renFileUserName As String
    Private renFilePassword As String
    Private renFileTarget As String     'Old File name
    Private renFileNewName As String     'New File name
    '-----------------------------DELETE------------------------------------
    Private delFilePath As String
    Private delFileThread As Thread
    Private delFileListview As ListView
    Private delFileServername As String
    Private delFileUserName As String
    Private delFilePassword As String
    Private delFileTarget As String     'File name
    '------------------------------NEWFOLDER--------------------------------
    Private newFolderPath As String
    Private newFolderThread As Thread
    Private newFolderListview As ListView
    Private newFolderServername As String
    Private newFolderUserName As String
    Private newFolderPassword As String
    Private newFolderTarget As String
    Private newFolderNewName As String     'New folder name
    '-------------------------------RENAMEFOLDER----------------------------
    Private renFolderPath As String
    Private renFolderThread As Thread
    Private renFolderListview As ListView
    Private renFolderServername As String
    Private renFolderUserName As String
    Private renFolderPassword As String
    Private renFolderTarget As String     'Old folder name
    Private renFolderNewName As String     'New folder name
    '-------------------------------DELETEFOLDER----------------------------
    Private delFolderPath As String
    Private delFolderThread As Thread
    Private delFolderListview As ListView
    Private delFolderServername As String
    Private delFolderUserName As String
    Private delFolderPassword As String
    Private delFolderTarget As String
    '------------------------------BACKGROUNDWORKER--------------------------
    Private m_Path As String
    Private m_clsBackgroundThread As Thread
    Private m_Listview As ListView
    Private m_Servername As String
    Private m_UserName As String
    Private m_Password As String
    Private iImg As Integer = 1 'ImageList1 starts with the folder icon at index 0
    Private iName As Integer
    '---------------------------FIELD ITEMS track----------------------------
    Private fieldServer As String
    Private fieldUser As String
    Private fieldPass As String
    Private fieldPath As String
    Private fieldList As ListView
    Private fieldCred As ListView
    Private fieldThread As Thread
    '-----------------------------------------TRACK
    Private i As Integer
    Private targetFolder As String
    Private iGlobalVarUpload As String
    '-----------------------------------------Delegates
    Private CallListViewDownloadFixer As MethodInvoker

    '-----------------------------------------Encryption TRACKS
    Private ci As String
    ''' <summary>
    ''' Encryption and decryption keep separate input and output paths, so setting up one does not
    ''' overwrite the other's paths.
    ''' </summary>
    Private strFileToEncrypt As String
    Private strFileToDecrypt As String
    Private strOutputEncrypt As String
    Private strOutputDecrypt As String
    ''' <summary>
    ''' These streams are fields, so a stream stays open across calls until it is closed explicitly.
    ''' Dispose above only disposes components and never touches them.
    ''' </summary>
    Private fsInput As FileStream
    ''' <summary>
    ''' Only one output stream is held at a time. Assigning a new stream here without closing the
    ''' old one drops the only reference to a handle that is still open.
    ''' </summary>
    Private fsOutput As FileStream

    '-----------------------------------------PERMISSIONS
    Private chnPermList As ListView
    Private chnPermServer As String
    Private chnPermUser As String
    Private chnPermPass As String
    Private chnPermTarget As String
    Private chnPermSemiTarget As String
    Private chnPermThread As Thread
    Private chnPermChmod As Integer
#End Region

End Class
