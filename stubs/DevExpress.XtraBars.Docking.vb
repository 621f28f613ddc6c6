' Stand-in for the DevExpress UI suite (library "DevExpress"), namespace DevExpress.XtraBars.Docking:
' a small working replacement over plain Windows Forms, written from this project's callers, with
' only the members they use. A DockPanel is a panel docked on the form, with its Text as a caption
' bar above its ControlContainer.

Namespace DevExpress.XtraBars.Docking

    ''' <summary>
    ''' Where a DockPanel sits. The numbers are those of System.Windows.Forms.DockStyle (Float in
    ''' place of None), so a DockPanel's Dock takes these values as they are.
    ''' </summary>
    Public Enum DockingStyle
        Float = 0
        Top = 1
        Bottom = 2
        Left = 3
        Right = 4
        Fill = 5
    End Enum

    Public Class DockPanelOptions
        Public Property AllowFloating As Boolean = True
        Public Property FloatOnDblClick As Boolean = True
        Public Property ShowAutoHideButton As Boolean = True
        Public Property ShowCloseButton As Boolean = True
        Public Property ShowMaximizeButton As Boolean = True
    End Class

    ''' <summary>Fills its DockPanel and holds the panel's controls.</summary>
    Public Class ControlContainer
        Inherits Panel

        Public Sub New()
            Dock = DockStyle.Fill
        End Sub
    End Class

    Public Class DockPanel
        Inherits Panel

        Private ReadOnly caption As New Label With {.Dock = DockStyle.Top, .Height = 18, .TextAlign = ContentAlignment.MiddleLeft,
                                                    .BackColor = SystemColors.ControlDark, .ForeColor = SystemColors.ControlLightLight}

        Public Sub New()
            Controls.Add(caption)
        End Sub

        Public Property ID As Guid
        Public Property FloatSize As Size
        Public Property FloatVertical As Boolean
        Public Property TabsScroll As Boolean
        Public ReadOnly Property Options As New DockPanelOptions

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            caption.Text = Text
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ' The caption is docked first (last in z-order), so it stays above the container.
            If e.Control IsNot caption Then caption.SendToBack()
        End Sub
    End Class

    ''' <summary>Puts its root panels on the form (Form) when they are not on it yet.</summary>
    Public Class DockManager
        Inherits Component
        Implements ISupportInitialize

        Private m_Form As Control

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property RootPanels As New List(Of DockPanel)
        Public ReadOnly Property TopZIndexControls As New List(Of String)

        Public Property Form As Control
            Get
                Return m_Form
            End Get
            Set(ByVal value As Control)
                m_Form = value
                ShowPanels()
            End Set
        End Property

        Private Sub ShowPanels()
            If m_Form Is Nothing Then Return
            For Each panel As DockPanel In RootPanels
                If panel.Parent Is Nothing Then m_Form.Controls.Add(panel)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ShowPanels()
        End Sub
    End Class

End Namespace
