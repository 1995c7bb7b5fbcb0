' An owner-drawn row of tab captions, laid out left to right, each as wide as its measured text
' plus padding on both sides. The layout is not cached: BoundsOf recomputes it on every paint and
' every hit test. Mouse moves update a hover index, and a mouse down selects the tab under the
' pointer. Selection changes go through SelectedIndex, which clamps the value, repaints and raises
' SelectedChanged. Until SetCaptions is called, only the baseline is drawn.
Imports System.ComponentModel

Friend Class TabStrip
    Inherits Panel

    ''' <summary>
    ''' These sizes are logical units; Dp scales them to device pixels for the control's current
    ''' DPI.
    ''' </summary>
    Private Const BaseSidePadding As Integer = 2
    Private Const BaseCaptionPadding As Integer = 16
    Private Const BaseUnderlineHeight As Integer = 3
    Private Const BaseUnderlineInset As Integer = 4

    Private _captions As String() = {}
    ''' <summary>
    ''' Stays 0 even when there are no captions. The setter's clamp gives 0 in that case too:
    ''' Min(value, -1) is -1, and Max(0, -1) is 0.
    ''' </summary>
    Private _selectedIndex As Integer = 0
    ''' <summary>
    ''' -1 means the pointer is over no caption.
    ''' </summary>
    Private _hoverIndex As Integer = -1

    Friend Event SelectedChanged As EventHandler

    Public Sub New()
        MyBase.New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        MyBase.Tag = "theme:static"
        Font = New Font("Segoe UI", 9.75F)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    Friend Sub SetCaptions(ParamArray captions As String())
        ' A Nothing array becomes empty. An out-of-range selection is reset to 0 without raising
        ' SelectedChanged.
        _captions = If(captions, {})
        If _selectedIndex >= _captions.Length Then _selectedIndex = 0
        Invalidate()
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property SelectedIndex As Integer
        Get
            Return _selectedIndex
        End Get
        Set(value As Integer)
            ' For example, with 3 captions, 7 clamps to 2 and -5 clamps to 0. A value that is
            ' unchanged after clamping returns without repainting or raising the event.
            Dim position = Math.Max(0, Math.Min(value, _captions.Length - 1))
            If position = _selectedIndex Then Return
            _selectedIndex = position
            Invalidate()
            RaiseEvent SelectedChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Private Function Dp(value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

    ''' <summary>
    ''' Widths accumulate from the left. At 100% scale, the first caption starts at x=2, and a
    ''' caption measuring 40 pixels gets 40+16*2=72, so the next starts at 74. An index outside the
    ''' captions gives Rectangle.Empty.
    ''' </summary>
    Private Function BoundsOf(index As Integer) As Rectangle
        Dim x = Dp(BaseSidePadding)
        For i = 0 To _captions.Length - 1
            Dim captionWidth = TextRenderer.MeasureText(
                _captions(i), Font, New Size(Integer.MaxValue, Integer.MaxValue),
                TextFormatFlags.SingleLine Or TextFormatFlags.NoPadding).Width +
                Dp(BaseCaptionPadding) * 2
            ' The full control height is used, so hit testing covers the whole strip vertically.
            If i = index Then Return New Rectangle(x, 0, captionWidth, Height)
            x += captionWidth
        Next
        Return Rectangle.Empty
    End Function

    Private Function IndexAt(hitPoint As Point) As Integer
        For i = 0 To _captions.Length - 1
            ' Each BoundsOf call re-measures the captions before the index, so a hit test measures
            ' text quadratically in the caption count.
            If BoundsOf(i).Contains(hitPoint) Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim over = IndexAt(e.Location)
        If over = _hoverIndex Then Return
        _hoverIndex = over
        Cursor = If(over >= 0, Cursors.Hand, Cursors.Default)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _hoverIndex = -1 Then Return
        _hoverIndex = -1
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim index = IndexAt(e.Location)
        ' Clicks outside any caption leave the selection unchanged.
        If index >= 0 Then SelectedIndex = index
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim currentTheme = ThemeManager.Current

        ' Whole-strip baseline
        Using borderPen As New Pen(currentTheme.Border)
            ' The one-pixel line runs along the bottom row across the full width. The selected
            ' tab's underline is painted over it later.
            g.DrawLine(borderPen, 0, Height - 1, Width, Height - 1)
        End Using

        For i = 0 To _captions.Length - 1
            Dim captionBounds = BoundsOf(i)
            If captionBounds.IsEmpty Then Continue For
            Dim selected = i = _selectedIndex
            ' Hovered captions share the selected caption's colour; only the rest use the
            ' secondary colour.
            Dim textColor = If(selected, currentTheme.TextPrimary,
                        If(i = _hoverIndex, currentTheme.TextPrimary, currentTheme.TextSecondary))

            Using captionFont = If(selected, UiFonts.Semibold(9.75F), New Font(Me.Font, FontStyle.Regular))
                TextRenderer.DrawText(g, _captions(i), captionFont, captionBounds, textColor,
                    TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or
                    TextFormatFlags.NoPadding)
            End Using

            If selected Then
                ' At 100% scale, a 72-pixel-wide tab gets a 64-by-3 underline, starting 4 pixels
                ' in and sitting on the last three rows.
                Dim inset = Dp(BaseUnderlineInset)
                Dim line = New Rectangle(captionBounds.Left + inset, Height - Dp(BaseUnderlineHeight),
                    captionBounds.Width - inset * 2, Dp(BaseUnderlineHeight))
                Using accentBrush As New SolidBrush(currentTheme.Accent)
                    g.FillRectangle(accentBrush, line)
                End Using
            End If
        Next
    End Sub

End Class
