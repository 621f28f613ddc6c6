' Stand-in for the DevExpress UI suite (library "DevExpress"), namespace
' DevExpress.XtraEditors.Repository: a small working replacement, written from this project's
' callers, with only the members they use. A repository item holds an editor's settings; an editor
' (or a bar's edit box) shows them.

Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Repository

    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Private m_ReadOnly As Boolean

        ''' <summary>Raised when a setting the editor shows has changed.</summary>
        Friend Event Changed As EventHandler

        Public Property Name As String = String.Empty
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property AppearanceDisabled As New AppearanceObject
        Public ReadOnly Property AppearanceFocused As New AppearanceObject
        Public ReadOnly Property AppearanceReadOnly As New AppearanceObject

        Public Property [ReadOnly] As Boolean
            Get
                Return m_ReadOnly
            End Get
            Set(ByVal value As Boolean)
                m_ReadOnly = value
                OnChanged()
            End Set
        End Property

        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' This is empty in this stub, so a setting changed between BeginInit and EndInit raises
        ''' Changed at once; the library holds change notifications back until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Private m_PasswordChar As Char

        Public ReadOnly Property Mask As New Global.DevExpress.XtraEditors.Mask.MaskProperties

        Public Property PasswordChar As Char
            Get
                Return m_PasswordChar
            End Get
            Set(ByVal value As Char)
                m_PasswordChar = value
                OnChanged()
            End Set
        End Property

        ''' <summary>False for a typed character the mask refuses (a numeric mask takes digits only).</summary>
        Friend Function Accepts(ByVal c As Char) As Boolean
            ' Under a numeric mask this stub ignores Mask.EditMask and takes only digits and
            ' control characters; the library's numeric masks follow EditMask and can also take a
            ' sign and a decimal separator.
            Return Mask.MaskType <> Global.DevExpress.XtraEditors.Mask.MaskType.Numeric OrElse Char.IsDigit(c) OrElse Char.IsControl(c)
        End Function
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Public ReadOnly Property Buttons As New List(Of EditorButton)
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit
    End Class

    Public Class RepositoryItemHyperLinkEdit
        Inherits RepositoryItemButtonEdit
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemButtonEdit

        Private m_DataSource As Object
        Private m_DisplayMember As String = String.Empty
        Private m_ValueMember As String = String.Empty

        Public Property NullText As String = String.Empty
        Public ReadOnly Property Columns As New List(Of LookUpColumnInfo)

        Public Property DataSource As Object
            Get
                Return m_DataSource
            End Get
            Set(ByVal value As Object)
                m_DataSource = value
                OnChanged()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return m_DisplayMember
            End Get
            Set(ByVal value As String)
                m_DisplayMember = value
                OnChanged()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return m_ValueMember
            End Get
            Set(ByVal value As String)
                m_ValueMember = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem

        Private m_Caption As String = String.Empty

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(ByVal value As String)
                m_Caption = value
                OnChanged()
            End Set
        End Property
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem
    End Class

End Namespace
