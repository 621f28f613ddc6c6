' Stand-in for the DevExpress UI suite (library "DevExpress"), namespace DevExpress.XtraBars (with
' XtraBars.Alerter): a small working replacement over plain Windows Forms, written from this
' project's callers, with only the members they use. A BarManager shows its bars on its Form as
' real strips: the main menu as a MenuStrip, the status bar as a StatusStrip, the other bars as
' ToolStrips. Each bar item becomes a strip item that follows its Caption, Glyph, Enabled and
' Visibility at once; a click raises ItemClick (never while the item is disabled).

Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars

    Public Enum BarDockStyle
        None
        Left
        Top
        Right
        Bottom
        Standalone
    End Enum

    <Flags()>
    Public Enum BarCanDockStyle
        None = 0
        Floating = 1
        Left = 2
        Top = 4
        Right = 8
        Bottom = 16
        Standalone = 32
        All = 63
    End Enum

    Public Enum BarItemPaintStyle
        Standard
        Caption
        CaptionInMenu
        CaptionGlyph
    End Enum

    Public Enum BarItemVisibility
        Always
        Never
    End Enum

    Public Enum BarItemLinkAlignment
        [Default]
        Left
        Right
    End Enum

    Public Class BarShortcut
        Public Sub New(ByVal key As Keys)
            Me.Key = key
        End Sub

        Public ReadOnly Property Key As Keys
    End Class

    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public Sub New(ByVal item As BarItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As BarItem
    End Class

    Public Delegate Sub ItemClickEventHandler(ByVal sender As Object, ByVal e As ItemClickEventArgs)

    ''' <summary>One place of an item on a bar or in a sub menu; BeginGroup puts a separator before it.</summary>
    Public Class LinkPersistInfo
        Public Sub New(ByVal item As BarItem)
            Me.New(item, False)
        End Sub

        Public Sub New(ByVal item As BarItem, ByVal beginGroup As Boolean)
            Me.Item = item
            Me.BeginGroup = beginGroup
        End Sub

        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property BeginGroup As Boolean

        ''' <summary>Adds the strip items for these links to target.</summary>
        Friend Shared Sub Fill(ByVal target As ToolStripItemCollection, ByVal links As List(Of LinkPersistInfo), ByVal kind As StripKind)
            For Each link As LinkPersistInfo In links
                If link.BeginGroup AndAlso target.Count > 0 Then target.Add(link.Item.Separator())
                target.Add(link.Item.CreateStripItem(kind))
            Next
        End Sub
    End Class

    Friend Enum StripKind
        Menu
        ToolBar
        StatusBar
    End Enum

    Public Class BarItem
        Inherits Component

        ''' <summary>The strip items showing this item (and its separators), kept in step with it.</summary>
        Protected ReadOnly shown As New List(Of ToolStripItem)
        Private ReadOnly separators As New List(Of ToolStripItem)
        Private m_Caption As String = String.Empty
        Private m_Glyph As Image
        Private m_Enabled As Boolean = True
        Private m_Visibility As BarItemVisibility

        Public Event ItemClick As ItemClickEventHandler

        Public Property Name As String = String.Empty
        Public Property Id As Integer
        Public Property Tag As Object
        Public Property PaintStyle As BarItemPaintStyle
        Public Property Alignment As BarItemLinkAlignment
        Public Property ItemShortcut As BarShortcut

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(ByVal value As String)
                m_Caption = value
                For Each t As ToolStripItem In shown
                    ShowCaption(t)
                Next
            End Set
        End Property

        Public Property Glyph As Image
            Get
                Return m_Glyph
            End Get
            Set(ByVal value As Image)
                m_Glyph = value
                For Each t As ToolStripItem In shown
                    t.Image = value
                Next
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
                For Each t As ToolStripItem In shown
                    t.Enabled = value
                Next
            End Set
        End Property

        Public Property Visibility As BarItemVisibility
            Get
                Return m_Visibility
            End Get
            Set(ByVal value As BarItemVisibility)
                m_Visibility = value
                For Each t As ToolStripItem In shown
                    t.Visible = value <> BarItemVisibility.Never
                Next
                For Each t As ToolStripItem In separators
                    t.Visible = value <> BarItemVisibility.Never
                Next
            End Set
        End Property

        ''' <summary>Raises ItemClick, unless the item is disabled.</summary>
        Public Sub PerformClick()
            If m_Enabled Then RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        Protected Overridable Sub ShowCaption(ByVal t As ToolStripItem)
            t.Text = m_Caption
        End Sub

        Friend Function Separator() As ToolStripItem
            Dim t As New ToolStripSeparator With {.Visible = m_Visibility <> BarItemVisibility.Never}
            separators.Add(t)
            Return t
        End Function

        ''' <summary>A button: a menu item in a menu, a tool strip button on a bar.</summary>
        Friend Overridable Function CreateStripItem(ByVal kind As StripKind) As ToolStripItem
            Dim t As ToolStripItem
            If kind = StripKind.Menu Then
                Dim menuItem As New ToolStripMenuItem
                If ItemShortcut IsNot Nothing Then menuItem.ShortcutKeys = ItemShortcut.Key
                t = menuItem
            Else
                t = New ToolStripButton
                If PaintStyle = BarItemPaintStyle.CaptionGlyph Then
                    t.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                ElseIf PaintStyle = BarItemPaintStyle.Caption OrElse m_Glyph Is Nothing Then
                    t.DisplayStyle = ToolStripItemDisplayStyle.Text
                Else
                    t.DisplayStyle = ToolStripItemDisplayStyle.Image
                End If
            End If
            AddHandler t.Click, Sub(sender As Object, e As EventArgs) PerformClick()
            Return Show(t)
        End Function

        ''' <summary>Gives t this item's look and keeps it in step from now on.</summary>
        Protected Function Show(ByVal t As ToolStripItem) As ToolStripItem
            ShowCaption(t)
            t.Image = m_Glyph
            t.Enabled = m_Enabled
            t.Visible = m_Visibility <> BarItemVisibility.Never
            If Alignment = BarItemLinkAlignment.Right Then t.Alignment = ToolStripItemAlignment.Right
            shown.Add(t)
            Return t
        End Function
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    ''' <summary>A button drawn with its glyph, full size, above its caption on a bar.</summary>
    Public Class BarLargeButtonItem
        Inherits BarButtonItem

        Friend Overrides Function CreateStripItem(ByVal kind As StripKind) As ToolStripItem
            Dim t As ToolStripItem = MyBase.CreateStripItem(kind)
            If kind <> StripKind.Menu Then
                t.TextImageRelation = TextImageRelation.ImageAboveText
                t.ImageScaling = ToolStripItemImageScaling.None
            End If
            Return t
        End Function
    End Class

    ''' <summary>Opens its links as a drop-down menu.</summary>
    Public Class BarSubItem
        Inherits BarItem

        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)

        Friend Overrides Function CreateStripItem(ByVal kind As StripKind) As ToolStripItem
            Dim t As ToolStripDropDownItem
            If kind = StripKind.Menu Then t = New ToolStripMenuItem Else t = New ToolStripDropDownButton
            LinkPersistInfo.Fill(t.DropDownItems, LinksPersistInfo, StripKind.Menu)
            Return Show(t)
        End Function
    End Class

    ''' <summary>Shows its Caption as a label.</summary>
    Public Class BarStaticItem
        Inherits BarItem

        Public Property Border As BorderStyles
        Public Property TextAlignment As StringAlignment = StringAlignment.Center

        Friend Overrides Function CreateStripItem(ByVal kind As StripKind) As ToolStripItem
            Dim t As ToolStripLabel
            If kind = StripKind.StatusBar Then t = New ToolStripStatusLabel Else t = New ToolStripLabel
            If TextAlignment = StringAlignment.Near Then t.TextAlign = ContentAlignment.MiddleLeft
            Return Show(t)
        End Function
    End Class

    ''' <summary>
    ''' A box on a bar the user types in, made after its Edit: a combo box (RepositoryItemComboBox),
    ''' a check box (RepositoryItemCheckEdit) or a text box. EditValue is its text (or the check
    ''' box's Checked), read and written by the code.
    ''' </summary>
    Public Class BarEditItem
        Inherits BarItem

        Private m_EditValue As Object
        Private updating As Boolean

        Public Property Edit As RepositoryItem
        Public Property Width As Integer = 100

        Public Property EditValue As Object
            Get
                Return m_EditValue
            End Get
            Set(ByVal value As Object)
                m_EditValue = value
                updating = True
                For Each t As ToolStripItem In shown
                    ShowValue(t)
                Next
                updating = False
            End Set
        End Property

        Protected Overrides Sub ShowCaption(ByVal t As ToolStripItem)
            ' The box shows EditValue, not the caption.
        End Sub

        Private Sub ShowValue(ByVal t As ToolStripItem)
            If TypeOf t Is ToolStripControlHost AndAlso TypeOf CType(t, ToolStripControlHost).Control Is CheckBox Then
                CType(CType(t, ToolStripControlHost).Control, CheckBox).Checked = CBool(If(m_EditValue, False))
            Else
                t.Text = Convert.ToString(m_EditValue)
            End If
        End Sub

        Private Sub TakeValue(ByVal value As Object)
            If updating Then Return
            m_EditValue = value
            updating = True
            For Each t As ToolStripItem In shown
                ShowValue(t)
            Next
            updating = False
        End Sub

        Friend Overrides Function CreateStripItem(ByVal kind As StripKind) As ToolStripItem
            Dim t As ToolStripItem
            If TypeOf Edit Is RepositoryItemComboBox Then
                Dim combo As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDown, .Width = Width}
                AddHandler combo.TextChanged, Sub(sender As Object, e As EventArgs) TakeValue(combo.Text)
                t = combo
            ElseIf TypeOf Edit Is RepositoryItemCheckEdit Then
                Dim box As New CheckBox With {.Text = CType(Edit, RepositoryItemCheckEdit).Caption, .BackColor = Color.Transparent}
                AddHandler box.CheckedChanged, Sub(sender As Object, e As EventArgs) TakeValue(box.Checked)
                t = New FixedWidthHost(box, Width)
            Else
                Dim box As New TextBox
                Dim settings As RepositoryItemTextEdit = TryCast(Edit, RepositoryItemTextEdit)
                If settings IsNot Nothing Then
                    box.PasswordChar = settings.PasswordChar
                    AddHandler box.KeyPress, Sub(sender As Object, e As KeyPressEventArgs) e.Handled = Not settings.Accepts(e.KeyChar)
                End If
                AddHandler box.TextChanged, Sub(sender As Object, e As EventArgs) TakeValue(box.Text)
                t = New FixedWidthHost(box, Width)
            End If
            Show(t)
            updating = True
            ShowValue(t)
            updating = False
            Return t
        End Function
    End Class

    ''' <summary>Holds an edit box on a bar at the item's Width (Mono sizes hosted text boxes by their text).</summary>
    Friend Class FixedWidthHost
        Inherits ToolStripControlHost

        Private ReadOnly boxWidth As Integer

        Public Sub New(ByVal box As Control, ByVal boxWidth As Integer)
            MyBase.New(box)
            Me.boxWidth = boxWidth
            Width = boxWidth
        End Sub

        Public Overrides Function GetPreferredSize(ByVal constrainingSize As Size) As Size
            Return New Size(boxWidth, MyBase.GetPreferredSize(constrainingSize).Height)
        End Function

        ''' <summary>
        ''' Mono's host disposes its box from the finalizer too, where the box's font is already
        ''' gone and the layout that follows throws; the box is disposed with its form instead.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class BarOptions
        Public Property AllowQuickCustomization As Boolean = True
        Public Property UseWholeRow As Boolean
        Public Property MultiLine As Boolean
        Public Property DrawDragBorder As Boolean = True
        Public Property DrawSizeGrip As Boolean
    End Class

    ''' <summary>A row of item links: the manager's MainMenu, its StatusBar, or a tool bar.</summary>
    Public Class Bar
        Public Property BarName As String = String.Empty
        Public Property Text As String = String.Empty
        Public Property DockCol As Integer
        Public Property DockRow As Integer
        Public Property DockStyle As BarDockStyle = BarDockStyle.Top
        Public Property CanDockStyle As BarCanDockStyle = BarCanDockStyle.All
        Public Property FloatLocation As Point
        Public ReadOnly Property OptionsBar As New BarOptions
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)

        Friend Function CreateStrip(ByVal manager As BarManager) As ToolStrip
            Dim strip As ToolStrip
            Dim kind As StripKind = StripKind.ToolBar
            If Me Is manager.MainMenu Then
                strip = New MenuStrip
                kind = StripKind.Menu
            ElseIf Me Is manager.StatusBar Then
                ' A stack layout, so that items aligned Right go to the right end.
                strip = New StatusStrip With {.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow, .SizingGrip = OptionsBar.DrawSizeGrip}
                kind = StripKind.StatusBar
            Else
                strip = New ToolStrip
            End If
            strip.Text = Text
            Select Case DockStyle
                Case BarDockStyle.Bottom : strip.Dock = System.Windows.Forms.DockStyle.Bottom
                Case BarDockStyle.Left : strip.Dock = System.Windows.Forms.DockStyle.Left
                Case BarDockStyle.Right : strip.Dock = System.Windows.Forms.DockStyle.Right
                Case Else : strip.Dock = System.Windows.Forms.DockStyle.Top
            End Select
            LinkPersistInfo.Fill(strip.Items, LinksPersistInfo, kind)
            If kind = StripKind.ToolBar Then
                ' Tall enough for its tallest item (large glyphs above captions).
                Dim height As Integer = strip.Height
                For Each t As ToolStripItem In strip.Items
                    height = Math.Max(height, t.GetPreferredSize(Size.Empty).Height + t.Margin.Vertical + strip.Padding.Vertical)
                Next
                strip.AutoSize = False
                strip.Height = height
            End If
            Return strip
        End Function
    End Class

    ''' <summary>Marks an edge of the form for the bars; the strips themselves are put on the form by the BarManager.</summary>
    Public Class BarDockControl
        Inherits Control

        Public Sub New()
            Visible = False
        End Sub
    End Class

    ''' <summary>
    ''' Keeps the bars, items and repository items of a form (Form) and shows the bars on it as strips,
    ''' at EndInit (after the designer code has set everything up), or else when the form's handle is made.
    ''' </summary>
    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize

        Private m_Form As Control
        Private initializing As Boolean
        Private built As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Bars As New List(Of Bar)
        Public ReadOnly Property Items As New List(Of BarItem)
        Public ReadOnly Property DockControls As New List(Of BarDockControl)
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)
        Public Property DockManager As Docking.DockManager
        Public Property MainMenu As Bar
        Public Property StatusBar As Bar
        Public Property MaxItemId As Integer

        Public Property Form As Control
            Get
                Return m_Form
            End Get
            Set(ByVal value As Control)
                m_Form = value
                If Not initializing AndAlso value IsNot Nothing Then AddHandler value.HandleCreated, Sub(sender As Object, e As EventArgs) ShowBars()
            End Set
        End Property

        Private Sub ShowBars()
            If built OrElse m_Form Is Nothing Then Return
            built = True
            ' Docking goes from the last control added to the first, so the bars of the higher rows
            ' are added first: the bar of row 0 ends up at the outer edge.
            Dim ordered As New List(Of Bar)(Bars)
            ordered.Sort(Function(a As Bar, b As Bar) b.DockRow.CompareTo(a.DockRow))
            For Each bar As Bar In ordered
                Dim strip As ToolStrip = bar.CreateStrip(Me)
                m_Form.Controls.Add(strip)
                If TypeOf strip Is MenuStrip AndAlso TypeOf m_Form Is Form Then CType(m_Form, Form).MainMenuStrip = CType(strip, MenuStrip)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initializing = False
            ShowBars()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraBars.Alerter

    ''' <summary>The project imports this namespace and uses nothing from it; this marks that it exists.</summary>
    Public NotInheritable Class NamespaceMarker
        Private Sub New()
        End Sub
    End Class

End Namespace
