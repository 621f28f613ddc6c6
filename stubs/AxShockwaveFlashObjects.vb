' Stand-in for AxShockwaveFlashObjects, the Windows Forms wrapper of the Shockwave Flash ActiveX
' control. A plain control that keeps the movie's address and background colour; it plays
' nothing and shows the address it holds.

Namespace AxShockwaveFlashObjects

    Public Class AxShockwaveFlash
        Inherits Control
        Implements ISupportInitialize

        Private m_Movie As String = ""
        Private m_BGColor As String = ""
        Private m_OcxState As AxHost.State

        ''' <summary>The address of the movie.</summary>
        Public Property Movie() As String
            Get
                Return m_Movie
            End Get
            Set(ByVal value As String)
                m_Movie = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The background colour as an HTML colour string, e.g. "#F0F0F0".</summary>
        Public Property BGColor() As String
            Get
                Return m_BGColor
            End Get
            Set(ByVal value As String)
                m_BGColor = value
                If Not String.IsNullOrEmpty(value) Then BackColor = ColorTranslator.FromHtml(value)
            End Set
        End Property

        ''' <summary>The saved state of the ActiveX control, kept as given (Nothing too).</summary>
        Public Property OcxState() As AxHost.State
            Get
                Return m_OcxState
            End Get
            Set(ByVal value As AxHost.State)
                m_OcxState = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, m_Movie, Font, ClientRectangle, ForeColor, TextFormatFlags.WordBreak Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class

End Namespace
