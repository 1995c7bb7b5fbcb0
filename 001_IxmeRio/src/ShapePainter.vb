''' <summary>Stateless drawing utilities shared by owner-painted controls.</summary>
Friend Module ShapePainter

    ''' <summary>
    ''' Builds a rounded rectangle from four corner arcs of diameter twice the radius, clamped to
    ''' the smaller side when it would not fit. For example, radius 10 on a 15 by 40 rectangle gives
    ''' a diameter of 15, so both short ends become full semicircles.
    ''' </summary>
    Friend Function RoundedPath(r As Rectangle, radius As Integer) As Drawing2D.GraphicsPath
        Dim path As New Drawing2D.GraphicsPath()
        Dim d = Math.Max(1, radius * 2)
        If d >= r.Width OrElse d >= r.Height Then d = Math.Min(r.Width, r.Height)
        path.AddArc(r.X, r.Y, d, d, 180, 90)
        path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Mixes each channel linearly: amount 1 gives fg, 0 gives bg, and 0.2 gives 20 percent fg.
    ''' Alpha is not carried over, so the result is opaque.
    ''' </summary>
    Friend Function Blend(fg As Color, bg As Color, amount As Double) As Color
        Return Color.FromArgb(
            CInt(fg.R * amount + bg.R * (1.0 - amount)),
            CInt(fg.G * amount + bg.G * (1.0 - amount)),
            CInt(fg.B * amount + bg.B * (1.0 - amount)))
    End Function
End Module
