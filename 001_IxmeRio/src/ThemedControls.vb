Imports System.ComponentModel
Imports System.Drawing.Drawing2D

' Custom owner-draw controls. Every control here paints from ThemeManager.Current, so a theme
' change is simply a repaint. Each control names its surface-tier role in its constructor through
' Tag = "theme:<role>". The working area's rounded cards are CardPanel.

' === Rounded cards ========================================================================

''' <summary>
''' The working area's surface card: a panel with rounded corners and a thin border, the
''' <see cref="ShapePainter.RoundedPath"/> outline.
''' </summary>
Friend Class CardPanel
    Inherits Panel

    Private Const CornerRadius As Integer = 10

    Public Sub New()
        DoubleBuffered = True
        SetStyle(ControlStyles.ResizeRedraw, True)
        Tag = "theme:card"
        BackColor = ThemeManager.Current.Surface
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        UpdateRegion()
    End Sub

    ''' <summary>
    ''' The mask is applied again once a window handle exists, so the parent invalidation also runs
    ''' for a card whose size never changes after creation.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        UpdateRegion()
    End Sub

    ''' <summary>Masks the card to a rounded rectangle; invalidating the parent's footprint repaints
    ''' the pixels the new mask cut away.</summary>
    Private Sub UpdateRegion()
        If Width <= 1 OrElse Height <= 1 Then Return
        ' The previous Region is disposed only after the new one is assigned, so the control never
        ' holds a disposed region. A card at 1 px or less keeps its last mask.
        Dim old As Region = Region
        Using path As GraphicsPath = ShapePainter.RoundedPath(New Rectangle(0, 0, Width, Height), CornerRadius)
            Region = New Region(path)
        End Using
        If old IsNot Nothing Then old.Dispose()
        If Parent IsNot Nothing Then Parent.Invalidate(Bounds, False)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' The outline uses Width - 1 and Height - 1 so the 1 px pen stays inside the client area.
        ' The region mask above uses the full size.
        Using outline As GraphicsPath = ShapePainter.RoundedPath(New Rectangle(0, 0, Width - 1, Height - 1), CornerRadius)
            Using borderPen As New Pen(ThemeManager.Current.Border)
                e.Graphics.DrawPath(borderPen, outline)
            End Using
        End Using
    End Sub

End Class

''' <summary>
''' The small "erase" tile for text fields: a flat square on the <c>SurfaceAlt</c> tone with a
''' muted round dot that deepens on hover and press and an X drawn on top (20 px by default).
''' </summary>
Friend Class ClearFieldButton
    Inherits Panel

    ' Fraction of the dot's size inset on each side of the X.
    Private Const CrossInset As Double = 0.3

    Private _hot As Boolean
    Private _down As Boolean

    Public Sub New()
        DoubleBuffered = True
        Tag = "theme:static"
        BackColor = ThemeManager.Current.SurfaceAlt
        Cursor = Cursors.Hand
        Size = New Size(20, 20)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim t As Theme = ThemeManager.Current

        Using bg As New SolidBrush(t.SurfaceAlt)
            g.FillRectangle(bg, ClientRectangle)
        End Using

        ' This keeps a 1 px margin, e.g. 20 x 20 gives an 18 px dot at (1, 1). Under 8 px only the
        ' background is painted.
        Dim d As Integer = Math.Min(Width, Height) - 2
        If d < 8 Then Return

        g.SmoothingMode = SmoothingMode.AntiAlias

        ' The round tile, its muted dot deepening with hover and press.
        Dim dot As New Rectangle((Width - d) \ 2, (Height - d) \ 2, d, d)
        Dim dotOpacity As Double = 0.28
        If _hot Then dotOpacity = 0.55
        ' Pressed is checked last, so it wins over hover.
        If _down Then dotOpacity = 0.72
        Using dotBrush As New SolidBrush(ShapePainter.Blend(t.TextMuted, t.SurfaceAlt, dotOpacity))
            g.FillEllipse(dotBrush, dot)
        End Using

        ' The X: in the surface colour while hot, so it stands out on the deeper dot.
        Dim bd As Integer = Math.Max(2, CInt(d * CrossInset))
        Dim cross As Rectangle = Rectangle.Inflate(dot, -bd, -bd)
        Using p As New Pen(If(_hot, t.SurfaceAlt, t.TextPrimary), 1.6F)
            p.StartCap = LineCap.Round
            p.EndCap = LineCap.Round
            g.DrawLine(p, cross.Left, cross.Top, cross.Right, cross.Bottom)
            g.DrawLine(p, cross.Right, cross.Top, cross.Left, cross.Bottom)
        End Using
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        _hot = True : Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        ' Leaving clears both flags so no hover or pressed look outlives the pointer.
        _hot = False : _down = False : Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            _down = True : Invalidate()
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        ' A release repaints only when a left press set _down.
        If _down Then _down = False : Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

End Class

' === Command pill =========================================================================

''' <summary>
''' The rounded pill command button. <see cref="PillKind.Accent"/> uses the theme's accent colour;
''' <see cref="PillKind.Neutral"/> is the standard round button -- solid <c>ButtonBack</c> fill, a
''' thin <c>Border</c> ring, <c>ButtonText</c> glyphs. <see cref="PillKind.Quiet"/> sits on the
''' card surface with muted text; <see cref="PillKind.Danger"/> uses the danger colours for the
''' destructive ones. Every pill changes fill on hover and sinks a touch when pressed.
''' </summary>
Friend Class PillButton
    Inherits Panel

    Friend Enum PillKind
        Neutral
        Accent
        Quiet
        Danger
    End Enum

    Private Const SidePadding As Integer = 18

    Private _kind As PillKind = PillKind.Neutral
    Private _hot As Boolean
    Private _down As Boolean

    Public Sub New()
        DoubleBuffered = True
        ' A transparent back colour lets the parent show through the corners outside the rounded
        ' path.
        BackColor = Color.Transparent
        Tag = "theme:static"
        Cursor = Cursors.Hand
        Font = New Font("Segoe UI", 9.75F)
        Size = New Size(120, 34)
        ' Selectable lets the panel take focus, which Focus(), TabStop and the key handling rely
        ' on.
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        TabStop = True
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Friend Property Kind As PillKind
        Get
            Return _kind
        End Get
        Set(value As PillKind)
            If _kind = value Then Return
            _kind = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The width the pill wants for its current <see cref="Control.Text"/> -- one-line
    ''' measure plus side padding -- so caller layout helpers can shrink a button that is
    ''' wider than it needs to be.</summary>
    Friend Function PreferredWidth() As Integer
        ' The unbounded width keeps the measure on one line. The height is at least 1 so a
        ' zero-height pill still measures, e.g. 60 px of text gives 60 + 36 = 96.
        Dim textWidth As Integer = TextRenderer.MeasureText(Text, Font,
            New Size(Integer.MaxValue, Math.Max(1, Height)),
            TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine).Width
        Return textWidth + SidePadding * 2
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim t As Theme = ThemeManager.Current

        ' The rectangle is one pixel short on each axis so the edge pen stays inside the control.
        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        If r.Width <= 1 OrElse r.Height <= 1 Then Return

        ' Per-kind colours: the pill's fill, the edge ring, and the glyph ink.
        Dim fillColor, edgeColor, inkColor As Color
        Select Case _kind
            Case PillKind.Accent
                fillColor = If(_hot, t.AccentHover, t.Accent)
                ' The edge matches the fill, so the accent pill shows no separate ring.
                edgeColor = fillColor
                inkColor = t.AccentText
            Case PillKind.Danger
                fillColor = If(_hot, ShapePainter.Blend(t.DangerText, t.DangerBack, 0.15), t.DangerBack)
                edgeColor = ShapePainter.Blend(t.DangerText, t.Surface, 0.5)
                inkColor = t.DangerText
            Case PillKind.Quiet
                fillColor = If(_hot, t.ButtonHover, t.Surface)
                edgeColor = t.Border
                inkColor = If(_hot, t.TextPrimary, t.TextSecondary)
            Case Else
                fillColor = If(_hot, t.ButtonHover, t.ButtonBack)
                edgeColor = t.Border
                inkColor = t.ButtonText
        End Select
        ' A press sinks the fill a touch toward the foreground.
        If _down Then fillColor = ShapePainter.Blend(t.TextPrimary, fillColor, 0.1)

        ' A radius of half the height gives fully round ends, e.g. 34 px tall gives r.Height 33
        ' and a radius of 16. The radius never goes below 4.
        Using path As GraphicsPath = ShapePainter.RoundedPath(r, Math.Max(4, r.Height \ 2))
            Using b As New SolidBrush(fillColor)
                g.FillPath(b, path)
            End Using
            Using p As New Pen(edgeColor)
                g.DrawPath(p, path)
            End Using
        End Using

        TextRenderer.DrawText(g, Text, Font, r, inkColor,
            TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or
            TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)

        If Focused Then
            ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(r, -4, -4))
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        _hot = True : Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        ' Leaving also clears the pressed state, so a press dragged out and released elsewhere
        ' leaves no sunk look.
        _hot = False : _down = False : Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            _down = True
            ' Taking focus on press lets the focus rectangle and key activation follow a mouse
            ' click.
            Focus()
            Invalidate()
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If _down Then _down = False : Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Space or Enter activates a focused pill like a native button; Click runs the same
        ' handler the mouse path uses.
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' Click is raised straight from the key. The keyboard path never sets _down, so it
            ' draws no pressed sink. Each key-repeat KeyDown raises another Click.
            OnClick(EventArgs.Empty)
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' Space and Enter are treated as input keys so they reach OnKeyDown and are not taken by
        ' dialog-key processing.
        If keyData = Keys.Space OrElse keyData = Keys.Enter Then Return True
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

