' Stand-in for the DevExpress UI suite (library "DevExpress"), namespace DevExpress.Utils: a small
' working replacement over plain Windows Forms, written from this project's callers, with only the
' members they use.

Namespace DevExpress.Utils

    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum

    ''' <summary>A tool tip object given to an editor's SuperTip. This project gives it no content.</summary>
    Public Class SuperToolTip
    End Class

    ''' <summary>
    ''' Colours, font and text alignment. When it belongs to a control, each value set is shown on that
    ''' control at once; a repository item's appearance only keeps its values.
    ''' </summary>
    Public Class AppearanceObject
        Private ReadOnly owner As Control
        Private m_BackColor As Color = Color.Empty
        Private m_ForeColor As Color = Color.Empty
        Private m_Font As Font

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Friend Sub New(ByVal owner As Control)
            Me.owner = owner
            TextOptions = New TextOptions(owner)
        End Sub

        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As TextOptions

        Public Property BackColor As Color
            Get
                Return m_BackColor
            End Get
            Set(ByVal value As Color)
                m_BackColor = value
                If owner IsNot Nothing Then owner.BackColor = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return m_ForeColor
            End Get
            Set(ByVal value As Color)
                m_ForeColor = value
                If owner IsNot Nothing Then owner.ForeColor = value
            End Set
        End Property

        Public Property Font As Font
            Get
                Return m_Font
            End Get
            Set(ByVal value As Font)
                m_Font = value
                If owner IsNot Nothing Then owner.Font = value
            End Set
        End Property
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    ''' <summary>Text alignment; on a button it moves the button's text.</summary>
    Public Class TextOptions
        Private ReadOnly owner As Control
        Private m_HAlignment As HorzAlignment

        Friend Sub New(ByVal owner As Control)
            Me.owner = owner
        End Sub

        Public Property HAlignment As HorzAlignment
            Get
                Return m_HAlignment
            End Get
            Set(ByVal value As HorzAlignment)
                m_HAlignment = value
                If TypeOf owner Is ButtonBase Then
                    Select Case value
                        Case HorzAlignment.Near : CType(owner, ButtonBase).TextAlign = ContentAlignment.MiddleLeft
                        Case HorzAlignment.Far : CType(owner, ButtonBase).TextAlign = ContentAlignment.MiddleRight
                        Case Else : CType(owner, ButtonBase).TextAlign = ContentAlignment.MiddleCenter
                    End Select
                End If
            End Set
        End Property
    End Class

End Namespace
