' Stand-in for the DevExpress UI suite (library "DevExpress"), namespaces DevExpress.XtraTab (with
' XtraTab.ViewInfo) and DevExpress.XtraTabbedMdi: a small working replacement over the plain
' Windows Forms TabControl, written from this project's callers, with only the members they use.

Namespace DevExpress.XtraTab

    ''' <summary>A tab page; while PageEnabled is False it can't be selected and its controls are disabled.</summary>
    Public Class XtraTabPage
        Inherits TabPage

        Private m_PageEnabled As Boolean = True

        Public Property PageEnabled As Boolean
            Get
                Return m_PageEnabled
            End Get
            Set(ByVal value As Boolean)
                m_PageEnabled = value
                Enabled = value
            End Set
        End Property
    End Class

    Public Class TabPageChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal page As XtraTabPage)
            Me.Page = page
        End Sub

        Public ReadOnly Property Page As XtraTabPage
    End Class

    Public Delegate Sub TabPageChangedEventHandler(ByVal sender As Object, ByVal e As TabPageChangedEventArgs)

    ''' <summary>The pages of an XtraTabControl, in tab order.</summary>
    Public Class XtraTabPageCollection
        Implements IEnumerable

        Private ReadOnly owner As TabControl

        Friend Sub New(ByVal owner As TabControl)
            Me.owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return owner.TabPages.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As XtraTabPage
            Get
                Return CType(owner.TabPages(index), XtraTabPage)
            End Get
        End Property

        Public Sub Add(ByVal page As XtraTabPage)
            owner.TabPages.Add(page)
        End Sub

        Public Sub Remove(ByVal page As XtraTabPage)
            owner.TabPages.Remove(page)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return owner.TabPages.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A tab control of XtraTabPages. SelectedPageChanged is raised when another page is selected;
    ''' a page with PageEnabled False is refused.
    ''' </summary>
    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Private prevPage As XtraTabPage
        Private reselecting As Boolean

        Public Event SelectedPageChanged As TabPageChangedEventHandler

        Public Sub New()
            TabPages = New XtraTabPageCollection(Me)
        End Sub

        Public Shadows ReadOnly Property TabPages As XtraTabPageCollection

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(ByVal value As XtraTabPage)
                If value Is Nothing OrElse value.PageEnabled Then SelectedTab = value
            End Set
        End Property

        Public Property SelectedTabPageIndex As Integer
            Get
                Return SelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= TabCount OrElse TabPages(value).PageEnabled Then SelectedIndex = value
            End Set
        End Property

        Protected Overrides Sub OnSelecting(ByVal e As TabControlCancelEventArgs)
            Dim page As XtraTabPage = TryCast(e.TabPage, XtraTabPage)
            If page IsNot Nothing AndAlso Not page.PageEnabled AndAlso Not reselecting Then e.Cancel = True
            MyBase.OnSelecting(e)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            CheckSelection()
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            CheckSelection()
        End Sub

        Protected Overrides Function CreateControlsInstance() As Control.ControlCollection
            Return New PageControls(Me)
        End Function

        ''' <summary>The page controls; after a removal the page selected in its place is shown.</summary>
        Private Class PageControls
            Inherits TabControl.ControlCollection

            Private ReadOnly holder As XtraTabControl

            Public Sub New(ByVal owner As XtraTabControl)
                MyBase.New(owner)
                holder = owner
            End Sub

            Public Overrides Sub Remove(ByVal value As Control)
                ' Mono moves the focus off a removed page to the tab control before its selected
                ' index is updated, and the tab control's Enter then reads the page that is gone:
                ' the focus is moved there while the page still exists.
                Dim form As Form = holder.FindForm()
                If form IsNot Nothing AndAlso value.Contains(form.ActiveControl) Then form.ActiveControl = holder
                MyBase.Remove(value)
                holder.ShowSelectedPage()
            End Sub
        End Class

        Private Sub ShowSelectedPage()
            Dim index As Integer = SelectedIndex
            If IsHandleCreated AndAlso index >= 0 AndAlso Not SelectedTab.Visible Then
                ' Mono keeps the index when the selected page goes, and leaves the page now at that
                ' index hidden: it is selected again.
                reselecting = True
                SelectedIndex = -1
                SelectedIndex = index
                reselecting = False
            End If
            CheckSelection()
        End Sub

        ''' <summary>Raises SelectedPageChanged when the selected page is not the one seen last.</summary>
        Private Sub CheckSelection()
            Dim page As XtraTabPage = SelectedTabPage
            If page IsNot prevPage AndAlso Not (reselecting AndAlso page Is Nothing) Then
                Dim args As New TabPageChangedEventArgs(page)
                prevPage = page
                RaiseEvent SelectedPageChanged(Me, args)
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTab.ViewInfo

    ''' <summary>The project imports this namespace and uses nothing from it; this marks that it exists.</summary>
    Public NotInheritable Class NamespaceMarker
        Private Sub New()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTabbedMdi

    ''' <summary>The project imports this namespace and uses nothing from it; this marks that it exists.</summary>
    Public NotInheritable Class NamespaceMarker
        Private Sub New()
        End Sub
    End Class

End Namespace
