Friend Module ShapePainter

    'Rounded rectangles and colour shading

    ''' <summary>
    ''' Build a rounded-corner rectangle path.
    ''' </summary>
    Friend Function RoundedPath(r As Rectangle, radius As Integer) As System.Drawing.Drawing2D.GraphicsPath
        Dim path As New System.Drawing.Drawing2D.GraphicsPath()
        ' The diameter is twice the radius and at least 1; a radius of 8 gives 16.
        Dim d As Integer = Math.Max(1, radius * 2)
        ' A diameter that does not fit is clamped to the shorter side: a 40x20 rectangle with
        ' radius 15 gets d = 20, giving fully round ends.
        If d >= r.Width OrElse d >= r.Height Then
            d = Math.Min(r.Width, r.Height)
        End If
        path.AddArc(r.X, r.Y, d, d, 180, 90)
        path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Blend two colours - fg at amount, bg for the rest.
    ''' </summary>
    Friend Function Blend(fg As Color, bg As Color, amount As Double) As Color
        ' Amount must lie in 0 to 1, or a channel can leave 0-255 and FromArgb throws. At 0.25, fg
        ' 200 over bg 40 gives 80. Alpha is always opaque.
        Return Color.FromArgb(
            CInt(fg.R * amount + bg.R * (1 - amount)),
            CInt(fg.G * amount + bg.G * (1 - amount)),
            CInt(fg.B * amount + bg.B * (1 - amount)))
    End Function

End Module
