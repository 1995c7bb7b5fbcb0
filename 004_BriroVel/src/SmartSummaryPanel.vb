''' <summary>
'''     Theme-aware renderer for the plain-language S.M.A.R.T. digest. Draws
'''     a verdict banner with a status accent stripe, then the checked
'''     properties and numeric indicators as rows. Every length passes
'''     through <see cref="Dp" /> so the layout holds at any Windows scale.
''' </summary>
Friend Class SmartSummaryPanel
    Inherits Panel

    ' Metrics in logical pixels -- scaled via Dp() in layout.
    Private Const BaseBannerPadding As Integer = 14
    ''' <summary>
    ''' Every check row takes exactly this height, whatever its caption or value length, because row
    ''' text is truncated with an ellipsis rather than wrapped.
    ''' </summary>
    Private Const BaseRowHeight As Integer = 25
    Private Const BaseSectionGap As Integer = 24
    Private Const BaseParagraphGap As Integer = 12
    Private Const BaseDotSize As Integer = 9
    ''' <summary>
    ''' This is only an upper bound for the value column: DrawCheck caps it at half the width, so at
    ''' 300 device pixels wide and 100% scale the column is 150, not 210.
    ''' </summary>
    Private Const BaseValueColumn As Integer = 210

    ''' <summary>
    ''' While this is Nothing, LayoutBody returns zero and nothing is painted, until SetExplanation
    ''' supplies a value.
    ''' </summary>
    Private _explanation As SmartService.SmartExplanation

    ''' <summary>
    ''' WordBreak lets the verdict and the notes wrap, and Measure uses these same flags, so
    ''' measured heights match the drawn wrapping.
    ''' </summary>
    Private Const BodyFlags As TextFormatFlags =
        TextFormatFlags.Top Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix
    ''' <summary>
    ''' Row text stays on one line, and EndEllipsis truncates it, which keeps each row at the fixed
    ''' row height.
    ''' </summary>
    Private Const RowFlags As TextFormatFlags =
        TextFormatFlags.Left Or TextFormatFlags.VerticalCenter _
        Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix
    Private Shared ReadOnly SectionFont As Font = UiFonts.Semibold(8.25F)
    Private Shared ReadOnly ValueFont As Font = UiFonts.Semibold(9.75F)

    Public Sub New()
        ' Double buffering avoids flicker on the full repaints that ResizeRedraw triggers on each
        ' size change.
        DoubleBuffered = True
        BackColor = Color.Transparent

        Tag = "theme:static"
        ' This font drives Measure and the verdict, caption and note text, so changing it changes
        ' what MeasuredHeight returns.
        Font = New Font("Segoe UI", 9.75F)
        ' Text wrapping depends on width, so the whole client area must be repainted on resize,
        ' not just the newly exposed strip.
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    ''' <summary>
    '''     Replace the explanation to render and repaint.
    ''' </summary>
    Friend Sub SetExplanation(explanation As SmartService.SmartExplanation)
        ' The panel's size is not changed here; a caller that fits the panel to its content must
        ' call MeasuredHeight after this.
        _explanation = explanation
        Invalidate()
    End Sub

    ''' <summary>
    '''     The body height for the given width, or zero without an
    '''     explanation. Calls the same layout path that paints.
    ''' </summary>
    Friend Function MeasuredHeight(width As Integer) As Integer
        ' With Nothing as the Graphics, every Draw helper skips drawing but still returns its
        ' height, so the result equals the final y that OnPaint reaches at the same width.
        Return LayoutBody(Nothing, width)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        LayoutBody(e.Graphics, ClientSize.Width)
    End Sub

    Private Function Backdrop() As Color
        ' Because BackColor is transparent, tints are blended against the parent's colour so the
        ' banner and rules match whatever the panel sits on.
        If Parent IsNot Nothing Then Return Parent.BackColor
        Return ThemeManager.Current.Surface
    End Function

    Private Function Dp(value As Integer) As Integer
        ' This converts using the control's DPI; for example, a value of 14 becomes 21 at 150%
        ' scale.
        Return LogicalToDeviceUnits(value)
    End Function

    ''' <summary>
    '''     The single layout path. A Nothing <paramref name="g" /> measures
    '''     without drawing -- OnPaint and MeasuredHeight share the positions.
    ''' </summary>
    Private Function LayoutBody(g As Graphics, width As Integer) As Integer
        ' A width of 80 logical pixels or less gives zero height and draws nothing.
        If _explanation Is Nothing OrElse width <= Dp(80) Then Return 0
        Dim theme As Theme = ThemeManager.Current
        Dim w As Integer = width
        Dim y As Integer = 0

        ' Each helper returns the height it occupies and y accumulates those heights, so parts
        ' stack downward; a section gap is added only before a section that has items.
        y += DrawVerdict(g, theme, 0, y, w)
        If _explanation.Checks.Count > 0 Then
            y += Dp(BaseSectionGap)
            y += DrawSection(g, theme, 0, y, w, "WHAT WAS CHECKED")
            For Each check As SmartService.SmartCheck In _explanation.Checks
                y += DrawCheck(g, theme, 0, y, w, check)
            Next
        End If
        If _explanation.Notes.Count > 0 Then
            y += Dp(BaseSectionGap)
            y += DrawSection(g, theme, 0, y, w, "WHAT THE NUMBERS MEAN")
            For i As Integer = 0 To _explanation.Notes.Count - 1
                y += DrawParagraph(g, theme, 0, y, w, _explanation.Notes(i), theme.TextSecondary)
                ' The gap goes only between notes, so the total height ends at the bottom of the
                ' last paragraph.
                If i < _explanation.Notes.Count - 1 Then y += Dp(BaseParagraphGap)
            Next
        End If
        Return y
    End Function

    Private Function DrawVerdict(g As Graphics, theme As Theme,
                                 left As Integer, top As Integer, width As Integer) As Integer
        Dim pad As Integer = Dp(BaseBannerPadding)
        ' Example at 100% scale with a width of 400: the text width is 372 and the banner height
        ' is the wrapped verdict height plus 28. Since the width exceeds 80, this stays positive.
        Dim textWidth As Integer = width - pad * 2
        Dim textHeight As Integer = Measure(_explanation.Verdict, Font, textWidth)
        Dim height As Integer = textHeight + pad * 2
        If g IsNot Nothing Then
            Dim accent As Color = StatusColour(theme, _explanation.Overall)
            ' One pixel is taken off each size so the outline pen stays inside the returned height
            ' and width.
            Dim card As New Rectangle(left, top, width - 1, height - 1)
            Using path As Drawing2D.GraphicsPath = ShapePainter.RoundedPath(card, Dp(8))
                Using fill As New SolidBrush(ShapePainter.Blend(accent, Backdrop(),
                                 If(theme.IsDark, 0.18, 0.1)))
                    g.FillPath(fill, path)
                End Using
                Using ring As New Pen(ShapePainter.Blend(accent, Backdrop(), 0.45))
                    g.DrawPath(ring, path)
                End Using
            End Using
            ' A full status-colour rail at the left edge, clipped to the card's
            ' rounded corners.
            Dim clip As Drawing2D.GraphicsState = g.Save()
            ' The graphics state is saved before clipping, so that g.Restore removes the clip
            ' before the verdict text and later sections are drawn.
            Using clipPath As Drawing2D.GraphicsPath = ShapePainter.RoundedPath(card, Dp(8))
                g.SetClip(clipPath, Drawing2D.CombineMode.Intersect)
                Using rail As New SolidBrush(accent)
                    g.FillRectangle(rail, left, top, Dp(4), height)
                End Using
            End Using
            g.Restore(clip)
            TextRenderer.DrawText(g, _explanation.Verdict, Font,
                New Rectangle(left + pad, top + pad, textWidth, textHeight),
                theme.TextPrimary, BodyFlags)
        End If
        Return height
    End Function

    Private Function DrawSection(g As Graphics, theme As Theme,
                                 left As Integer, top As Integer,
                                 width As Integer, title As String) As Integer
        ' Section headers have a fixed height of 22 logical pixels, independent of SectionFont's
        ' metrics.
        Dim height As Integer = Dp(22)
        If g IsNot Nothing Then
            Dim label As Size = TextRenderer.MeasureText(title, SectionFont,
                New Size(width, Integer.MaxValue),
                TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
            TextRenderer.DrawText(g, title, SectionFont, New Point(left, top),
                theme.TextMuted, TextFormatFlags.Left Or TextFormatFlags.NoPrefix)
            ' The rule is centred on the label's measured height and runs from 10 pixels past the
            ' label to the right edge.
            Dim rule As Integer = top + label.Height \ 2
            Using pen As New Pen(ShapePainter.Blend(theme.Border, Backdrop(), 0.55))
                g.DrawLine(pen, left + label.Width + Dp(10), rule, left + width, rule)
            End Using
        End If
        Return height
    End Function

    Private Function DrawCheck(g As Graphics, theme As Theme,
                               left As Integer, top As Integer, width As Integer,
                               check As SmartService.SmartCheck) As Integer
        Dim rowHeight As Integer = Dp(BaseRowHeight)
        If g IsNot Nothing Then
            Dim dot As Integer = Dp(BaseDotSize)
            ' The caption always starts after the dot slot, even for informational rows that draw
            ' no dot, so all captions line up.
            Dim textLeft As Integer = left + dot + Dp(BaseParagraphGap)
            If Not check.Informational Then
                Using bullet As New SolidBrush(StatusColour(theme, check.Status))
                    g.FillEllipse(bullet, left, top + (rowHeight - dot) \ 2, dot, dot)
                End Using
            End If
            Dim valueWidth As Integer = Math.Min(Dp(BaseValueColumn), width \ 2)
            TextRenderer.DrawText(g, check.Caption, Font,
                New Rectangle(textLeft, top, width - valueWidth - dot - Dp(BaseParagraphGap), rowHeight),
                theme.TextSecondary, RowFlags)
            TextRenderer.DrawText(g, check.Value, ValueFont,
                New Rectangle(left + width - valueWidth, top, valueWidth, rowHeight),
                theme.TextPrimary, TextFormatFlags.Right Or TextFormatFlags.EndEllipsis Or
                TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
        End If
        Return rowHeight
    End Function

    Private Function DrawParagraph(g As Graphics, theme As Theme,
                                   left As Integer, top As Integer, width As Integer,
                                   text As String, colour As Color) As Integer
        ' Empty note text measures as zero height, so only any paragraph gap is added for it.
        Dim height As Integer = Measure(text, Font, width)
        If g IsNot Nothing Then
            TextRenderer.DrawText(g, text, Font,
                New Rectangle(left, top, width, height), colour, BodyFlags)
        End If
        Return height
    End Function

    Private Shared Function Measure(text As String, withFont As Font, width As Integer) As Integer
        If String.IsNullOrEmpty(text) OrElse width <= 0 Then Return 0
        ' The height is unbounded so the result is the full wrapped height of the text at this
        ' width.
        Return TextRenderer.MeasureText(text, withFont, New Size(width, Integer.MaxValue),
                                        BodyFlags).Height
    End Function

    Private Shared Function StatusColour(theme As Theme,
                                         status As SmartService.SmartStatus) As Color
        Select Case status
            Case SmartService.SmartStatus.Critical : Return theme.DangerText
            Case SmartService.SmartStatus.Fair : Return theme.WarningText
            ' Any status other than Critical or Fair maps to the success colour.
            Case Else : Return theme.SuccessText
        End Select
    End Function

End Class
