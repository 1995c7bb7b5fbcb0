' Paints a service icon entirely with GDI+: a rounded tile filled with a blend of the theme's
' accent and surface colours, and one line-drawn glyph in the accent colour inside an inset
' square. Setting Glyph repaints only when the value changes. OnPaint picks the matching Draw
' routine, and Monitor or any value without its own case falls to the monitor. Each Draw routine
' is shared and scales its shape from the rectangle it is given, so one pen with round caps and
' joins serves every glyph.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' A service card's icon. Drawn rather than read from an image file.
'''
''' It paints a tile tinted with the theme's accent colour, with the
''' glyph drawn in the accent colour inside. Callers say which glyph a
''' section wants and let the control worry about how it looks.
''' </summary>
Friend Class ServiceIcon
    Inherits Panel

    ''' <summary>The glyphs the service descriptions call for.</summary>
    Friend Enum ServiceGlyph
        Monitor
        Repair
        Setup
        Components
        Upgrade
        Backup
        Lock
        Key
        Document
    End Enum

    Private Const TileRadius As Integer = 12
    ''' <summary>
    ''' Inset from each tile edge to the glyph area, and also the size floor: a side must exceed 24
    ''' px before anything paints.
    ''' </summary>
    Private Const GlyphInset As Integer = 12
    Private Const StrokeWidth As Single = 2.0F

    Private _glyph As ServiceGlyph

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        ' At 46 x 46 the tile rectangle is 45 x 45 and the glyph area is 45 - 24 = 21 px square,
        ' at (12, 12).
        Size = New Size(46, 46)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property Glyph As ServiceGlyph
        Get
            Return _glyph
        End Get
        Set(value As ServiceGlyph)
            ' Setting the same glyph again causes no repaint.
            If _glyph = value Then Return
            _glyph = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim theme As Theme = ThemeManager.Current
        ' The rectangle is one pixel short on the right and bottom, so the tile's edge stays
        ' inside the control.
        Dim tile As New Rectangle(0, 0, Width - 1, Height - 1)
        ' A tile of 24 px or less on either side, too small for the glyph inset, draws nothing, not
        ' even its background.
        If tile.Width <= GlyphInset * 2 OrElse tile.Height <= GlyphInset * 2 Then Return

        g.SmoothingMode = SmoothingMode.AntiAlias
        Using path As GraphicsPath = ShapePainter.RoundedPath(tile, TileRadius)
            Using fill As New SolidBrush(ShapePainter.Blend(theme.Accent, theme.Surface, 0.16))
                g.FillPath(fill, path)
            End Using
        End Using

        Dim inner As Rectangle = Rectangle.Inflate(tile, -GlyphInset, -GlyphInset)
        ' The pen is created from the current theme on each paint, so a theme change shows on the
        ' next repaint.
        Using pen As New Pen(theme.Accent, StrokeWidth)
            pen.StartCap = LineCap.Round
            pen.EndCap = LineCap.Round
            pen.LineJoin = LineJoin.Round

            Select Case _glyph
                Case ServiceGlyph.Repair : DrawCog(g, pen, inner)
                Case ServiceGlyph.Setup : DrawSliders(g, pen, inner)
                Case ServiceGlyph.Components : DrawChip(g, pen, inner)
                Case ServiceGlyph.Upgrade : DrawUpgrade(g, pen, inner)
                Case ServiceGlyph.Backup : DrawDrum(g, pen, inner)
                Case ServiceGlyph.Lock : DrawLock(g, pen, inner)
                Case ServiceGlyph.Key : DrawKey(g, pen, inner)
                Case ServiceGlyph.Document : DrawDocument(g, pen, inner)
                ' Monitor also lands here, as does any value without its own case.
                Case Else : DrawMonitor(g, pen, inner)
            End Select
        End Using
    End Sub

    Private Shared Sub DrawMonitor(g As Graphics, pen As Pen, r As Rectangle)
        ' The screen takes 64% of the height, 13 px of 21. The stand runs from the screen's bottom
        ' to the last row, and the base spans r.Width \ 4 each side of centre, 5 px for 21.
        Dim screen As New Rectangle(r.X, r.Y, r.Width, CInt(r.Height * 0.64))
        Using path As GraphicsPath = ShapePainter.RoundedPath(screen, 3)
            g.DrawPath(pen, path)
        End Using
        Dim centre As Integer = r.X + r.Width \ 2
        g.DrawLine(pen, centre, screen.Bottom, centre, r.Bottom - 1)
        g.DrawLine(pen, centre - r.Width \ 4, r.Bottom - 1, centre + r.Width \ 4, r.Bottom - 1)
    End Sub

    Private Shared Sub DrawCog(g As Graphics, pen As Pen, r As Rectangle)
        Dim cx As Double = r.X + r.Width / 2.0
        Dim cy As Double = r.Y + r.Height / 2.0
        ' The spokes start on a circle at 0.6 of the outer radius (6.3 against 10.5 for 21 px) and
        ' run out to the full radius.
        Dim outer As Double = Math.Min(r.Width, r.Height) / 2.0
        Dim inner As Double = outer * 0.6
        g.DrawEllipse(pen, CSng(cx - inner), CSng(cy - inner), CSng(inner * 2), CSng(inner * 2))
        ' Eight spokes, 45° apart, starting from the positive x axis.
        For i As Integer = 0 To 7
            Dim angle As Double = i * Math.PI / 4.0
            g.DrawLine(pen,
                CSng(cx + Math.Cos(angle) * inner), CSng(cy + Math.Sin(angle) * inner),
                CSng(cx + Math.Cos(angle) * outer), CSng(cy + Math.Sin(angle) * outer))
        Next
    End Sub

    Private Shared Sub DrawSliders(g As Graphics, pen As Pen, r As Rectangle)
        ' For a 21 px area at y = 12, the tracks fall at 12 + CInt(6.3) = 18 and 12 + CInt(15.12)
        ' = 27.
        Dim upper As Integer = r.Y + CInt(r.Height * 0.3)
        Dim lower As Integer = r.Y + CInt(r.Height * 0.72)
        g.DrawLine(pen, r.Left, upper, r.Right, upper)
        g.DrawLine(pen, r.Left, lower, r.Right, lower)
        Using knob As New SolidBrush(pen.Color)
            ' 6 px knobs are centred on each track by subtracting 3, at 32% and 68% of the width,
            ' so the two sliders sit at different settings.
            g.FillEllipse(knob, CSng(r.Left + r.Width * 0.32) - 3, CSng(upper) - 3, 6, 6)
            g.FillEllipse(knob, CSng(r.Left + r.Width * 0.68) - 3, CSng(lower) - 3, 6, 6)
        End Using
    End Sub

    Private Shared Sub DrawChip(g As Graphics, pen As Pen, r As Rectangle)
        ' The body is inset 4 px on every side, 13 px square for 21. The pins below bridge that 4
        ' px gap on all four sides.
        Dim body As Rectangle = Rectangle.Inflate(r, -4, -4)
        Using path As GraphicsPath = ShapePainter.RoundedPath(body, 3)
            g.DrawPath(pen, path)
        End Using
        ' Each pin sits a third of the body in from a corner, 4 px for a 13 px body, giving two
        ' pins per side.
        Dim pin As Integer = body.Height \ 3
        g.DrawLine(pen, r.Left, body.Top + pin, body.Left, body.Top + pin)
        g.DrawLine(pen, r.Left, body.Bottom - pin, body.Left, body.Bottom - pin)
        g.DrawLine(pen, body.Right, body.Top + pin, r.Right, body.Top + pin)
        g.DrawLine(pen, body.Right, body.Bottom - pin, r.Right, body.Bottom - pin)
        Dim side As Integer = body.Width \ 3
        g.DrawLine(pen, body.Left + side, r.Top, body.Left + side, body.Top)
        g.DrawLine(pen, body.Right - side, r.Top, body.Right - side, body.Top)
        g.DrawLine(pen, body.Left + side, body.Bottom, body.Left + side, r.Bottom)
        g.DrawLine(pen, body.Right - side, body.Bottom, body.Right - side, r.Bottom)
    End Sub

    Private Shared Sub DrawUpgrade(g As Graphics, pen As Pen, r As Rectangle)
        ' One pixel is taken off so the ring fits within the area. The arrow runs from a quarter
        ' to three quarters of the ring's height, with head arms of ring.Width \ 5, 4 px for a 20
        ' px ring.
        Dim diameter As Integer = Math.Min(r.Width, r.Height) - 1
        Dim ring As New Rectangle(r.X + (r.Width - diameter) \ 2,
            r.Y + (r.Height - diameter) \ 2, diameter, diameter)
        g.DrawEllipse(pen, ring)
        Dim centre As Integer = ring.Left + ring.Width \ 2
        Dim top As Integer = ring.Top + ring.Height \ 4
        Dim bottom As Integer = ring.Bottom - ring.Height \ 4
        Dim head As Integer = ring.Width \ 5
        g.DrawLine(pen, centre, bottom, centre, top)
        g.DrawLine(pen, centre - head, top + head, centre, top)
        g.DrawLine(pen, centre + head, top + head, centre, top)
    End Sub

    Private Shared Sub DrawDrum(g As Graphics, pen As Pen, r As Rectangle)
        ' The rim ellipse is a quarter of the height, at least 6 px: 21 px gives 21 \ 4 = 5,
        ' raised to 6.
        Dim rim As Integer = Math.Max(6, r.Height \ 4)
        g.DrawEllipse(pen, New Rectangle(r.X, r.Y, r.Width, rim))
        g.DrawLine(pen, r.Left, r.Y + rim \ 2, r.Left, r.Bottom - rim \ 2)
        g.DrawLine(pen, r.Right, r.Y + rim \ 2, r.Right, r.Bottom - rim \ 2)
        ' Arcs from 0° to 180° trace only the lower half of each ellipse, because GDI+ angles run
        ' clockwise from the x axis. This gives the middle band and the base their curve.
        g.DrawArc(pen, New Rectangle(r.X, r.Y + (r.Height - rim) \ 2, r.Width, rim), 0, 180)
        g.DrawArc(pen, New Rectangle(r.X, r.Bottom - rim, r.Width, rim), 0, 180)
    End Sub

    Private Shared Sub DrawLock(g As Graphics, pen As Pen, r As Rectangle)
        ' The body fills the lower half, at least 6 px: 10 px for 21.
        Dim bodyHeight As Integer = Math.Max(6, r.Height \ 2)
        Dim body As New Rectangle(r.Left, r.Bottom - bodyHeight, r.Width, bodyHeight)
        Using path As GraphicsPath = ShapePainter.RoundedPath(body, 3)
            g.DrawPath(pen, path)
        End Using
        Dim shackleInset As Integer = r.Width \ 5
        ' The 180° to 180° sweep is the upper half of an ellipse as tall as the body, inset
        ' r.Width \ 5 on each side, 4 px for 21.
        g.DrawArc(pen, New Rectangle(r.Left + shackleInset, r.Top,
            r.Width - shackleInset * 2, bodyHeight), 180, 180)
    End Sub

    Private Shared Sub DrawKey(g As Graphics, pen As Pen, r As Rectangle)
        ' The ring's size is half the width, at least 6 px and no more than the height: 10 px for
        ' 21.
        Dim bitHeight As Integer = Math.Min(Math.Max(6, r.Width \ 2), r.Height)
        Dim bit As New Rectangle(r.Left, r.Top + (r.Height - bitHeight) \ 2, bitHeight, bitHeight)
        g.DrawEllipse(pen, bit)
        Dim stemTop As Integer = bit.Top + bitHeight \ 2
        g.DrawLine(pen, bit.Right, stemTop, r.Right, stemTop)
        ' Two teeth hang from the shaft: one at the right end, r.Height \ 4 long, and one r.Width
        ' \ 5 in from it, r.Height \ 5 long. That is 5 and 4 px for 21.
        g.DrawLine(pen, r.Right - 1, stemTop, r.Right - 1, stemTop + r.Height \ 4)
        g.DrawLine(pen, r.Right - r.Width \ 5, stemTop, r.Right - r.Width \ 5, stemTop + r.Height \ 5)
    End Sub

    Private Shared Sub DrawDocument(g As Graphics, pen As Pen, r As Rectangle)
        ' The folded corner cuts fold pixels off the top right, a third of the width and at least
        ' 4: 7 px for 21.
        Dim fold As Integer = Math.Max(4, r.Width \ 3)
        Using path As New GraphicsPath()
            path.AddLines(New Point() {
                New Point(r.Left, r.Top),
                New Point(r.Right - fold, r.Top),
                New Point(r.Right, r.Top + fold),
                New Point(r.Right, r.Bottom),
                New Point(r.Left, r.Bottom)})
            path.CloseFigure()
            g.DrawPath(pen, path)
        End Using
        Dim rowGap As Integer = Math.Max(3, r.Height \ 4)
        For row As Integer = 1 To 2
            ' Text rows sit rowGap apart below the fold. For a 21 px area at y = 12 they fall at
            ' 24 and 29, both above 33 - 2, so both are drawn. A row within 2 px of the bottom is
            ' skipped.
            Dim y As Integer = r.Top + fold + rowGap * row
            If y < r.Bottom - 2 Then _
                g.DrawLine(pen, r.Left + 3, y, r.Right - 3, y)
        Next
    End Sub

End Class
