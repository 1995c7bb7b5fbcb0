' Drawing helpers: one builds a rounded-rectangle outline from four corner arcs, and the other
' mixes two colors linearly by a weight.
Imports System.Drawing.Drawing2D

Module ShapePainter

    Friend Function RoundedPath(ByVal r As Rectangle, ByVal radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim d As Integer = Math.Max(1, radius * 2)
        ' The arc diameter is clamped to the shorter side, so radius 20 on a 30x50 rectangle gives
        ' d=30, not 40.
        If d >= r.Width OrElse d >= r.Height Then d = Math.Min(r.Width, r.Height)
        path.AddArc(r.X, r.Y, d, d, 180, 90)
        path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    '''<summary>Alpha-blend fg over bg at the given amount (0..1).</summary>
    Friend Function Blend(ByVal fg As Color, ByVal bg As Color, ByVal amount As Double) As Color
        ' The result is always opaque; amount 0.25 with fg R 200 and bg R 0 gives R 50.
        Return Color.FromArgb(
            CInt(fg.R * amount + bg.R * (1.0 - amount)),
            CInt(fg.G * amount + bg.G * (1.0 - amount)),
            CInt(fg.B * amount + bg.B * (1.0 - amount)))
    End Function

End Module
