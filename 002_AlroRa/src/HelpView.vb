' Renders a help page from the top down: a row of figures, an optional warning band, a heading,
' clickable syntax rows, and footer notes. OnPaint passes a running y through each Paint helper,
' and each helper returns the y where the next part starts. Populate copies the data, sizes the
' text block in Measure and precomputes _linesTop, the y where rows begin, which LineAt uses for
' hit testing. That sum and the paint order must therefore agree. Hovering a row highlights it,
' and clicking raises SyntaxChosen with the row's Insert text rather than its displayed Syntax.
' RequiredHeight lets an owner size the control to fit.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

' Quick reference rendered as white paper: a row of large figures, the typing syntax laid out as
' a two-column reference, and a quiet caption line of facts to remember.
Friend NotInheritable Class HelpView
    Inherits Control

    Private Shared ReadOnly Ink As Color = Color.FromArgb(28, 28, 28)
    Private Shared ReadOnly Quiet As Color = Color.FromArgb(122, 122, 122)
    Private Shared ReadOnly ChipTint As Color = Color.FromArgb(243, 245, 248)
    Private Shared ReadOnly Navy As Color = Color.FromArgb(31, 78, 156)

    Private Const PadX As Integer = 20
    Private Const PadY As Integer = 18
    Private Const FactHeight As Integer = 52
    Private Const RowHeight As Integer = 26
    Private Const HeadingHeight As Integer = 30
    Private Const FooterTop As Integer = 17
    Private Const FooterLine As Integer = 19
    Private Const ColumnGap As Integer = 18
    Private Const WarningHeight As Integer = 34

    Private ReadOnly _facts As New List(Of Fact)
    Private ReadOnly _lines As New List(Of Line)
    Private _footer As String = String.Empty
    Private _warning As String = String.Empty
    ''' <summary>
    ''' Index of the row under the pointer; -1 means none.
    ''' </summary>
    Private _hotLine As Integer = -1
    ''' <summary>
    ''' Y where the first syntax row starts, set only by Populate.
    ''' </summary>
    Private _linesTop As Integer
    ''' <summary>
    ''' Natural width of the text block, set by Measure; 480 applies only before the first Populate.
    ''' ContentWidth clamps it to the control.
    ''' </summary>
    Private _blockWidth As Integer = 480
    ''' <summary>
    ''' Width of the rounded syntax chip column; the meaning column starts ColumnGap to its right.
    ''' </summary>
    Private _chipWidth As Integer = 180

    Private ReadOnly _figureFont As New Font("Segoe UI Semibold", 13.5F)
    Private ReadOnly _captionFont As New Font("Segoe UI", 8.0F)
    Private ReadOnly _headingFont As New Font("Segoe UI Semibold", 9.0F)
    Private ReadOnly _syntaxFont As New Font("Consolas", 9.5F)
    Private ReadOnly _bodyFont As New Font("Segoe UI", 9.0F)

    Friend Structure Fact
        Friend Figure As String
        Friend Caption As String
    End Structure

    Friend Structure Line
        Friend Syntax As String
        ''' <summary>
        ''' Text passed with SyntaxChosen when the row is clicked; it can differ from the Syntax
        ''' shown in the chip.
        ''' </summary>
        Friend Insert As String
        Friend Meaning As String
    End Structure

    Friend Event SyntaxChosen(sender As Object, syntax As String)

    Private ReadOnly Property FooterHeight As Integer
        Get
            ' For example, a two-line footer needs 17 + 2*19 = 55 px, and an empty footer still
            ' needs FooterTop.
            Return FooterTop + FooterLines().Length * FooterLine
        End Get
    End Property

    Private Function FooterLines() As String()
        ' Splitting an empty string would give one empty entry and add a footer line's height, so
        ' an empty footer returns no lines instead.
        If _footer.Length = 0 Then
            Return New String() {}
        End If
        ' CrLf is listed before Lf so Windows line ends split cleanly instead of leaving a
        ' trailing carriage return on each note.
        Return _footer.Split(New String() {ControlChars.CrLf, ControlChars.Lf}, StringSplitOptions.None)
    End Function

    Friend Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.White
    End Sub

    Private ReadOnly Property ContentWidth As Integer
        Get
            ' The block keeps its natural width but leaves 20 px on each side, and it never drops
            ' below 240 even if that overflows. A 400 px control with block 480 gives Min(480,
            ' 360) = 360.
            Return Math.Max(240, Math.Min(_blockWidth, Width - 40))
        End Get
    End Property

    Private ReadOnly Property ContentLeft As Integer
        Get
            ' Centres the block; when the 240 minimum is wider than the control, ContentLeft goes
            ' negative and the block is clipped on both sides.
            Return (Width - ContentWidth) \ 2
        End Get
    End Property

    Friend ReadOnly Property RequiredHeight As Integer
        Get
            ' With facts and no warning, _linesTop is 18 + 52 + 30 = 100; five rows add 130, a
            ' two-line footer adds 55, and PadY adds 18, giving 303.
            Return _linesTop + _lines.Count * RowHeight + FooterHeight + PadY
        End Get
    End Property

    ''' <summary>
    ''' The entries are copied into private lists, so later changes to the caller's lists do not
    ''' reach this view. A Nothing footer or warning becomes empty.
    ''' </summary>
    Friend Sub Populate(facts As List(Of Fact), lines As List(Of Line), footer As String, warning As String)
        _facts.Clear()
        _facts.AddRange(facts)
        _lines.Clear()
        _lines.AddRange(lines)
        _footer = If(footer, String.Empty)
        _warning = If(warning, String.Empty)
        _hotLine = -1
        ' Measure runs before _linesTop is set and the repaint is requested, so the next paint
        ' uses the new widths.
        Measure()
        ' Repeats the paint offsets: PadY 18 plus FactHeight 52 when there are facts, then the
        ' warning band and the heading. LineAt depends on this, so it must change whenever
        ' OnPaint's layout changes.
        _linesTop = PadY + If(_facts.Count > 0, FactHeight, 0) + If(_warning.Length > 0, WarningHeight, 0) + HeadingHeight
        Invalidate()
    End Sub

    'size the text block once, then keep it bounded by the client width
    Private Sub Measure()
        ' Takes the widest of three things: the two syntax-row columns, the footer notes, and the
        ' fact row with its minimum gaps.
        Dim syntaxWidest As Integer = 0
        Dim meaningWidest As Integer = 0
        For Each entry As Line In _lines
            syntaxWidest = Math.Max(syntaxWidest, TextRenderer.MeasureText(entry.Syntax, _syntaxFont).Width)
            meaningWidest = Math.Max(meaningWidest, TextRenderer.MeasureText(entry.Meaning, _bodyFont).Width)
        Next entry
        ' HeadingHeight (30) serves here as the chip's padding around the widest syntax; the chip
        ' is never narrower than 150.
        _chipWidth = Math.Max(150, syntaxWidest + HeadingHeight)
        Dim linesWidest As Integer = _chipWidth + ColumnGap + meaningWidest
        Dim footerWidest As Integer = 0
        For Each note As String In FooterLines()
            footerWidest = Math.Max(footerWidest, TextRenderer.MeasureText(note, _captionFont).Width)
        Next note
        Dim factsWidth As Integer = 0
        For Each factWidth As Integer In FactWidths()
            ' Each fact is counted with a 24 px gap after it; subtracting 24 below removes the
            ' trailing gap, matching the minimum gap in PaintFacts.
            factsWidth += factWidth + 24
        Next factWidth
        ' Example: chip 150, gap 18 and meaning 200 give 368; a 300 px footer and three 80 px
        ' facts (3*104 - 24 = 288) lose to it, so the block is 368. With no facts, the -24 is
        ' absorbed by the 360 floor.
        _blockWidth = Math.Max(360, Math.Max(Math.Max(linesWidest, footerWidest), factsWidth - 24))
    End Sub

    Private Function LineAt(spot As Point) As Integer
        If spot.Y < _linesTop Then
            Return -1
        End If
        ' Integer division picks the row: with _linesTop 100, y = 160 gives 60 \ 26 = 2.
        Dim index As Integer = (spot.Y - _linesTop) \ RowHeight
        If index < 0 OrElse index >= _lines.Count Then
            Return -1
        End If
        ' Only the content column is clickable, including its right edge pixel.
        If spot.X < ContentLeft OrElse spot.X > ContentLeft + ContentWidth Then
            Return -1
        End If
        Return index
    End Function

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim index As Integer = LineAt(e.Location)
        ' The cursor is set before the early return, so it stays correct even when the hovered row
        ' has not changed.
        Cursor = If(index >= 0, Cursors.Hand, Cursors.Default)
        If index = _hotLine Then
            Return
        End If
        _hotLine = index
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _hotLine < 0 Then
            Return
        End If
        _hotLine = -1
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then
            Return
        End If
        Dim index As Integer = LineAt(e.Location)
        If index < 0 Then
            Return
        End If
        ' Sends Insert, not Syntax, so the owner receives the text to insert rather than the label
        ' shown.
        RaiseEvent SyntaxChosen(Me, _lines(index).Insert)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Using backdrop As New SolidBrush(BackColor)
            e.Graphics.FillRectangle(backdrop, ClientRectangle)
        End Using
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        ' This order must stay the same as the sum in Populate, or LineAt will hit-test the wrong
        ' rows.
        Dim y As Integer = PadY
        y = PaintFacts(e.Graphics, y)
        y = PaintWarning(e.Graphics, y)
        y = PaintHeading(e.Graphics, y)
        y = PaintLines(e.Graphics, y)
        PaintFooter(e.Graphics, y)
    End Sub

    Private Function PaintFacts(surface As Graphics, top As Integer) As Integer
        If _facts.Count = 0 Then
            Return top
        End If
        Dim widths As List(Of Integer) = FactWidths()
        Dim required As Integer = 0
        For Each factWidth As Integer In widths
            required += factWidth
        Next factWidth
        'the gaps never shrink below 24; whatever room is left after the figures
        'spreads them out across the full width
        Dim gap As Integer = 0
        If _facts.Count > 1 Then
            ' Example: content 480 and three 80 px figures leave (480 - 240) \ 2 = 120 px per gap.
            ' When the room is too small, the gap stays at 24 and the last figures can run past
            ' the right edge. A single fact keeps gap 0 and sits at ContentLeft rather than
            ' centred.
            gap = Math.Max(24, (ContentWidth - required) \ (_facts.Count - 1))
        End If
        Dim x As Integer = ContentLeft
        For index As Integer = 0 To _facts.Count - 1
            Dim figureBox As New Rectangle(x, top, widths(index) + 4, RowHeight)
            TextRenderer.DrawText(surface, _facts(index).Figure, _figureFont, figureBox, Ink,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
            ' The caption sits 27 px below the figure's top, inside the 52 px FactHeight band, and
            ' shares the figure's width so both centre on the same axis.
            TextRenderer.DrawText(surface, _facts(index).Caption, _captionFont,
                                  New Rectangle(x, top + 27, widths(index) + 4, 16), Quiet,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
            x += widths(index) + gap
        Next index
        Return top + FactHeight
    End Function

    Private Function FactWidths() As List(Of Integer)
        Dim widths As New List(Of Integer)()
        For Each entry As Fact In _facts
            ' A fact is as wide as the wider of its figure and its caption, so neither is cut off
            ' by the ellipsis at its natural size.
            widths.Add(Math.Max(TextRenderer.MeasureText(entry.Figure, _figureFont).Width,
                                TextRenderer.MeasureText(entry.Caption, _captionFont).Width))
        Next entry
        Return widths
    End Function

    Private Function PaintWarning(surface As Graphics, top As Integer) As Integer
        If _warning.Length = 0 Then
            Return top
        End If
        ' The band is RowHeight (26) tall, starting 2 px down inside the 34 px WarningHeight,
        ' which leaves 6 px before the heading.
        Dim band As New Rectangle(ContentLeft, top + 2, ContentWidth, RowHeight)
        Using wash As New SolidBrush(Color.FromArgb(255, 247, 229))
            surface.FillRectangle(wash, band)
        End Using
        Using mark As New SolidBrush(Color.FromArgb(214, 158, 46))
            ' A 3 px accent strip runs down the left edge; the text is inset 12 px past it and
            ' stops 4 px short of the band's right edge.
            surface.FillRectangle(mark, band.X, band.Y, 3, band.Height)
        End Using
        TextRenderer.DrawText(surface, _warning, _bodyFont,
                              New Rectangle(band.X + 12, band.Y, band.Width - 16, band.Height),
                              Color.FromArgb(112, 82, 16),
                              TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
        Return top + WarningHeight
    End Function

    Private Function PaintHeading(surface As Graphics, top As Integer) As Integer
        ' The heading sits 11 px down inside its 30 px band, so it lies close to the first row.
        TextRenderer.DrawText(surface, "What to type", _headingFont,
                              New Rectangle(ContentLeft, top + 11, ContentWidth, 18), Navy, TextFormatFlags.NoPadding)
        Return top + HeadingHeight
    End Function

    Private Function PaintLines(surface As Graphics, top As Integer) As Integer
        For index As Integer = 0 To _lines.Count - 1
            Dim y As Integer = top + index * RowHeight
            Dim hovered As Boolean = index = _hotLine
            If hovered Then
                Using wash As New SolidBrush(Color.FromArgb(240, 245, 252))
                    ' The row highlight reaches 8 px beyond the content column on each side.
                    surface.FillRectangle(wash, ContentLeft - 8, y, ContentWidth + 16, RowHeight)
                End Using
            End If
            ' PadX (20) is used as the chip's height: it starts 2 px into the 26 px row and leaves
            ' 4 px below.
            Dim chip As New Rectangle(ContentLeft, y + 2, _chipWidth, PadX)
            Using fill As New SolidBrush(If(hovered, Color.FromArgb(224, 233, 246), ChipTint))
                Using outline As GraphicsPath = Rounded(chip, 4)
                    surface.FillPath(fill, outline)
                End Using
            End Using
            TextRenderer.DrawText(surface, _lines(index).Syntax, _syntaxFont, chip, Ink,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or
                                  TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
            ' The meaning column takes whatever width is left; with content 240 and chip 150 it
            ' gets 72 px, and the ellipsis trims the rest.
            Dim meaning As New Rectangle(ContentLeft + _chipWidth + ColumnGap, y, ContentWidth - _chipWidth - ColumnGap, RowHeight)
            TextRenderer.DrawText(surface, _lines(index).Meaning, _bodyFont, meaning,
                                  Color.FromArgb(72, 72, 72),
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
        Next index
        Return top + _lines.Count * RowHeight
    End Function

    Private Sub PaintFooter(surface As Graphics, top As Integer)
        Dim notes As String() = FooterLines()
        For index As Integer = 0 To notes.Length - 1
            ' Line i is drawn at top + 17 + i*19, the same spacing FooterHeight counts.
            TextRenderer.DrawText(surface, notes(index), _captionFont,
                                  New Rectangle(ContentLeft, top + FooterTop + index * FooterLine, ContentWidth, FooterLine),
                                  Quiet, TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
        Next index
    End Sub

    ''' <summary>
    ''' Builds a rounded rectangle from four quarter arcs, going clockwise from the top-left, each
    ''' 2*radius across. CloseFigure joins the last arc back to the first.
    ''' </summary>
    Private Shared Function Rounded(box As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim span As Integer = radius * 2
        path.AddArc(box.Left, box.Top, span, span, 180, 90)
        path.AddArc(box.Right - span, box.Top, span, span, 270, 90)
        path.AddArc(box.Right - span, box.Bottom - span, span, span, 0, 90)
        path.AddArc(box.Left, box.Bottom - span, span, span, 90, 90)
        path.CloseFigure()
        Return path
    End Function
End Class
