' Paints a small rounded badge: a theme-coloured fill and border with the control's Text centred
' on top, reading the palette from ThemeManager.Current on every paint.
Imports System.Drawing.Drawing2D

Friend Class ValueChip
    Inherits Panel

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Size = New Size(52, 30)
    End Sub

    ''' <summary>
    ''' Text appears only through OnPaint, so each change must invalidate to get redrawn.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim palette = ThemeManager.Current

        ' Shrinking by one pixel keeps the right and bottom border stroke inside the client area.
        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        Using path = ShapePainter.RoundedPath(r, 6)
            Using fill As New SolidBrush(palette.SurfaceAlt)
                g.FillPath(fill, path)
            End Using
            Using pen As New Pen(palette.Border)
                g.DrawPath(pen, path)
            End Using
        End Using

        TextRenderer.DrawText(g, Text, Font, r, palette.TextPrimary,
            TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
    End Sub

End Class
