Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Friend Class InfoRow
    Inherits Panel

    Friend Const BaseCaptionWidth As Integer = 176
    Friend Const BaseCaptionGap As Integer = 18
    Friend Const BaseNaturalHeight As Integer = 34
    ''' <summary>
    ''' Compared against the painted right edge, not Width.
    ''' </summary>
    Friend Const BaseStackBreakpoint As Integer = 430

    Protected Const BaseStackedCaptionHeight As Integer = 19
    Protected Const BaseStackedBottom As Integer = 8
    Friend Const BaseSidePadding As Integer = 10
    Protected Const BaseTrailingGutter As Integer = 66

    Private Const BaseCornerRadius As Integer = 6
    Private Const CopiedMilliseconds As Integer = 1400

    Private Shared ReadOnly PillFont As Font = UiFonts.Semibold(8.25R)

    '''<summary>Markers for a value that carries no real reading. They can show
    '''up as the copy payload, so the copy gate checks against them.</summary>
    Private Shared ReadOnly NonValues As String() = {
        "Not Provided", "None detected", "Unavailable",
        "Unknown", "Not present", "—"}

    ' Per-monitor: caption columns, gaps, heights, insets and radii are authored at
    ' 96 DPI, so every pixel they deal in is the authored value scaled to the
    ' window's current DPI.
    Protected ReadOnly Property CaptionWidth As Integer
        Get
            Return Dp(BaseCaptionWidth)
        End Get
    End Property

    Protected ReadOnly Property CaptionGap As Integer
        Get
            Return Dp(BaseCaptionGap)
        End Get
    End Property

    Protected ReadOnly Property NaturalHeight As Integer
        Get
            Return Dp(BaseNaturalHeight)
        End Get
    End Property

    Protected ReadOnly Property StackBreakpoint As Integer
        Get
            Return Dp(BaseStackBreakpoint)
        End Get
    End Property

    Protected ReadOnly Property StackedCaptionHeight As Integer
        Get
            Return Dp(BaseStackedCaptionHeight)
        End Get
    End Property

    Protected ReadOnly Property StackedBottom As Integer
        Get
            Return Dp(BaseStackedBottom)
        End Get
    End Property

    Protected ReadOnly Property SidePadding As Integer
        Get
            Return Dp(BaseSidePadding)
        End Get
    End Property

    '''<summary>Gutter kept clear on the right. The Copy affordance (a glyph
    '''swapped for a "Copied" pill) sits here so a click on it reads clearly as a
    '''copy and so the chrome never lands on top of the value text.</summary>
    Protected ReadOnly Property TrailingGutter As Integer
        Get
            Return Dp(BaseTrailingGutter)
        End Get
    End Property

    Private ReadOnly Property CornerRadius As Integer
        Get
            Return Dp(BaseCornerRadius) ' Corner radius on the screen.
        End Get
    End Property

    Protected Function Dp(value As Integer) As Integer
        Return LogicalToDeviceUnits(value) ' Density: scales an authored pixel value to the screen.
    End Function

    '''<summary>The pane's painted right edge in its own coordinates: clipped to
    '''the parent's client edge when there is a parent, so every measure and cue
    '''reasons against the footprint the user sees. Without a parent, Width
    '''stands.</summary>
    Protected Function PaintRight() As Integer
        If Parent Is Nothing Then Return Width
        ' Without the Dp(80) floor, a row pushed beyond a narrow parent could paint to zero or
        ' less. For example, Width 500, Left 20 and parent client width 420 give a right edge of
        ' 400.
        Return Math.Max(Dp(80), Math.Min(Width, Parent.ClientSize.Width - Left))
    End Function

    ' Widths and gaps are authored for the monitor in use, so a move between
    ' displays repaints at the new scale.
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        Invalidate()
    End Sub

    Public Sub New()
        DoubleBuffered = True ' Rendering.
        BackColor = Color.Transparent ' Colour.
        Tag = "theme:static" ' Theme.
        _ownFont = New Font("Segoe UI", 9.75!)
        Font = _ownFont
        Height = NaturalHeight
        SetStyle(ControlStyles.ResizeRedraw, True) ' Style.
        TabStop = False
    End Sub

#Region "Content"
    Private _caption As String = ""
    '''<summary>The row label. Code assigns it whenever the content is
    '''rebuilt.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            _caption = If(value, "")
            Invalidate()
        End Set
    End Property

    Private _isLink As Boolean
    '''<summary>Turns the row into a keyboard-reachable link surface.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property IsLink As Boolean
        Get
            Return _isLink
        End Get
        Set(value As Boolean)
            If _isLink = value Then Return
            _isLink = value
            SetStyle(ControlStyles.StandardClick, True)
            TabStop = value ' Navigation.
            Invalidate()
        End Set
    End Property

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        ' Marking Enter and Space as input keys lets them reach OnKeyDown on a link row.
        If _isLink AndAlso (keyData = Keys.Enter OrElse keyData = Keys.Space) Then Return True
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If _isLink AndAlso (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space) Then
            OnClick(EventArgs.Empty)
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    '''<summary>Focus surfaces a link row like the ordinary controls.</summary>
    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        Invalidate()
    End Sub

    Private _divider As Boolean = True
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property ShowDivider As Boolean
        Get
            Return _divider
        End Get
        Set(value As Boolean)
            If _divider = value Then Return
            _divider = value
            Invalidate()
        End Set
    End Property

    Private _valueKind As ThemeManager.StatusKind = ThemeManager.StatusKind.Neutral
    '''<summary>Hazard colours the value.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property ValueKind As ThemeManager.StatusKind
        Get
            Return _valueKind
        End Get
        Set(value As ThemeManager.StatusKind)
            If _valueKind = value Then Return
            _valueKind = value
            Invalidate()
        End Set
    End Property

    '''<summary>When set, copies this exact text instead of the displayed
    '''Value.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property CopyText As String = ""

    '''<summary>True when a Copy would leave something worth writing: the payload
    '''is present and is not any of the marker phrases.</summary>
    Private ReadOnly Property HasCopyableValue As Boolean
        Get
            Dim payload = CopyPayload()
            If payload.Length = 0 Then Return False
            For Each marker In NonValues
                ' The whole trimmed payload must equal a marker, ignoring case; text that merely
                ' contains one, such as "Unknown device", still copies.
                If String.Equals(payload, marker, StringComparison.OrdinalIgnoreCase) Then Return False
            Next
            Return True
        End Get
    End Property

    Private Function CopyPayload() As String
        ' CopyText wins only when non-empty. Trimming makes a whitespace-only payload empty, so it
        ' never counts as copyable.
        Return (If(CopyText.Length > 0, CopyText, Text)).Trim()
    End Function

    '''<summary>True when the pointer sits inside the Copy hotspot: the right
    '''gutter, and on a stacked row only its caption line.</summary>
    Private Function InCopyZone(point As Point) As Boolean
        ' At 96 DPI with a right edge of 400, the hotspot starts at 400 − 10 − 66 = 324.
        If point.X < PaintRight() - SidePadding - TrailingGutter Then Return False
        If Not IsStacked Then Return True
        ' The hotspot reaches Dp(4) below the caption line so a click just under the mark still
        ' copies.
        Return point.Y <= StackedCaptionHeight + Dp(4)
    End Function

#End Region

#Region "Layout"

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend ReadOnly Property IsStacked As Boolean
        Get
            Dim right = PaintRight()
            ' With a parent the right edge is at least Dp(80), so the zero test only matters for
            ' an unparented row of zero width, which then stays side by side. At 96 DPI the
            ' breakpoint is 430; at 144 DPI it is 645.
            Return right > 0 AndAlso right < StackBreakpoint
        End Get
    End Property

    '''<summary>The row's current intrinsic height, taller when stacked to fit
    '''the wrapped value.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Overridable ReadOnly Property PreferredRowHeight As Integer
        Get
            If Not IsStacked Then Return NaturalHeight
            ' At 96 DPI a stacked row is at least 19 + 18 + 8 = 45 pixels, more when the value
            ' wraps onto further lines.
            Return StackedCaptionHeight + MeasureWrapped(Text, StackedValueWidth()) + StackedBottom
        End Get
    End Property

    '''<summary>Whether the pointer currently rests over the row.</summary>
    Protected ReadOnly Property Hovered As Boolean
        Get
            Return _hover
        End Get
    End Property

#End Region

#Region "Painting and State"

    Protected Function StackedValueWidth() As Integer
        ' Never narrower than Dp(40), however tight the row.
        Return Math.Max(Dp(40), PaintRight() - SidePadding * 2)
    End Function

    '''<summary>The height of one value line: the font's height, at least the
    '''caption gap.</summary>
    Protected ReadOnly Property LineHeight As Integer
        Get
            ' At 96 DPI one line is at least 18 pixels, even if the font is shorter.
            Return Math.Max(Dp(BaseCaptionGap), Font.Height) ' Density-scaled authored value.
        End Get
    End Property

    Protected Function MeasureWrapped(content As String, wrapWidth As Integer) As Integer
        ' Empty text or a sliver of width still reserves one line, so a stacked row never
        ' collapses below its caption.
        If String.IsNullOrEmpty(content) OrElse wrapWidth < Dp(24) Then Return LineHeight
        Dim measured = TextRenderer.MeasureText(
            content, Font, New Size(wrapWidth, Integer.MaxValue),
            TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
        Return Math.Max(LineHeight, measured.Height)
    End Function

    Private _hover As Boolean
    Private _pointer As Point
    ' The button the last press began on; only a left press lets a click
    ' through.
    Private _pressedButton As MouseButtons = MouseButtons.Left

    '''<summary>Where the value text lands, already laid out for the current width
    '''and stack state. The Copy affordance rides the same outer gutter here.</summary>
    Protected Function ValueBounds() As Rectangle
        If IsStacked Then
            Return New Rectangle(
                SidePadding, StackedCaptionHeight, StackedValueWidth(),
                Math.Max(LineHeight, Height - StackedCaptionHeight - StackedBottom))
        End If
        Dim x = SidePadding + CaptionWidth + CaptionGap
        ' At 96 DPI the value starts at 10 + 176 + 18 = 204. With a right edge of 600 it is 600 −
        ' 204 − 10 − 66 = 320 wide. Too narrow a row clamps to 0, and PaintValue then draws
        ' nothing.
        Return New Rectangle(x, 0, Math.Max(0, PaintRight() - x - SidePadding - TrailingGutter), Height)
    End Function

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        Invalidate()
        MyBase.OnSizeChanged(e)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

#End Region

#Region "Interaction"

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _hover = True ' Interaction state.
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        _pointer = e.Location
        Dim wanted As Cursor = If(IsLink OrElse (HasCopyableValue AndAlso InCopyZone(e.Location)), Cursors.Hand, Cursors.Default)
        ' Assigns only on change, not on every mouse move.
        If Cursor IsNot wanted Then Cursor = wanted
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        _pointer = e.Location
        _pressedButton = e.Button
        ' Pressing a link takes focus, so the focus ring shows and Enter or Space act on it next.
        If _isLink AndAlso Not Focused Then Focus()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _hover = False ' Interaction state.
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        ' Keyboard activation reaches here with no press and no mouse arguments, so only a mouse
        ' click is held to the button recorded last.
        Dim fromMouse = TypeOf e Is MouseEventArgs
        If fromMouse AndAlso _pressedButton <> MouseButtons.Left Then Return

        ' The hotspot test applies to mouse clicks only and uses the last position recorded by a
        ' move or press, not a live one. A click in the gutter copies and never raises Click, so a
        ' link row's handlers stay silent there.
        If fromMouse AndAlso HasCopyableValue AndAlso InCopyZone(_pointer) Then
            CopyValue()
        Else
            ' A plain row with a copyable value copies it on any click.
            If Not IsLink AndAlso HasCopyableValue Then CopyValue()
            MyBase.OnClick(e)
        End If
    End Sub

    Private Sub CopyValue()
        Dim payload = CopyPayload()
        ' If the clipboard write fails, no pill shows and the timer is left alone.
        If payload.Length = 0 OrElse Not ClipboardHelper.TrySetText(payload) Then Return

        ' Confirmation: the glyph steps away and the pill shows until the timer
        ' clears it.
        _copied = True
        If _copyTimer Is Nothing Then
            ' One timer per row, made on first copy and reused after.
            _copyTimer = New Timer With {.Interval = CopiedMilliseconds}
            AddHandler _copyTimer.Tick, AddressOf CopiedElapsed
        End If
        ' Stopping before starting restarts the full 1400 ms dwell, so a repeat copy keeps the
        ' pill up instead of ending early.
        _copyTimer.Stop()
        _copyTimer.Start()
        Invalidate()
        ' Paints at once so the pill appears without waiting for the message queue.
        Update()
    End Sub

    '''<summary>Puts the "Copied" pill away once the dwell has passed.</summary>
    Private Sub CopiedElapsed(sender As Object, e As EventArgs)
        _copyTimer.Stop()
        _copied = False
        Invalidate()
    End Sub

    Private _copied As Boolean
    Private _copyTimer As Timer
    Private _ownFont As Font

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _copyTimer IsNot Nothing Then
            ' Unhooks and disposes the timer so a pending tick cannot reach a disposed row.
            RemoveHandler _copyTimer.Tick, AddressOf CopiedElapsed
            _copyTimer.Dispose()
            _copyTimer = Nothing
        End If
        MyBase.Dispose(disposing)
        If disposing AndAlso _ownFont IsNot Nothing Then
            _ownFont.Dispose()
            _ownFont = Nothing
        End If
    End Sub

#End Region

#Region "Painting"

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim theme = ThemeManager.Current

        ' Rows of 8 pixels or less in either direction paint nothing at all.
        If Width <= 8 OrElse Height <= 8 Then Return

        If _hover Then
            ' One pixel off width and height keeps the path's edge inside the client area; the
            ' hover fill also replaces the divider.
            Using p = ShapePainter.RoundedPath(New Rectangle(0, 0, PaintRight() - 1, Height - 1), CornerRadius)
                Using b As New SolidBrush(HoverBack(theme))
                    g.FillPath(b, p)
                End Using
            End Using
        ElseIf ShowDivider Then
            Using pen As New Pen(ShapePainter.Blend(theme.Border, theme.Surface, 0.55))
                g.DrawLine(pen, SidePadding, Height - 1, PaintRight() - SidePadding, Height - 1)
            End Using
        End If

        ' The caption at the value's size; the wrapped value takes its own
        ' full line height just beneath, so no value line gets clipped.
        Dim captionRect As Rectangle
        If IsStacked Then
            ' The stacked caption stops short of the gutter, leaving room for the copy mark on the
            ' same line.
            captionRect = New Rectangle(
                SidePadding, Dp(2), Math.Max(0, PaintRight() - SidePadding - TrailingGutter), StackedCaptionHeight)
        Else
            captionRect = New Rectangle(SidePadding, 0, CaptionWidth, Height)
        End If
        TextRenderer.DrawText(g, _caption, Font, captionRect, theme.TextSecondary,
            TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)

        PaintValue(g, theme, ValueBounds())
        ' The pill wins over the glyph and shows even after the pointer has left.
        If _copied Then
            DrawCopiedPill(g, theme)
        ElseIf _hover AndAlso HasCopyableValue Then
            DrawCopyGlyph(g, theme)
        End If

        If Focused AndAlso _isLink Then
            Using p = ShapePainter.RoundedPath(New Rectangle(1, 1, PaintRight() - 3, Height - 3), CornerRadius)
                Using pen As New Pen(theme.Accent, 1.5!)
                    g.DrawPath(pen, p)
                End Using
            End Using
        End If
    End Sub

    Protected Shared Function HoverBack(theme As Theme) As Color
        Return ShapePainter.Blend(theme.TextPrimary, theme.Surface, 0.05)
    End Function

    '''<summary>The value line. Hazard paints the text; a link carries the accent
    '''and an underline on the pointer.</summary>
    Protected Overridable Sub PaintValue(g As Graphics, theme As Theme, valueRect As Rectangle)
        If valueRect.Width <= 0 Then Return
        ' Stacked values wrap over lines; side-by-side values stay on one line and end in an
        ' ellipsis.
        Dim format = If(IsStacked,
            TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix,
            TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
        If Not IsLink Then
            TextRenderer.DrawText(g, Text, Font, valueRect, ValueColour(theme), format)
            Return
        End If
        ' A neutral link takes the theme's link colour; a status kind keeps its status hue.
        Dim kindColour = If(_valueKind = ThemeManager.StatusKind.Neutral, theme.LinkColor, ValueColour(theme))
        If _hover Then
            ' The underlined font is built per paint and disposed right after.
            Using underlined As New Font(Font, FontStyle.Underline)
                TextRenderer.DrawText(g, Text, underlined, valueRect, kindColour, format)
            End Using
        Else
            TextRenderer.DrawText(g, Text, Font, valueRect, kindColour, format)
        End If
    End Sub

    Private Function ValueColour(theme As Theme) As Color
        Select Case _valueKind
            Case ThemeManager.StatusKind.Success : Return theme.SuccessText
            Case ThemeManager.StatusKind.Warning : Return theme.WarningText
            Case ThemeManager.StatusKind.Danger : Return theme.DangerText
            Case Else : Return theme.TextPrimary
        End Select
    End Function

    '''<summary>The transient "Copied" mark, inked in the success hue. The pill
    '''occupies the mark's place in the outer gutter for a breath after a copy.</summary>
    Private Sub DrawCopiedPill(g As Graphics, theme As Theme)
        Dim pillHeight = Dp(BaseCaptionGap)
        Dim metrics = TextRenderer.MeasureText("Copied", PillFont,
            New Size(Integer.MaxValue, Integer.MaxValue),
            TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
        ' Capped at the gutter width so the pill never reaches into the value column.
        Dim pillWidth = Math.Min(TrailingGutter, metrics.Width + Dp(16))
        Dim rect As New Rectangle(
            PaintRight() - SidePadding - pillWidth, MarkCentre() - pillHeight \ 2, pillWidth, pillHeight)
        Using p = ShapePainter.RoundedPath(rect, pillHeight \ 2)
            Using b As New SolidBrush(theme.SuccessText)
                g.FillPath(b, p)
            End Using
        End Using
        TextRenderer.DrawText(g, "Copied", PillFont, rect, theme.Surface,
            TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or
            TextFormatFlags.NoPrefix)
    End Sub

    '''<summary>Where the marks sit: the caption line for a stacked row, the
    '''value line otherwise.</summary>
    Private Function MarkCentre() As Integer
        ' At 96 DPI: 2 + 19 \ 2 = 11 on a stacked row, 34 \ 2 = 17 on a natural one.
        Return If(IsStacked, Dp(2) + StackedCaptionHeight \ 2, Height \ 2)
    End Function

    '''<summary>The Copy affordance at rest: two outlined boxes, riding the value
    '''line inside the gutter. The "Copied" pill replaces it after a
    '''copy.</summary>
    Private Sub DrawCopyGlyph(g As Graphics, theme As Theme)
        Dim side = Dp(11)
        Dim x = PaintRight() - SidePadding - side
        Dim top = MarkCentre() - side \ 2
        Using pen As New Pen(theme.TextPrimary, Dp(1) + 0.3!)
            ' The back box sits Dp(4) left and Dp(3) up from the front one.
            Using back = ShapePainter.RoundedPath(New Rectangle(x - Dp(4), top - Dp(3), side, side), Dp(2))
                g.DrawPath(pen, back)
            End Using
            Dim r As New Rectangle(x, top + Dp(1), side, side)
            ' The front box is filled with the hover background to hide the back box's overlapping
            ' lines. That colour only matches because the glyph is drawn only on hover.
            Using fill As New SolidBrush(HoverBack(theme))
                g.FillRectangle(fill, r)
            End Using
            Using p = ShapePainter.RoundedPath(r, Dp(2))
                g.DrawPath(pen, p)
            End Using
        End Using
    End Sub

#End Region
End Class
