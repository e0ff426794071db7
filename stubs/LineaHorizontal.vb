' Stand-in for the maker's LineaHorizontal control, which can't be had: a horizontal line
' drawn across the control in ColorLinea.
Namespace LineaHorizontal

    Public Class LineaHorizontal
        Inherits Control

        Private _colorLinea As Color = Color.Black

        Public Property ColorLinea As Color
            Get
                Return _colorLinea
            End Get
            Set(value As Color)
                _colorLinea = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using lapiz As New Pen(_colorLinea, 2)
                e.Graphics.DrawLine(lapiz, 0, Height \ 2, Width, Height \ 2)
            End Using
        End Sub
    End Class

End Namespace
