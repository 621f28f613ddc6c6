' Stand-in for FTPInfoListView, the list view control that shows other controls (such as a
' ProgressBar) inside its cells.

Namespace FTPInfoListView

    ''' <summary>
    ''' A ListView that lays embedded controls over cells (column, row) in the Details view. A
    ''' control whose row or column no longer exists is removed.
    ''' </summary>
    Public Class InfoListView
        Inherits ListView

        Private Class EmbeddedControl
            Public Control As Control
            Public Column As Integer
            Public Row As Integer
        End Class

        Private ReadOnly m_Embedded As New List(Of EmbeddedControl)
        ' Keeps the controls on their cells while the list scrolls, is cleared or its columns
        ' change; Mono's ListView raises nothing when it scrolls.
        Private WithEvents m_PlaceTimer As New Timer With {.Interval = 50}

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>Shows the control in the cell, in place of any control already there.</summary>
        Public Sub AddEmbeddedControl(ByVal c As Control, ByVal column As Integer, ByVal row As Integer)
            Dim old As Control = GetEmbeddedControl(column, row)
            If old IsNot Nothing Then RemoveAt(m_Embedded.FindIndex(Function(ec) ec.Control Is old))
            m_Embedded.Add(New EmbeddedControl With {.Control = c, .Column = column, .Row = row})
            Controls.Add(c)
            c.BringToFront()
            PlaceEmbeddedControls()
            m_PlaceTimer.Start()
        End Sub

        ''' <summary>The control in the cell, or Nothing.</summary>
        Public Function GetEmbeddedControl(ByVal column As Integer, ByVal row As Integer) As Control
            DropLostControls()
            For Each ec As EmbeddedControl In m_Embedded
                If ec.Column = column AndAlso ec.Row = row Then Return ec.Control
            Next
            Return Nothing
        End Function

        Private Sub RemoveAt(ByVal index As Integer)
            Dim c As Control = m_Embedded(index).Control
            m_Embedded.RemoveAt(index)
            Controls.Remove(c)
            c.Dispose()
        End Sub

        Private Sub DropLostControls()
            For i As Integer = m_Embedded.Count - 1 To 0 Step -1
                If m_Embedded(i).Row >= Items.Count OrElse m_Embedded(i).Column >= Columns.Count Then RemoveAt(i)
            Next
        End Sub

        Private Sub PlaceEmbeddedControls()
            DropLostControls()
            For Each ec As EmbeddedControl In m_Embedded
                Dim r As Rectangle = GetItemRect(ec.Row)
                Dim x As Integer = r.X
                For c As Integer = 0 To ec.Column - 1
                    x += Columns(c).Width
                Next
                Dim bounds As New Rectangle(x, r.Y, Columns(ec.Column).Width, r.Height)
                If ec.Control.Bounds <> bounds Then ec.Control.Bounds = bounds
                ec.Control.Visible = (View = View.Details)
            Next
        End Sub

        Private Sub m_PlaceTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_PlaceTimer.Tick
            PlaceEmbeddedControls()
            If m_Embedded.Count = 0 Then m_PlaceTimer.Stop()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then m_PlaceTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
