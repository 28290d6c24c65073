' Replaces the maker's TALMEBEX.Infrastructure.Control.WICPanel: a panel drawn with a coloured border.
Namespace TALMEBEX.Infrastructure.Control

    Public Class WICPanel
        Inherits Panel

        Public Property BorderColor() As Color = Color.LightGray
        Public Property EdgesSquare() As Boolean = True
        Public Property MyReadOnly() As Boolean
        Public Property [ReadOnly]() As Boolean
        Public Property RegionColor() As Color = Color.Transparent

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using thePen As New Pen(BorderColor)
                e.Graphics.DrawRectangle(thePen, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub

    End Class

End Namespace
