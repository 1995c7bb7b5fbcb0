''' <summary>Circular "days remaining" gauge: a muted track ring with a status-aware arc sized to
'''   how much of the warranty horizon remains, plus a centred day-count readout.</summary>
Friend Class WarrantyGauge
    Inherits Panel

    ''' <summary>The warranty horizon the ring represents; beyond it the arc is full.</summary>
    Private Const FullRingDays As Double = 365.0
    ''' <summary>
    ''' Ring stroke width as a share of the control's shorter side; OnPaint applies a 6 px minimum.
    ''' </summary>
    Private Const ThicknessRatio As Double = 0.085
    ''' <summary>Smallest visible slice so a bare "0 days" sliver still reads as a ring.</summary>
    Private Const MinimumSweep As Double = 0.02

    ''' <summary>
    ''' Nothing means no date is set; negative values are days past expiry, shown as DAYS OVER.
    ''' </summary>
    Private _days As Integer?
    Private _kind As ThemeManager.StatusKind = ThemeManager.StatusKind.Neutral

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Size = New Size(146, 146)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    ''' <summary>
    ''' Stores the day count and status, then repaints; both values are read only while painting.
    ''' </summary>
    Friend Sub SetValue(daysRemaining As Integer?, kind As ThemeManager.StatusKind)
        _days = daysRemaining
        _kind = kind
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics : g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim palette = ThemeManager.Current
        Dim side = Math.Min(Width, Height)
        ' Below 40 px nothing is drawn at all, not even the readout.
        If side < 40 Then Return
        Dim thickness = Math.Max(6, CInt(side * ThicknessRatio))
        ' The ring is inset by half the stroke because a pen is centred on its path. A 146 by 146
        ' control gives a thickness of 12 and a 134 px square starting at (6, 6).
        Dim r = New Rectangle((Width - side) \ 2 + thickness \ 2, (Height - side) \ 2 + thickness \ 2,
                              side - thickness, side - thickness)
        Using track As New Pen(ShapePainter.Blend(palette.TextMuted, palette.Surface, 0.2), thickness)
            g.DrawArc(track, r, 0, 360)
        End Using
        Dim sweep = SweepFraction()
        If sweep > 0 Then
            Using fill As New Pen(WarrantyInfo.StatusColor(_kind, palette), thickness)
                fill.StartCap = Drawing2D.LineCap.Round
                fill.EndCap = Drawing2D.LineCap.Round
                ' Starts at -90 degrees, which is 12 o'clock, and sweeps clockwise.
                g.DrawArc(fill, r, -90.0F, CSng(360.0 * sweep))
            End Using
        End If
        DrawReadout(g, palette, side)
    End Sub

    ''' <summary>None =&gt; empty. Over =&gt; full. Otherwise remaining time as a fraction of the horizon.</summary>
    Private Function SweepFraction() As Double
        ' Example: 73 days gives 73/365 = 0.2, a 72 degree arc. One day gives about 0.003, which
        ' is raised to 0.02, or 7.2 degrees. 500 days is capped at a full ring.
        If _days Is Nothing Then Return 0
        Dim days = _days.Value
        ' An overdue warranty fills the ring completely.
        If days < 0 Then Return 1
        If days = 0 Then Return MinimumSweep
        Return Math.Max(MinimumSweep, Math.Min(1.0, days / FullRingDays))
    End Function

    Private Sub DrawReadout(g As Graphics, palette As Theme, side As Integer)
        Dim number As String
        Dim unit As String
        If _days Is Nothing Then
            number = "—"
            unit = "NOT SET"
        ElseIf _days.Value < 0 Then
            number = Math.Abs(_days.Value).ToString()
            unit = If(_days.Value = -1, "DAY OVER", "DAYS OVER")
        ElseIf _days.Value = 0 Then
            number = "0"
            unit = "TODAY"
        Else
            number = _days.Value.ToString()
            unit = If(_days.Value = 1, "DAY LEFT", "DAYS LEFT")
        End If
        ' Both fonts scale with the side: at 146 px the count is about 39 px and the unit label
        ' about 12 px tall.
        Using countFont = UiFonts.Semibold(side * 0.27F, GraphicsUnit.Pixel),
              unitFont As New Font("Segoe UI", side * 0.085F, GraphicsUnit.Pixel)
            Dim countH = TextRenderer.MeasureText(g, number, countFont).Height
            Dim unitH = TextRenderer.MeasureText(g, unit, unitFont).Height
            Dim totalH = countH + unitH + 2
            ' Number and unit are stacked with a 2 px gap and centred vertically as one block,
            ' using the full control height rather than the ring square.
            Dim top = (Height - totalH) \ 2
            TextRenderer.DrawText(g, number, countFont, New Rectangle(0, top, Width, countH),
                                  palette.TextPrimary, TextFormatFlags.HorizontalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix Or TextFormatFlags.NoPadding)
            TextRenderer.DrawText(g, unit, unitFont, New Rectangle(0, top + countH + 2, Width, unitH),
                                  palette.TextMuted, TextFormatFlags.HorizontalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix Or TextFormatFlags.NoPadding)
        End Using
    End Sub

End Class
