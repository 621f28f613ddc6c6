' Stand-in for the DevExpress UI suite (library "DevExpress"), namespace DevExpress.XtraEditors and
' its Controls, Mask and DXErrorProvider namespaces: a small working replacement over plain Windows
' Forms, written from this project's callers, with only the members they use. Each editor is the
' plain Windows Forms control it resembles; its Properties (a repository item) are shown on it.

Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    Public Class XtraForm
        Inherits Form

        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        ''' <summary>
        ''' Mono records the thread that owns a window only after the window's Load has run, so
        ''' during Load InvokeRequired answers False on every thread, and a worker started from
        ''' Load would touch the controls directly. The owner is recorded as soon as the handle
        ''' exists, as Windows Forms on .NET does.
        ''' </summary>
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            Dim owner As Reflection.FieldInfo = GetType(Control).GetField("creator_thread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If owner IsNot Nothing Then owner.SetValue(Me, Threading.Thread.CurrentThread)
            MyBase.OnHandleCreated(e)
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Class LabelControl
        Inherits Label

        Public Sub New()
            Appearance = New AppearanceObject(Me)
            AutoSize = True
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A box with a caption (Text) around its controls.</summary>
    Public Class GroupControl
        Inherits GroupBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SplitGroupPanel
        Inherits Panel
    End Class

    ''' <summary>
    ''' Two panels side by side with a splitter between them. SplitterPosition is the width of
    ''' Panel1.
    ''' </summary>
    Public Class SplitContainerControl
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly splitter As New Splitter With {.Width = 5, .Dock = DockStyle.Left}

        Public Sub New()
            Panel2.Dock = DockStyle.Fill
            ' Docking goes from the last control to the first: Panel1, then the splitter, then Panel2.
            Controls.Add(Panel2)
            Controls.Add(splitter)
            Controls.Add(Panel1)
            Panel1.Dock = DockStyle.Left
        End Sub

        Public ReadOnly Property Panel1 As New SplitGroupPanel
        Public ReadOnly Property Panel2 As New SplitGroupPanel

        Public Property SplitterPosition As Integer
            Get
                Return Panel1.Width
            End Get
            Set(ByVal value As Integer)
                Panel1.Width = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SplitterControl
        Inherits Splitter
    End Class

    ''' <summary>A text box; EditValue is its Text. Properties.PasswordChar hides what is typed.</summary>
    Public Class TextEdit
        Inherits TextBox

        Public Sub New()
            Me.New(New RepositoryItemTextEdit)
        End Sub

        Protected Sub New(ByVal item As RepositoryItemTextEdit)
            Properties = item
            AddHandler Properties.Changed, AddressOf ShowProperties
        End Sub

        Public ReadOnly Property Properties As RepositoryItemTextEdit

        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = Convert.ToString(value)
            End Set
        End Property

        Private Sub ShowProperties(ByVal sender As Object, ByVal e As EventArgs)
            PasswordChar = Properties.PasswordChar
            [ReadOnly] = Properties.ReadOnly
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Properties.Accepts(e.KeyChar) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
    End Class

    ''' <summary>A check box; Properties.Caption is its text.</summary>
    Public Class CheckEdit
        Inherits CheckBox

        Public Sub New()
            Properties = New RepositoryItemCheckEdit
            AddHandler Properties.Changed, AddressOf ShowProperties
        End Sub

        Public ReadOnly Property Properties As RepositoryItemCheckEdit

        Private Sub ShowProperties(ByVal sender As Object, ByVal e As EventArgs)
            Text = Properties.Caption
        End Sub
    End Class

    ''' <summary>
    ''' A text editor, as in the suite, that the code reads and writes through Text; it takes no
    ''' typing when Properties.ReadOnly.
    ''' </summary>
    Public Class ComboBoxEdit
        Inherits TextEdit

        Public Sub New()
            MyBase.New(New RepositoryItemComboBox)
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return CType(MyBase.Properties, RepositoryItemComboBox)
            End Get
        End Property

        Public Property SuperTip As SuperToolTip
    End Class

    ''' <summary>
    ''' A drop-down list of the rows of Properties.DataSource, each shown by its DisplayMember field.
    ''' EditValue is the ValueMember field of the chosen row, ItemIndex the row's index, and
    ''' GetColumnValue reads any field of the chosen row. EditValueChanged is raised when EditValue changes.
    ''' </summary>
    Public Class LookUpEdit
        Inherits ComboBox

        Private rows As IList
        Private m_EditValue As Object

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            Properties = New RepositoryItemLookUpEdit
            AddHandler Properties.Changed, AddressOf LoadRows
        End Sub

        Public ReadOnly Property Properties As RepositoryItemLookUpEdit

        Public Property ItemIndex As Integer
            Get
                Return SelectedIndex
            End Get
            Set(ByVal value As Integer)
                SelectedIndex = value
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return m_EditValue
            End Get
            Set(ByVal value As Object)
                Dim index As Integer = -1
                If rows IsNot Nothing Then
                    For i As Integer = 0 To rows.Count - 1
                        If Equals(FieldOf(rows(i), Properties.ValueMember), value) Then index = i : Exit For
                    Next
                End If
                SelectedIndex = index
            End Set
        End Property

        Public Function GetColumnValue(ByVal fieldName As String) As Object
            If rows Is Nothing OrElse SelectedIndex < 0 Then Return Nothing
            Return FieldOf(rows(SelectedIndex), fieldName)
        End Function

        Private Shared Function FieldOf(ByVal row As Object, ByVal fieldName As String) As Object
            Dim field As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(fieldName, True)
            If field Is Nothing Then Return Nothing
            Return field.GetValue(row)
        End Function

        Private Sub LoadRows(ByVal sender As Object, ByVal e As EventArgs)
            Items.Clear()
            rows = Nothing
            If TypeOf Properties.DataSource Is IListSource Then
                rows = CType(Properties.DataSource, IListSource).GetList()
            Else
                rows = TryCast(Properties.DataSource, IList)
            End If
            If rows Is Nothing Then Return
            For Each row As Object In rows
                Items.Add(Convert.ToString(FieldOf(row, Properties.DisplayMember)))
            Next
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            Dim value As Object = GetColumnValue(Properties.ValueMember)
            If Not Equals(value, m_EditValue) Then
                m_EditValue = value
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End If
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Glyph
        Combo
    End Enum

    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum

    Public Class EditorButton
        Public Sub New()
        End Sub

        Public Sub New(ByVal kind As ButtonPredefines)
        End Sub
    End Class

    ''' <summary>A field of a LookUpEdit's rows.</summary>
    Public Class LookUpColumnInfo
        Public Property FieldName As String = String.Empty
        Public Property Caption As String = String.Empty
        Public Property Visible As Boolean = True
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Mask

    Public Enum MaskType
        None
        Numeric
    End Enum

    Public Class MaskProperties
        Public Property EditMask As String = String.Empty
        Public Property MaskType As MaskType
    End Class

End Namespace

Namespace DevExpress.XtraEditors.DXErrorProvider

    Public Class DXErrorProvider
        Inherits ErrorProvider
    End Class

End Namespace
