' Stand-in for ExpTreeLib, the shell explorer library: the folder tree control ExpTree, the shell
' item CShItem, SystemImageListManager and CProcDataObject. There is no Windows shell here, so
' the items are read from this machine's file system through System.IO, and the root of the
' tree is the file system root, shown as My Computer.

Namespace ExpTreeLib

    ''' <summary>
    ''' The folder tree of this machine. Folders are read when their node is first expanded, and
    ''' picking a folder raises ExpTreeNodeSelected.
    ''' </summary>
    Public Class ExpTree
        Inherits TreeView

        Public Enum StartDir
            Desktop
            MyComputer
        End Enum

        Public Event ExpTreeNodeSelected(ByVal pathName As String, ByVal CSI As CShItem)

        Private m_StartUpDirectory As StartDir = StartDir.Desktop

        Public Sub New()
            HideSelection = False
            ImageList = SystemImageListManager.SmallImages
        End Sub

        ''' <summary>
        ''' The folder picked when the tree is first shown: Desktop is the user's desktop folder
        ''' (the home folder where there is none), MyComputer is the root.
        ''' </summary>
        Public Property StartUpDirectory() As StartDir
            Get
                Return m_StartUpDirectory
            End Get
            Set(ByVal value As StartDir)
                m_StartUpDirectory = value
                If IsHandleCreated Then SelectStartUpDirectory()
            End Set
        End Property

        Public ReadOnly Property SelectedItem() As CShItem
            Get
                If SelectedNode Is Nothing Then Return Nothing
                Return CType(SelectedNode.Tag, CShItem)
            End Get
        End Property

        ''' <summary>
        ''' Opens the tree down to the item's folder and picks it, which raises ExpTreeNodeSelected.
        ''' </summary>
        Public Sub ExpandANode(ByVal item As CShItem)
            If Nodes.Count = 0 Then Return
            Dim node As TreeNode = Nodes(0)
            Dim rootPath As String = CType(node.Tag, CShItem).Path
            If Not item.Path.StartsWith(rootPath) Then Return
            For Each part As String In item.Path.Substring(rootPath.Length).Split(New Char() {IO.Path.DirectorySeparatorChar}, StringSplitOptions.RemoveEmptyEntries)
                node.Expand()
                Dim found As TreeNode = Nothing
                For Each child As TreeNode In node.Nodes
                    If CType(child.Tag, CShItem).GetFileName = part Then found = child : Exit For
                Next
                If found Is Nothing Then Return
                node = found
            Next
            SelectedNode = node
            node.Expand()
            node.EnsureVisible()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            If Nodes.Count = 0 AndAlso Not DesignMode Then
                Dim root As New CShItem(IO.Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)))
                Nodes.Add(MakeNode(root))
                Nodes(0).Expand()
                SelectStartUpDirectory()
            End If
        End Sub

        Private Sub SelectStartUpDirectory()
            If m_StartUpDirectory = StartDir.MyComputer Then
                SelectedNode = Nodes(0)
            Else
                Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                If Not IO.Directory.Exists(desktop) Then desktop = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                ExpandANode(New CShItem(desktop))
            End If
        End Sub

        Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
            MyBase.OnBeforeExpand(e)
            ' A node not yet read holds one empty placeholder child.
            If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
                Dim dirs As ArrayList = CType(e.Node.Tag, CShItem).GetDirectories(False)
                dirs.Sort()
                BeginUpdate()
                e.Node.Nodes.Clear()
                For Each d As CShItem In dirs
                    e.Node.Nodes.Add(MakeNode(d))
                Next
                EndUpdate()
            End If
        End Sub

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            Dim item As CShItem = CType(e.Node.Tag, CShItem)
            RaiseEvent ExpTreeNodeSelected(item.Path, item)
        End Sub

        Private Function MakeNode(ByVal item As CShItem) As TreeNode
            Dim node As New TreeNode(item.DisplayName)
            node.Tag = item
            node.ImageIndex = SystemImageListManager.GetIconIndex(item, False, False)
            node.SelectedImageIndex = SystemImageListManager.GetIconIndex(item, True, False)
            Try
                If IO.Directory.EnumerateDirectories(item.Path).GetEnumerator().MoveNext() Then node.Nodes.Add(New TreeNode())
            Catch ex As Exception
                ' An unreadable folder shows no children.
            End Try
            Return node
        End Function
    End Class

    ''' <summary>
    ''' A file or folder of the file system. Lists sort by display name.
    ''' </summary>
    Public Class CShItem
        Implements IComparable

        ''' <summary>The display name of the root of the file system.</summary>
        Public Shared strMyComputer As String = "My Computer"

        Private ReadOnly m_Path As String
        Private m_Dirs As ArrayList

        Public Sub New(ByVal path As String)
            m_Path = IO.Path.GetFullPath(path)
            If m_Path.Length > IO.Path.GetPathRoot(m_Path).Length Then m_Path = m_Path.TrimEnd(IO.Path.DirectorySeparatorChar)
        End Sub

        Public ReadOnly Property Path() As String
            Get
                Return m_Path
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                If IsDisk Then Return strMyComputer
                Return GetFileName()
            End Get
        End Property

        Public Function GetFileName() As String
            Return IO.Path.GetFileName(m_Path)
        End Function

        Public ReadOnly Property IsDisk() As Boolean
            Get
                Return m_Path = IO.Path.GetPathRoot(m_Path)
            End Get
        End Property

        Public ReadOnly Property IsFolder() As Boolean
            Get
                Return Directory.Exists(m_Path)
            End Get
        End Property

        Public ReadOnly Property IsFileSystem() As Boolean
            Get
                Return Directory.Exists(m_Path) OrElse File.Exists(m_Path)
            End Get
        End Property

        ''' <summary>True for a symbolic link, the nearest thing here to a shell shortcut.</summary>
        Public ReadOnly Property IsLink() As Boolean
            Get
                Try
                    Return (File.GetAttributes(m_Path) And FileAttributes.ReparsePoint) = FileAttributes.ReparsePoint
                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property

        Public ReadOnly Property Length() As Long
            Get
                If File.Exists(m_Path) Then Return New FileInfo(m_Path).Length
                Return 0
            End Get
        End Property

        Public ReadOnly Property TypeName() As String
            Get
                If IsDisk Then Return "Local Disk"
                If IsFolder Then Return "File Folder"
                Dim ext As String = IO.Path.GetExtension(m_Path)
                If ext.Length > 1 Then Return ext.Substring(1).ToUpper() & " File"
                Return "File"
            End Get
        End Property

        Public ReadOnly Property LastWriteTime() As DateTime
            Get
                If IsFolder Then Return Directory.GetLastWriteTime(m_Path)
                Return File.GetLastWriteTime(m_Path)
            End Get
        End Property

        ''' <summary>
        ''' The folders inside this one. doRefresh reads them again; otherwise the last listing is
        ''' reused.
        ''' </summary>
        Public Function GetDirectories(ByVal doRefresh As Boolean) As ArrayList
            If doRefresh OrElse m_Dirs Is Nothing Then
                m_Dirs = New ArrayList
                Try
                    For Each d As String In Directory.GetDirectories(m_Path)
                        m_Dirs.Add(New CShItem(d))
                    Next
                Catch ex As Exception
                    ' An unreadable folder lists as empty.
                End Try
            End If
            Return m_Dirs
        End Function

        Public Function GetFiles() As ArrayList
            Dim files As New ArrayList
            Try
                For Each f As String In Directory.GetFiles(m_Path)
                    files.Add(New CShItem(f))
                Next
            Catch ex As Exception
                ' An unreadable folder lists as empty.
            End Try
            Return files
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Return String.Compare(DisplayName, CType(obj, CShItem).DisplayName, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    ''' <summary>
    ''' Icons for items: drawn here (folder, open folder, file, disk), since the system's icons
    ''' are not to be had under Mono.
    ''' </summary>
    Public Class SystemImageListManager
        Private Const FolderIcon As Integer = 0
        Private Const OpenFolderIcon As Integer = 1
        Private Const FileIcon As Integer = 2
        Private Const DiskIcon As Integer = 3

        Private Shared m_Small As ImageList
        Private Shared m_Large As ImageList

        Friend Shared ReadOnly Property SmallImages() As ImageList
            Get
                If m_Small Is Nothing Then m_Small = MakeList(16)
                Return m_Small
            End Get
        End Property

        Friend Shared ReadOnly Property LargeImages() As ImageList
            Get
                If m_Large Is Nothing Then m_Large = MakeList(32)
                Return m_Large
            End Get
        End Property

        ''' <summary>
        ''' The index of the item's icon in both image lists. openIcon gives a folder's open
        ''' icon; selectedIcon changes nothing, the controls draw the selection themselves.
        ''' </summary>
        Public Shared Function GetIconIndex(ByVal item As CShItem, ByVal openIcon As Boolean, ByVal selectedIcon As Boolean) As Integer
            If item.IsDisk Then Return DiskIcon
            If item.IsFolder Then Return If(openIcon, OpenFolderIcon, FolderIcon)
            Return FileIcon
        End Function

        ''' <summary>
        ''' Gives the list view the large or the small image list; an image list it already has
        ''' is replaced only with forceUpdate.
        ''' </summary>
        Public Shared Sub SetListViewImageList(ByVal listView As ListView, ByVal large As Boolean, ByVal forceUpdate As Boolean)
            If large Then
                If forceUpdate OrElse listView.LargeImageList Is Nothing Then listView.LargeImageList = LargeImages
            Else
                If forceUpdate OrElse listView.SmallImageList Is Nothing Then listView.SmallImageList = SmallImages
            End If
        End Sub

        Private Shared Function MakeList(ByVal size As Integer) As ImageList
            Dim list As New ImageList
            list.ColorDepth = ColorDepth.Depth32Bit
            list.ImageSize = New Size(size, size)
            For icon As Integer = FolderIcon To DiskIcon
                Dim bmp As New Bitmap(size, size)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.ScaleTransform(size / 16.0F, size / 16.0F)
                    Select Case icon
                        Case FolderIcon, OpenFolderIcon
                            g.FillRectangle(Brushes.Goldenrod, 1, 2, 6, 3)
                            g.FillRectangle(Brushes.Goldenrod, 1, 4, 14, 10)
                            If icon = OpenFolderIcon Then
                                g.FillPolygon(Brushes.Khaki, New PointF() {New PointF(3, 7), New PointF(15.5F, 7), New PointF(13, 14), New PointF(1, 14)})
                            End If
                            g.DrawRectangle(Pens.DarkGoldenrod, 1, 4, 14, 10)
                        Case FileIcon
                            g.FillRectangle(Brushes.White, 3, 1, 10, 14)
                            g.DrawRectangle(Pens.Gray, 3, 1, 10, 14)
                            For y As Integer = 4 To 12 Step 2
                                g.DrawLine(Pens.LightSteelBlue, 5, y, 11, y)
                            Next
                        Case DiskIcon
                            g.FillRectangle(Brushes.Silver, 1, 5, 14, 7)
                            g.DrawRectangle(Pens.DimGray, 1, 5, 14, 7)
                            g.FillRectangle(Brushes.LimeGreen, 11, 9, 2, 2)
                    End Select
                End Using
                list.Images.Add(bmp)
            Next
            Return list
        End Function
    End Class

    Public Class CProcDataObject
        ''' <summary>
        ''' A shell ID list needs the Windows shell, which is not here. Nothing tells the caller to
        ''' offer the dragged items as file paths only.
        ''' </summary>
        Public Shared Function MakeShellIDArray(ByVal items As ArrayList) As MemoryStream
            Return Nothing
        End Function
    End Class

End Namespace