End Class

' === Diagnostic-run progress button ======================================================

''' <summary>
''' A row-action button with its own progress indicator. While running, OnPaint draws a track,
''' a solid fill sweep and an outline in theme colours (fixed tones in Light), with a two-tone
''' label so the text stays legible across the fill. A button that is not running draws exactly
''' like a stock one.
''' </summary>
Friend Class ProgressButton
    Inherits Button

    ' -1 while no fill is drawn; 0..100 -> the coloured portion of the button.
    Private _progress As Integer = -1
    Private _idleText As String = ""

    ' The fixed blue used for the fill sweep in Light.
    Private Shared ReadOnly CalsarexBlue As Color = Color.FromArgb(&H2B, &H57, &H9A)

    Public Sub New()
        ' Full double buffering keeps frequent progress repaints from flickering.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' This is read on every paint, so a theme switch changes the colour set at the next repaint.
    ''' </summary>
    Private Shared ReadOnly Property Dark As Boolean
        Get
            Return ThemeManager.Current.IsDark
        End Get
    End Property

    ''' <summary>Whether a progress fill is currently drawn.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend ReadOnly Property IsBusy As Boolean
        Get
            Return _progress >= 0
        End Get
    End Property

    ''' <summary>Starts the bar: an unfilled track and the button text replaced by <paramref name="caption"/>.
    ''' <see cref="EndProgress"/> restores the label.</summary>
    Friend Sub BeginProgress(ByVal caption As String)
        ' Call once per run. A second call while busy would capture the running caption as the
        ' label that EndProgress restores.
        _idleText = Text
        _progress = 0
        Text = caption
        Invalidate()
    End Sub

    ''' <summary>Draws the fill to <paramref name="percent"/> of the button (clamped to 0..100).</summary>
    Friend Sub ReportProgress(ByVal percent As Integer)
        Dim value As Integer = Math.Max(0, Math.Min(100, percent))
        ' A repeated value skips the repaint, including the first report of 0 right after
        ' BeginProgress.
        If value = _progress Then Return
        _progress = value
        Invalidate()
    End Sub

    ''' <summary>Ends the bar -- back to a normal enabled button showing its original label. Idempotent:
    ''' it does nothing when no progress is shown.</summary>
    Friend Sub EndProgress()
        If _progress < 0 Then Return
        _progress = -1
        ' An empty original label is not restored, so the caption stays on the button.
        If _idleText.Length > 0 Then Text = _idleText
        ' This re-enables the button whatever its Enabled state was before BeginProgress.
        Enabled = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' A button that is not running keeps the stock Button paint and visual states.
        If _progress < 0 Then
            MyBase.OnPaint(e)
            Return
        End If
        ' Theme colours in Dark, fixed tones in Light.
        Dim ti As Theme = ThemeManager.Current
        Dim trackColor As Color = If(Dark, ti.SurfaceAlt, Color.FromArgb(&HE0, &HE4, &HE9))
        Dim fillColor As Color = If(Dark, ti.Accent, CalsarexBlue)
        Dim edgeColor As Color = If(Dark, ti.Border, Color.FromArgb(&H96, &H9B, &HA2))
        Dim ink As Color = If(Dark, ti.TextPrimary, Color.FromArgb(&H2D, &H2D, &H2D))
        ' The label's colour where it lies over the fill.
        Dim onBarInk As Color = If(Dark, ti.AccentText, Color.White)
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = ClientRectangle
        ' The integer product is divided as a Double and then rounded, e.g. a 120 px button at 40
        ' % gives 4800 / 100.0 = 48 px of fill. At 0 the fill rectangle has no width, so only the
        ' track shows.
        Dim fillWidth As Integer = CInt(r.Width * _progress / 100.0)
        Using b As New SolidBrush(trackColor)
            g.FillRectangle(b, r)
        End Using
        Using b As New SolidBrush(fillColor)
            g.FillRectangle(b, New Rectangle(r.X, r.Y, fillWidth, r.Height))
        End Using
        Using p As New Pen(edgeColor)
            g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1)
        End Using
        ' Two-tone label: the track ink first, then the same glyphs stamped again
        ' under a clip to the fill sweep, in the on-bar colour.
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Using sf
            Dim layout As New RectangleF(r.X, r.Y, r.Width, r.Height)
            Using b As New SolidBrush(ink)
                g.DrawString(Text, Font, b, layout, sf)
            End Using
            ' The clip limits the second pass to the filled width, so glyphs over the fill take
            ' the on-bar colour. ResetClip afterwards clears the clip from this Graphics.
            g.SetClip(New RectangleF(r.X, r.Y, fillWidth, r.Height))
            Using b As New SolidBrush(onBarInk)
                g.DrawString(Text, Font, b, layout, sf)
            End Using
            g.ResetClip()
        End Using
    End Sub

End Class

' === Service cards: glyph tiles and status pills =========================================

''' <summary>
''' The service card's glyph tile: a 46-px rounded square in the <c>Accent</c> colour blended
''' lightly over the card surface, carrying one of the <see cref="ServiceGlyph"/> line glyphs
''' drawn in the solid accent colour.
''' </summary>
Friend Class ServiceIcon
    Inherits Panel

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
    Private Const GlyphInset As Integer = 12
    Private Const StrokeWidth As Single = 2.0F

    Private _glyph As ServiceGlyph

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Size = New Size(46, 46)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Friend Property Glyph As ServiceGlyph
        Get
            Return _glyph
        End Get
        Set(value As ServiceGlyph)
            If _glyph = value Then Return
            _glyph = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim t As Theme = ThemeManager.Current
        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        ' GlyphInset takes 12 px from each side, so anything of 24 px or less would leave no room for a
        ' glyph. At the default 46 px the glyph body is 21 x 21 at (12, 12).
        If r.Width <= GlyphInset * 2 OrElse r.Height <= GlyphInset * 2 Then Return
        g.SmoothingMode = SmoothingMode.AntiAlias

        Using tile As GraphicsPath = ShapePainter.RoundedPath(r, TileRadius)
            ' The tile is a light accent tint over the card surface. The glyph strokes use the
            ' solid accent.
            Using b As New SolidBrush(ShapePainter.Blend(t.Accent, t.Surface, 0.16))
                g.FillPath(b, tile)
            End Using
        End Using

        Dim body As Rectangle = Rectangle.Inflate(r, -GlyphInset, -GlyphInset)
        Using p As New Pen(t.Accent, StrokeWidth)
            p.StartCap = LineCap.Round
            p.EndCap = LineCap.Round
            p.LineJoin = LineJoin.Round
            Select Case _glyph
                Case ServiceGlyph.Repair : DrawCog(g, p, body)
                Case ServiceGlyph.Setup : DrawSliders(g, p, body)
                Case ServiceGlyph.Components : DrawChip(g, p, body)
                Case ServiceGlyph.Upgrade : DrawUpgrade(g, p, body)
                Case ServiceGlyph.Backup : DrawDrum(g, p, body)
                Case ServiceGlyph.Lock : DrawLock(g, p, body)
                Case ServiceGlyph.Key : DrawKey(g, p, body)
                Case ServiceGlyph.Document : DrawDocument(g, p, body)
                ' Monitor and any value outside the enum both draw the monitor.
                Case Else : DrawMonitor(g, p, body)
            End Select
        End Using
    End Sub

    ' The monitor: a screen over a short stand and foot.
    Private Shared Sub DrawMonitor(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        ' The screen takes 64 % of the height, e.g. CInt(21 * 0.64) = 13 px, and the stand and
        ' foot fill the rest.
        Dim screen As New Rectangle(r.X, r.Y, r.Width, CInt(r.Height * 0.64))
        Using path As GraphicsPath = ShapePainter.RoundedPath(screen, 3)
            g.DrawPath(pen, path)
        End Using
        Dim cx As Integer = r.X + r.Width \ 2
        g.DrawLine(pen, cx, screen.Bottom, cx, r.Bottom - 1)
        g.DrawLine(pen, cx - r.Width \ 4, r.Bottom - 1, cx + r.Width \ 4, r.Bottom - 1)
    End Sub

    ' The gear: a hub ring with eight radiating teeth.
    Private Shared Sub DrawCog(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        Dim cx As Double = r.X + r.Width / 2.0
        Dim cy As Double = r.Y + r.Height / 2.0
        Dim outer As Double = Math.Min(r.Width, r.Height) / 2.0
        ' The teeth run from the hub ring out to the edge, e.g. 6.3 to 10.5 px on a 21 px body.
        Dim inner As Double = outer * 0.6
        g.DrawEllipse(pen, CSng(cx - inner), CSng(cy - inner), CSng(inner * 2), CSng(inner * 2))
        For i As Integer = 0 To 7
            ' The steps are 45 degrees apart, starting at 3 o'clock.
            Dim a As Double = i * Math.PI / 4.0
            g.DrawLine(pen, CSng(cx + Math.Cos(a) * inner), CSng(cy + Math.Sin(a) * inner),
                CSng(cx + Math.Cos(a) * outer), CSng(cy + Math.Sin(a) * outer))
        Next
    End Sub

    ' The sliders: two rails with knobs at different notches.
    Private Shared Sub DrawSliders(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        Dim y1 As Integer = r.Y + CInt(r.Height * 0.3)
        Dim y2 As Integer = r.Y + CInt(r.Height * 0.72)
        g.DrawLine(pen, r.Left, y1, r.Right, y1)
        g.DrawLine(pen, r.Left, y2, r.Right, y2)
        Using knob As New SolidBrush(pen.Color)
            ' The knobs are 6 px dots centred on their rails at 32 % and 68 % of the width.
            g.FillEllipse(knob, CSng(r.Left + r.Width * 0.32) - 3, CSng(y1) - 3, 6.0F, 6.0F)
            g.FillEllipse(knob, CSng(r.Left + r.Width * 0.68) - 3, CSng(y2) - 3, 6.0F, 6.0F)
        End Using
    End Sub

    ' The chip: a core box with pins jutting off each side.
    Private Shared Sub DrawChip(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        ' The 4 px inset is the pin length on every side.
        Dim core As Rectangle = Rectangle.Inflate(r, -4, -4)
        Using p As GraphicsPath = ShapePainter.RoundedPath(core, 3)
            g.DrawPath(pen, p)
        End Using
        Dim pinInset As Integer = core.Height \ 3
        g.DrawLine(pen, r.Left, core.Top + pinInset, core.Left, core.Top + pinInset)
        g.DrawLine(pen, r.Left, core.Bottom - pinInset, core.Left, core.Bottom - pinInset)
        g.DrawLine(pen, core.Right, core.Top + pinInset, r.Right, core.Top + pinInset)
        g.DrawLine(pen, core.Right, core.Bottom - pinInset, r.Right, core.Bottom - pinInset)
        Dim pinLift As Integer = core.Width \ 3
        g.DrawLine(pen, core.Left + pinLift, r.Top, core.Left + pinLift, core.Top)
        g.DrawLine(pen, core.Right - pinLift, r.Top, core.Right - pinLift, core.Top)
        g.DrawLine(pen, core.Left + pinLift, core.Bottom, core.Left + pinLift, r.Bottom)
        g.DrawLine(pen, core.Right - pinLift, core.Bottom, core.Right - pinLift, r.Bottom)
    End Sub

    ' The ring with an upward arrow for the upgrade glyph.
    Private Shared Sub DrawUpgrade(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        ' One pixel is taken off so the ring's stroke fits the square body.
        Dim d As Integer = Math.Min(r.Width, r.Height) - 1
        Dim ring As New Rectangle(r.X + (r.Width - d) \ 2, r.Y + (r.Height - d) \ 2, d, d)
        g.DrawEllipse(pen, ring)
        Dim cx As Integer = ring.Left + ring.Width \ 2
        Dim top As Integer = ring.Top + ring.Height \ 4
        Dim bottom As Integer = ring.Bottom - ring.Height \ 4
        Dim head As Integer = ring.Width \ 5
        g.DrawLine(pen, cx, bottom, cx, top)
        g.DrawLine(pen, cx - head, top + head, cx, top)
        g.DrawLine(pen, cx + head, top + head, cx, top)
    End Sub

    ' The backup drum: a top cap, the sides and two lower arcs of the cylinder.
    Private Shared Sub DrawDrum(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        ' The cap is at least 6 px tall, so the ellipse stays visible on small bodies.
        Dim cap As Integer = Math.Max(6, r.Height \ 4)
        g.DrawEllipse(pen, New Rectangle(r.X, r.Y, r.Width, cap))
        g.DrawLine(pen, r.Left, r.Y + cap \ 2, r.Left, r.Bottom - cap \ 2)
        g.DrawLine(pen, r.Right, r.Y + cap \ 2, r.Right, r.Bottom - cap \ 2)
        g.DrawArc(pen, New Rectangle(r.X, r.Y + (r.Height - cap) \ 2, r.Width, cap), 0, 180)
        g.DrawArc(pen, New Rectangle(r.X, r.Bottom - cap, r.Width, cap), 0, 180)
    End Sub

    ' The padlock: a closed shackle over a body.
    Private Shared Sub DrawLock(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        Dim bodyH As Integer = Math.Max(6, r.Height \ 2)
        Dim body As New Rectangle(r.Left, r.Bottom - bodyH, r.Width, bodyH)
        Using p As GraphicsPath = ShapePainter.RoundedPath(body, 3)
            g.DrawPath(pen, p)
        End Using
        Dim shackleInset As Integer = r.Width \ 5
        g.DrawArc(pen, New Rectangle(r.Left + shackleInset, r.Top,
            r.Width - shackleInset * 2, bodyH), 180, 180)
    End Sub

    ' The key: a ring bow with a shank and two teeth.
    Private Shared Sub DrawKey(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        ' The bow is at least 6 px but never taller than the body.
        Dim bow As Integer = Math.Min(Math.Max(6, r.Width \ 2), r.Height)
        Dim ring As New Rectangle(r.Left, r.Top + (r.Height - bow) \ 2, bow, bow)
        g.DrawEllipse(pen, ring)
        Dim cy As Integer = ring.Top + bow \ 2
        g.DrawLine(pen, ring.Right, cy, r.Right, cy)
        g.DrawLine(pen, r.Right - 1, cy, r.Right - 1, cy + r.Height \ 4)
        g.DrawLine(pen, r.Right - r.Width \ 5, cy, r.Right - r.Width \ 5, cy + r.Height \ 5)
    End Sub

    ' The document: a page with a folded corner and two text lines.
    Private Shared Sub DrawDocument(ByVal g As Graphics, ByVal pen As Pen, ByVal r As Rectangle)
        ' On a 21 px body the fold is 7 px and the gap 5 px, so text lines sit at +12 and +17.
        Dim fold As Integer = Math.Max(4, r.Width \ 3)
        Using page As New GraphicsPath()
            page.AddLines({New Point(r.Left, r.Top), New Point(r.Right - fold, r.Top),
                New Point(r.Right, r.Top + fold), New Point(r.Right, r.Bottom), New Point(r.Left, r.Bottom)})
            page.CloseFigure()
            g.DrawPath(pen, page)
        End Using
        Dim gap As Integer = Math.Max(3, r.Height \ 4)
        For i As Integer = 1 To 2
            Dim y As Integer = r.Top + fold + gap * i
            ' A line closer than 2 px to the bottom is skipped, so short bodies show fewer lines.
            If y < r.Bottom - 2 Then g.DrawLine(pen, r.Left + 3, y, r.Right - 3, y)
        Next
    End Sub

End Class

''' <summary>
''' The service card's state readout: a small status dot followed by a caption, on a rounded
''' pill whose hue tracks the <see cref="ThemeManager.StatusKind"/>. Tone comes from the
''' success / warning / danger family (<c>*Back</c> / <c>*Text</c> pairs), never the Accent.
''' </summary>
Friend Class StatusPill
    Inherits Panel

    Private Const DotSize As Integer = 9
    Private Const SidePadding As Integer = 14
    Private Const DotGap As Integer = 8

    Private _kind As ThemeManager.StatusKind = ThemeManager.StatusKind.Neutral

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
        Size = New Size(130, 28)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    ''' <summary>Sets the pill's caption and tone in one go, and repaints.</summary>
    Friend Sub SetState(ByVal caption As String, ByVal kind As ThemeManager.StatusKind)
        ' The kind is set before Text so any repaint from the caption change already uses the new
        ' tone. The explicit Invalidate covers a tone-only change.
        _kind = kind
        Text = caption
        Invalidate()
    End Sub

    ''' <summary>The width the pill wants for its current <see cref="Control.Text"/> -- the fixed
    ''' dot/side/gap offsets plus the caption's one-line measure.</summary>
    Friend Function PreferredWidth() As Integer
        Dim textWidth As Integer = TextRenderer.MeasureText(Text, Font,
            New Size(Integer.MaxValue, Math.Max(1, Height)),
            TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine).Width
        ' For example, 60 px of text gives 14 + 9 + 8 + 60 + 14 = 105.
        Return SidePadding + DotSize + DotGap + textWidth + SidePadding
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim t As Theme = ThemeManager.Current

        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        If r.Width <= 1 OrElse r.Height <= 1 Then Return

        Dim fill, ink As Color
        Select Case _kind
            Case ThemeManager.StatusKind.Success
                fill = t.SuccessBack : ink = t.SuccessText
            Case ThemeManager.StatusKind.Warning
                fill = t.WarningBack : ink = t.WarningText
            Case ThemeManager.StatusKind.Danger
                fill = t.DangerBack : ink = t.DangerText
            Case Else
                ' Neutral and any other kind fall back to the surface tone with secondary text.
                fill = t.SurfaceAlt : ink = t.TextSecondary
        End Select

        Using path As GraphicsPath = ShapePainter.RoundedPath(r, Math.Max(4, r.Height \ 2))
            Using b As New SolidBrush(fill)
                g.FillPath(b, path)
            End Using
            ' A faint edge blended from the ink keeps the pill legible against its card colour.
            Using p As New Pen(ShapePainter.Blend(ink, fill, 0.25))
                g.DrawPath(p, path)
            End Using
        End Using

        ' The status dot.
        Dim dx As Integer = SidePadding
        ' The dot is centred on the full height, not the one-pixel-short outline.
        Dim dy As Integer = (Height - DotSize) \ 2
        Using b As New SolidBrush(ink)
            g.FillEllipse(b, dx, dy, DotSize, DotSize)
        End Using

        ' The caption, vertically centered beside the dot.
        Dim textRect As New Rectangle(dx + DotSize + DotGap, 0,
            Math.Max(0, Width - (dx + DotSize + DotGap) - SidePadding), Height)
        TextRenderer.DrawText(g, Text, Font, textRect, ink,
            TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or
            TextFormatFlags.NoPrefix)
    End Sub

    ''' <summary>
    ''' A caption set through Text, not SetState, also repaints.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

End Class
