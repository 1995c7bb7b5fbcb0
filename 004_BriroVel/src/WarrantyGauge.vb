' Draws a circular warranty gauge: a muted full-circle track, a coloured arc whose length follows
' the days remaining, and a centred number with a unit caption. SetValue stores the day count and
' status kind and invalidates. OnPaint then sizes everything from the smaller of Width and Height,
' with SweepFraction choosing the arc length and DrawReadout drawing the text. A null day count
' shows only the track, a dash and "NOT SET".
Imports System.Drawing.Drawing2D

Friend Class WarrantyGauge
    Inherits Panel

    ' The ring fills across a full year of warranty; beyond that it's simply "full".
    Private Const FullRingDays As Double = 365.0
    Private Const ThicknessRatio As Double = 0.085
    ' A sliver under ~2% of a turn reads poorly, so a warranty with anything
    ' left still shows at least this much ink.
    Private Const MinimumSweep As Double = 0.02

    Private _days As Integer?
    Private _kind As ThemeManager.StatusKind = ThemeManager.StatusKind.Neutral

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Size = New Size(146, 146)
        ' Every size is derived from Width and Height, so a resize has to repaint the whole
        ' control.
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    Friend Sub SetValue(daysRemaining As Integer?, kind As ThemeManager.StatusKind)
        _days = daysRemaining
        _kind = kind
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim palette = ThemeManager.Current

        Dim side = Math.Min(Width, Height)
        ' Below 40 pixels nothing is drawn, not even the readout.
        If side < 40 Then Exit Sub
        ' For side 146: 146 × 0.085 = 12.41, which CInt makes 12. For small sides the 6-pixel
        ' floor takes over.
        Dim thickness = Math.Max(6, CInt(side * ThicknessRatio))
        ' The pen stroke is centred on the arc, so insetting by half the thickness keeps it inside
        ' the centred square.
        Dim ring = New Rectangle((Width - side) \ 2 + thickness \ 2,
                                 (Height - side) \ 2 + thickness \ 2,
                                 side - thickness, side - thickness)

        ' The resting track, then the readout's share laid over it. The arc
        ' starts straight up (-90) and runs clockwise.
        Using track As New Pen(ShapePainter.Blend(palette.TextMuted, palette.Surface, 0.2), thickness)
            g.DrawArc(track, ring, 0, 360)
        End Using

        Dim sweep = SweepFraction()
        If sweep > 0 Then
            Using fill As New Pen(WarrantyInfo.StatusColor(_kind, palette), thickness)
                fill.StartCap = LineCap.Round
                fill.EndCap = LineCap.Round
                g.DrawArc(fill, ring, -90, CSng(360 * sweep))
            End Using
        End If

        DrawReadout(g, palette, side)
    End Sub

    ''' <summary>
    ''' Examples: 73 days gives 73/365 = 0.2, a 72° arc. 3 days gives about 0.008, raised to 0.02.
    ''' 500 days is capped at 1. Any negative (overdue) count fills the ring.
    ''' </summary>
    Private Function SweepFraction() As Double
        If Not _days.HasValue Then Return 0
        Dim value = _days.Value
        If value < 0 Then Return 1
        If value = 0 Then Return MinimumSweep
        Return Math.Max(MinimumSweep, Math.Min(1.0, CDbl(value) / FullRingDays))
    End Function

    Private Sub DrawReadout(g As Graphics, palette As Theme, side As Integer)
        Dim number As String, unit As String
        If Not _days.HasValue Then
            number = "—" : unit = "NOT SET"
        ElseIf _days.Value < 0 Then
            number = Math.Abs(_days.Value).ToString()
            unit = If(_days.Value = -1, "DAY OVER", "DAYS OVER")
        ElseIf _days.Value = 0 Then
            number = "0" : unit = "TODAY"
        Else
            number = _days.Value.ToString()
            unit = If(_days.Value = 1, "DAY LEFT", "DAYS LEFT")
        End If

        ' Both fonts are sized in pixels as fractions of side, so at 146 the number is about 39 px
        ' and the caption about 12 px.
        Using numberFont = UiFonts.Semibold(side * 0.27F, GraphicsUnit.Pixel),
              unitFont As New Font("Segoe UI", side * 0.085F, GraphicsUnit.Pixel)
            Dim numberHeight = TextRenderer.MeasureText(g, number, numberFont).Height
            Dim unitHeight = TextRenderer.MeasureText(g, unit, unitFont).Height
            ' The number and the caption are stacked with a 2-pixel gap, and the pair is centred
            ' vertically in the control.
            Dim stack = numberHeight + unitHeight + 2
            Dim textTop = (Height - stack) \ 2
            TextRenderer.DrawText(g, number, numberFont,
                New Rectangle(0, textTop, Width, numberHeight), palette.TextPrimary,
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.SingleLine Or
                TextFormatFlags.NoPrefix Or TextFormatFlags.NoPadding)
            TextRenderer.DrawText(g, unit, unitFont,
                New Rectangle(0, textTop + numberHeight + 2, Width, unitHeight), palette.TextMuted,
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.SingleLine Or
                TextFormatFlags.NoPrefix Or TextFormatFlags.NoPadding)
        End Using
    End Sub

End Class
