' Draws a rounded contact tile with a circular line icon, a caption, and a body that is either
' wrapped value text or a two-column schedule. A non-empty ActionText makes the tile focusable and
' clickable, and it raises Activated on a left-button release or on Enter/Space. Every size comes
' from logical constants scaled through Dp. PreferredTileHeight adds up the same pieces, in the
' same order, that OnPaint lays out, so a host can size the tile before it paints. Hover and a
' timed "Copied" state, started by ShowCopied and cleared by a timer tick, replace the value text
' with the action text or a confirmation.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Friend Class ContactTile
    Inherits Panel

    ''' <summary>
    ''' Selects which line drawing DrawIcon places inside the tinted circle; a value matching no
    ''' case leaves only the circle.
    ''' </summary>
    Friend Enum TileGlyph
        Phone
        Location
        Web
        Mail
        Hours
    End Enum

    ''' <summary>
    ''' Logical pixels, converted through Dp for the control's DPI; PreferredTileHeight and OnPaint
    ''' both read these, so changing one moves measurement and drawing together.
    ''' </summary>
    Private Const BaseIconSize As Integer = 40
    Private Const BaseIconInset As Integer = 11
    Private Const BaseTopPadding As Integer = 18
    Private Const BaseIconGap As Integer = 12
    Private Const BaseCaptionGap As Integer = 8
    Private Const BaseBottomPadding As Integer = 18
    Private Const BaseSidePadding As Integer = 16
    Private Const BaseScheduleGap As Integer = 6
    Private Const BaseScheduleGutter As Integer = 10
    Private Const BaseCornerRadius As Integer = 10
    ''' <summary>
    ''' Interval of the one-shot timer that clears the "Copied" confirmation.
    ''' </summary>
    Private Const CopiedMilliseconds As Integer = 1400

    Private Const CentredLine As TextFormatFlags = TextFormatFlags.NoPadding Or TextFormatFlags.HorizontalCenter
    Private Const CentredWrapped As TextFormatFlags = TextFormatFlags.NoPadding Or TextFormatFlags.WordBreak Or TextFormatFlags.HorizontalCenter

    ''' <summary>
    ''' Shared by every tile and never disposed here; DrawSchedule creates its own per-row fonts and
    ''' disposes them.
    ''' </summary>
    Private Shared ReadOnly CaptionFont As Font = UiFonts.Semibold(10.5F)
    Private Shared ReadOnly ValueFont As New Font("Segoe UI", 10.5F)
    Private Shared ReadOnly ScheduleFont As New Font("Segoe UI", 10.5F)

    Private _caption As String = ""
    Private _value As String = ""
    ''' <summary>
    ''' When non-empty, replaces the value text as the body, both in BodyHeight and in OnPaint.
    ''' </summary>
    Private _schedule As New List(Of KeyValuePair(Of String, String))()
    ''' <summary>
    ''' Row drawn as today; -1, or any index outside the list, highlights no row.
    ''' </summary>
    Private _todayIndex As Integer = -1
    Private _actionText As String = ""
    Private _glyph As TileGlyph
    Private _hover As Boolean
    Private _copied As Boolean
    ''' <summary>
    ''' Created lazily on the first ShowCopied and reused after that.
    ''' </summary>
    Private _copyTimer As Timer

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        SetStyle(ControlStyles.ResizeRedraw, True)
        ' Stays out of the tab order until ActionText becomes non-empty and UpdateFocusable turns
        ' it on.
        TabStop = False
    End Sub

    ''' <summary>
    ''' Keeps the Selectable style and TabStop in step with IsActionable; only the ActionText setter
    ''' calls it, so clearing the text also removes the tile from keyboard navigation.
    ''' </summary>
    Private Sub UpdateFocusable()
        Dim actionable As Boolean = IsActionable
        SetStyle(ControlStyles.Selectable, actionable)
        TabStop = actionable
    End Sub

    ''' <summary>
    ''' Claiming Enter and Space as input keys lets them reach OnKeyDown instead of being taken by
    ''' dialog key processing such as an accept button.
    ''' </summary>
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        If IsActionable AndAlso (keyData = Keys.Enter OrElse keyData = Keys.Space) Then
            Return True
        End If
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If IsActionable AndAlso (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space) Then
            RaiseEvent Activated(Me, EventArgs.Empty)
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' Focus changes repaint the tile so the focus ring drawn at the end of OnPaint appears or
    ''' disappears.
    ''' </summary>
    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        Invalidate()
    End Sub
    Friend Event Activated As EventHandler

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so the Length checks in MeasureLine and
            ' IsActionable never see a null; the setter only repaints, so a host must read
            ' PreferredTileHeight again if the height should follow.
            _caption = If(value, "")
            Invalidate()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property Value As String
        Get
            Return _value
        End Get
        Set(newValue As String)
            _value = If(newValue, "")
            Invalidate()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property ActionText As String
        Get
            Return _actionText
        End Get
        Set(value As String)
            _actionText = If(value, "")
            ' Focusability is updated before the repaint so hover and focus drawing see the new
            ' actionable state.
            UpdateFocusable()
            Invalidate()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property Glyph As TileGlyph
        Get
            Return _glyph
        End Get
        Set(value As TileGlyph)
            _glyph = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Any non-empty ActionText, even a single space, makes the tile clickable and focusable.
    ''' </summary>
    Private ReadOnly Property IsActionable As Boolean
        Get
            Return _actionText.Length > 0
        End Get
    End Property

    Private Function Dp(logical As Integer) As Integer
        Return LogicalToDeviceUnits(logical)
    End Function

    ''' <summary>
    ''' The sequence is copied with ToList, and Nothing clears the schedule; todayIndex is stored
    ''' unchecked.
    ''' </summary>
    Friend Sub SetSchedule(lines As IEnumerable(Of KeyValuePair(Of String, String)), todayIndex As Integer)
        _schedule = If(lines Is Nothing, New List(Of KeyValuePair(Of String, String))(), lines.ToList())
        _todayIndex = todayIndex
        Invalidate()
    End Sub

    ''' <summary>
    ''' With an empty caption and empty value at 96 DPI this is 18+40+12+0+8+0+18 = 96. Wrapped
    ''' value height depends on Width, so read this after the width is set.
    ''' </summary>
    Friend ReadOnly Property PreferredTileHeight As Integer
        Get
            Return Dp(BaseTopPadding) + Dp(BaseIconSize) + Dp(BaseIconGap) +
                   MeasureLine(_caption, CaptionFont) + Dp(BaseCaptionGap) + BodyHeight() + Dp(BaseBottomPadding)
        End Get
    End Property

    ''' <summary>
    ''' Schedule rows all share one fixed height, so seven rows take seven times ScheduleLineHeight
    ''' whatever their text.
    ''' </summary>
    Private Function BodyHeight() As Integer
        If _schedule.Count = 0 Then
            Return MeasureWrapped(_value, ValueFont)
        End If
        Return _schedule.Count * ScheduleLineHeight()
    End Function

    ''' <summary>
    ''' "Wg" has both an ascender and a descender, giving a full line height that does not depend on
    ''' the row text.
    ''' </summary>
    Private Function ScheduleLineHeight() As Integer
        Return MeasureLine("Wg", ValueFont) + Dp(BaseScheduleGap)
    End Function

    ''' <summary>
    ''' The floor of Dp(60) keeps measurement width positive on narrow tiles; at 96 DPI a tile 100
    ''' wide gives 68, and one 80 wide gives 60 rather than 48.
    ''' </summary>
    Private Function TextWidth() As Integer
        Return Math.Max(Dp(60), Width - Dp(BaseSidePadding) * 2)
    End Function

    ''' <summary>
    ''' An unbounded size with SingleLine yields the natural one-line height; empty text adds no
    ''' height at all.
    ''' </summary>
    Private Function MeasureLine(content As String, withFont As Font) As Integer
        If content.Length = 0 Then Return 0
        Return TextRenderer.MeasureText(content, withFont, New Size(Integer.MaxValue, Integer.MaxValue),
                                        TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine).Height
    End Function

    ''' <summary>
    ''' Wraps at TextWidth, so the measured height grows as the tile narrows.
    ''' </summary>
    Private Function MeasureWrapped(content As String, withFont As Font) As Integer
        If content.Length = 0 Then Return 0
        Return TextRenderer.MeasureText(content, withFont, New Size(TextWidth(), Integer.MaxValue),
                                        TextFormatFlags.NoPadding Or TextFormatFlags.WordBreak).Height
    End Function

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        _hover = True
        ' The cursor is chosen on entry, so a tile that becomes actionable while hovered keeps its
        ' old cursor until the pointer re-enters.
        Cursor = If(IsActionable, Cursors.Hand, Cursors.Default)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        _hover = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Clicking takes focus so that keyboard activation and the focus ring follow the mouse.
        If IsActionable AndAlso Not Focused Then Focus()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Left OrElse Not IsActionable Then Return
        RaiseEvent Activated(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Stopping before starting restarts the full interval, so repeated calls extend the message.
    ''' Update paints immediately instead of waiting for the next paint cycle.
    ''' </summary>
    Friend Sub ShowCopied()
        _copied = True
        If _copyTimer Is Nothing Then
            _copyTimer = New Timer() With {.Interval = CopiedMilliseconds}
            AddHandler _copyTimer.Tick, AddressOf CopiedElapsed
        End If
        _copyTimer.Stop()
        _copyTimer.Start()
        Invalidate()
        Update()
    End Sub

    ''' <summary>
    ''' Stops on the first tick, so the timer behaves as a one-shot.
    ''' </summary>
    Private Sub CopiedElapsed(sender As Object, e As EventArgs)
        _copyTimer.Stop()
        _copied = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' The handler is detached and the timer disposed only on a managed dispose.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _copyTimer IsNot Nothing Then
            _copyTimer.Stop()
            RemoveHandler _copyTimer.Tick, AddressOf CopiedElapsed
            _copyTimer.Dispose()
            _copyTimer = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim palette As Theme = ThemeManager.Current

        ' Tiles at or below these sizes paint nothing at all, not even the hover wash.
        If Width <= Dp(60) OrElse Height <= Dp(BaseIconSize) Then Return

        ' The hover wash appears only on actionable tiles, as a 0.07 blend of accent and surface
        ' filled inside the rounded outline.
        If _hover AndAlso IsActionable Then
            Using path As GraphicsPath = ShapePainter.RoundedPath(New Rectangle(0, 0, Width - 1, Height - 1),
                                                                  Dp(BaseCornerRadius))
                Using brush As New SolidBrush(ShapePainter.Blend(palette.Accent, palette.Surface, 0.07))
                    g.FillPath(brush, path)
                End Using
            End Using
        End If

        Dim y As Integer = Dp(BaseTopPadding)
        Dim iconSize As Integer = Dp(BaseIconSize)
        ' y advances through icon, caption and body in the same order and with the same gaps that
        ' PreferredTileHeight sums.
        DrawIcon(g, palette, New Rectangle((Width - iconSize) \ 2, y, iconSize, iconSize))
        y += iconSize + Dp(BaseIconGap)

        Dim captionHeight As Integer = MeasureLine(_caption, CaptionFont)
        TextRenderer.DrawText(g, _caption, CaptionFont, New Rectangle(Dp(BaseSidePadding), y, TextWidth(), captionHeight),
                              palette.TextPrimary, CentredLine)
        y += captionHeight + Dp(BaseCaptionGap)

        ' The schedule branch returns early, so no focus ring is drawn there; that matters only
        ' when the tile is also actionable.
        If _schedule.Count > 0 Then
            DrawSchedule(g, palette, y)
            Return
        End If

        ' Priority is Copied, then the action text while hovered, then the value. A hovered
        ' actionable tile shows ActionText in the accent colour. After ShowCopied it shows
        ' "Copied" in the success colour even after the pointer leaves, until the timer fires.
        Dim showAction As Boolean = IsActionable AndAlso (_hover OrElse _copied)
        Dim shownText As String = If(_copied, "Copied", If(showAction, _actionText, _value))
        Dim textColor As Color = If(_copied, palette.SuccessText, If(showAction, palette.Accent, palette.TextSecondary))
        Dim textFont As Font = If(showAction OrElse _copied, CaptionFont, ValueFont)
        ' The box height is always measured from _value, whichever text is shown, so swapping
        ' texts never changes the layout height.
        TextRenderer.DrawText(g, shownText, textFont, New Rectangle(Dp(BaseSidePadding), y, TextWidth(), MeasureWrapped(_value, ValueFont)),
                              textColor, CentredWrapped)

        If Focused AndAlso IsActionable Then
            ' Inset by one pixel so the 1.5-wide pen stays inside the client area; the radius of 8
            ' is not passed through Dp.
            Using focusPath As GraphicsPath = ShapePainter.RoundedPath(New Rectangle(1, 1, Width - 3, Height - 3), 8)
                Using focusPen As New Pen(ThemeManager.Current.Accent, 1.5F)
                    e.Graphics.DrawPath(focusPen, focusPath)
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Column widths are the widest day and widest hours over all rows, so every row aligns. The
    ''' block is centred but never starts left of the side padding. For example, with day 40, gutter
    ''' 10 and hours 90 on a 300-wide tile, dayX is 80 and hours start at 130.
    ''' </summary>
    Private Sub DrawSchedule(g As Graphics, palette As Theme, startY As Integer)
        Dim gutter As Integer = Dp(BaseScheduleGutter)
        Dim lineHeight As Integer = ScheduleLineHeight()
        Dim dayWidth As Integer = 0
        Dim hoursWidth As Integer = 0
        For Each line As KeyValuePair(Of String, String) In _schedule
            dayWidth = Math.Max(dayWidth, MeasureWidth(line.Key, ValueFont))
            hoursWidth = Math.Max(hoursWidth, MeasureWidth(line.Value, ScheduleFont))
        Next
        Dim blockWidth As Integer = dayWidth + gutter + hoursWidth
        Dim dayX As Integer = Math.Max(Dp(BaseSidePadding), (Width - blockWidth) \ 2)
        Dim hoursX As Integer = dayX + dayWidth

        For index As Integer = 0 To _schedule.Count - 1
            Dim line As KeyValuePair(Of String, String) = _schedule(index)
            ' Today's row is drawn semibold in the primary colour; day and hours always share one
            ' colour.
            Dim isToday As Boolean = index = _todayIndex
            Dim rowTop As Integer = startY + index * lineHeight
            Dim dayColor As Color = If(isToday, palette.TextPrimary, palette.TextSecondary)
            Dim hoursColor As Color = If(isToday, palette.TextPrimary, palette.TextSecondary)
            ' Day names are right-aligned within dayWidth so they end flush against the gutter;
            ' each row's font is disposed by its Using block.
            Using dayFont As Font = If(isToday, UiFonts.Semibold(10.5F), New Font(ValueFont, FontStyle.Regular))
                TextRenderer.DrawText(g, line.Key, dayFont, New Rectangle(dayX, rowTop, dayWidth, lineHeight),
                                      dayColor, TextFormatFlags.NoPadding Or TextFormatFlags.Right)
            End Using
            Using hoursFont As Font = If(isToday, UiFonts.Semibold(10.5F), New Font(ScheduleFont, FontStyle.Regular))
                TextRenderer.DrawText(g, line.Value, hoursFont, New Rectangle(hoursX + gutter, rowTop, hoursWidth, lineHeight),
                                      hoursColor, TextFormatFlags.NoPadding)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Width counterpart of MeasureLine; it accepts Nothing because schedule keys and values come
    ''' unchecked from SetSchedule.
    ''' </summary>
    Private Function MeasureWidth(content As String, withFont As Font) As Integer
        If String.IsNullOrEmpty(content) Then Return 0
        Return TextRenderer.MeasureText(content, withFont, New Size(Integer.MaxValue, Integer.MaxValue),
                                        TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine).Width
    End Function

    ''' <summary>
    ''' At 96 DPI the 40-wide circle is inset by 11 on each side, leaving an 18-pixel square for the
    ''' glyph; the pen is Dp(1)+0.8 wide with round caps and joins.
    ''' </summary>
    Private Sub DrawIcon(g As Graphics, palette As Theme, circle As Rectangle)
        Using wash As New SolidBrush(ShapePainter.Blend(palette.Accent, palette.Surface, 0.16))
            g.FillEllipse(wash, circle)
        End Using

        Dim glyphBounds As Rectangle = Rectangle.Inflate(circle, -Dp(BaseIconInset), -Dp(BaseIconInset))
        Using line As New Pen(palette.Accent, Dp(1) + 0.8F)
            line.StartCap = LineCap.Round
            line.EndCap = LineCap.Round
            line.LineJoin = LineJoin.Round
            Select Case _glyph
                Case TileGlyph.Phone : DrawPhone(g, line, glyphBounds)
                Case TileGlyph.Location : DrawPin(g, line, glyphBounds)
                Case TileGlyph.Web : DrawGlobe(g, line, glyphBounds)
                Case TileGlyph.Mail : DrawEnvelope(g, line, glyphBounds)
                Case TileGlyph.Hours : DrawClock(g, line, glyphBounds)
            End Select
        End Using
    End Sub

    ''' <summary>
    ''' unit is a quarter of the area width, at least 2; an 18-wide area gives 4. The handset is an
    ''' arc at the top-left, a diagonal and an arc at the bottom-right.
    ''' </summary>
    Private Sub DrawPhone(g As Graphics, pen As Pen, area As Rectangle)
        Dim unit As Integer = Math.Max(2, area.Width \ 4)
        Using tube As New GraphicsPath()
            tube.AddArc(area.Left, area.Top, unit * 2, unit * 2, 180, 120)
            tube.AddLine(area.Left + unit, area.Top + unit * 2, area.Right - unit * 2, area.Bottom - unit)
            tube.AddArc(area.Right - unit * 2, area.Bottom - unit * 2, unit * 2, unit * 2, 0, 120)
            g.DrawPath(pen, tube)
        End Using
    End Sub

    ''' <summary>
    ''' The head circle is two thirds of the width, offset by a sixth; 18 wide gives a 12-pixel head
    ''' starting 3 in. The 240-degree arc from 150 leaves its gap at the bottom, where both lines
    ''' meet at the bottom centre.
    ''' </summary>
    Private Sub DrawPin(g As Graphics, pen As Pen, area As Rectangle)
        Dim bodyWidth As Integer = area.Width
        Dim head As New Rectangle(area.Left + bodyWidth \ 6, area.Top, bodyWidth - bodyWidth \ 3,
                                  bodyWidth - bodyWidth \ 3)
        g.DrawArc(pen, head, 150, 240)
        g.DrawLines(pen, New Point() {New Point(head.Left + Dp(1), head.Top + head.Height \ 2 + Dp(2)),
                                      New Point(area.Left + bodyWidth \ 2, area.Bottom),
                                      New Point(head.Right - Dp(1), head.Top + head.Height \ 2 + Dp(2))})
    End Sub

    ''' <summary>
    ''' A centred circle with an equator, and an inner ellipse a third of the diameter wide standing
    ''' for a meridian.
    ''' </summary>
    Private Sub DrawGlobe(g As Graphics, pen As Pen, area As Rectangle)
        Dim diameter As Integer = Math.Min(area.Width, area.Height)
        Dim globe As New Rectangle(area.Left + (area.Width - diameter) \ 2, area.Top + (area.Height - diameter) \ 2,
                                   diameter, diameter)
        g.DrawEllipse(pen, globe)
        g.DrawLine(pen, globe.Left, globe.Top + diameter \ 2, globe.Right, globe.Top + diameter \ 2)
        g.DrawEllipse(pen, globe.Left + diameter \ 3, globe.Top, diameter \ 3, diameter)
    End Sub

    ''' <summary>
    ''' The body is three quarters of the area height and vertically centred; the flap runs from
    ''' near the top corners to just below the middle.
    ''' </summary>
    Private Sub DrawEnvelope(g As Graphics, pen As Pen, area As Rectangle)
        Dim envelopeHeight As Integer = area.Height - area.Height \ 4
        Dim body As New Rectangle(area.Left, area.Top + (area.Height - envelopeHeight) \ 2, area.Width, envelopeHeight)
        Using frame As GraphicsPath = ShapePainter.RoundedPath(body, Dp(2))
            g.DrawPath(pen, frame)
        End Using
        g.DrawLines(pen, New Point() {New Point(body.Left + Dp(2), body.Top + Dp(3)),
                                      New Point(body.Left + body.Width \ 2, body.Top + body.Height \ 2 + Dp(1)),
                                      New Point(body.Right - Dp(2), body.Top + Dp(3))})
    End Sub

    ''' <summary>
    ''' Two hands, each a quarter of the diameter long, point to twelve and three from the centre of
    ''' the face.
    ''' </summary>
    Private Sub DrawClock(g As Graphics, pen As Pen, area As Rectangle)
        Dim diameter As Integer = Math.Min(area.Width, area.Height)
        Dim face As New Rectangle(area.Left + (area.Width - diameter) \ 2, area.Top + (area.Height - diameter) \ 2,
                                  diameter, diameter)
        g.DrawEllipse(pen, face)
        Dim centerX As Integer = face.Left + diameter \ 2
        Dim centerY As Integer = face.Top + diameter \ 2
        g.DrawLine(pen, centerX, centerY, centerX, centerY - diameter \ 4)
        g.DrawLine(pen, centerX, centerY, centerX + diameter \ 4, centerY)
    End Sub

End Class
