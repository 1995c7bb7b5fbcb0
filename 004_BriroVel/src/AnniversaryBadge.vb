' Paints a dismissable anniversary banner as one custom control and decides from the local date
' whether it should appear. ShouldShow reads the stored dismissed year, and a left click on the
' close glyph writes the current year back before raising Dismissed. Layout is computed the same
' way in FitToContent and OnPaint from Inset, TextWidth and CloseBounds, so the two must change
' together. All sizes pass through LogicalToDeviceUnits, so the badge scales with the control's
' DPI.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>
''' The "years in business" banner shown each August. It is a small painted badge
''' rather than a stack of real controls, which keeps it crisp: rounded corners,
''' anti-aliased type and a rounded dismiss control, scaled for the current DPI.
''' </summary>
Friend Class AnniversaryBadge
    Inherits Control

    Private Const FoundedMonth As Integer = 8
    Private Const FoundedYear As Integer = 2000

    ' Deep navy fill for the badge.
    Private Shared ReadOnly HeaderNavy As Color = Color.FromArgb(36, 86, 164)

    Private _closeHot As Boolean

    Friend Event Dismissed As EventHandler

    Friend Sub New()
        ' Double buffering with all painting in WM_PAINT avoids flicker, and ResizeRedraw repaints
        ' on resize because every layout value depends on Width.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)

        ' With SupportsTransparentBackColor, the parent shows through outside the rounded corners
        ' and under the shadow.
        BackColor = Color.Transparent
        Cursor = Cursors.Default
        Size = New Size(340, 150)
    End Sub

    ''' <summary>
    ''' How many full years in business.
    ''' </summary>
    Friend Shared ReadOnly Property Years As Integer
        Get
            ' This is a plain difference of calendar years and ignores the day and month, so a
            ' year 25 above FoundedYear gives 25.
            Return Date.Today.Year - FoundedYear
        End Get
    End Property

    ''' <summary>
    ''' True only during August, and only until the operator dismisses it for the
    ''' current year. It is decided locally from the machine's own date.
    ''' </summary>
    Friend Shared ReadOnly Property ShouldShow As Boolean
        Get
            ' Any exception, such as a failure reading the stored dismissed year, hides the badge
            ' rather than propagating.
            Try
                If Date.Today.Month <> FoundedMonth Then Return False
                If Years < 1 Then Return False
                Return AppSettings.AnniversaryDismissedYear <> Date.Today.Year
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Friend Shared ReadOnly Property Headline As String
        Get
            Return $"ValdeTia is proud to celebrate {Years} years in business!"
        End Get
    End Property

    Friend Shared ReadOnly Property Body As String
        Get
            Return "A heartfelt thank you to all of our customers, friends, and supporters " &
                   "who have been with us along the way. Your loyalty means everything to " &
                   "us, and we look forward to serving you for many years to come."
        End Get
    End Property

    Private ReadOnly Property CloseBounds As Rectangle
        Get
            ' A 16-unit square placed 10 units in from the top and right edges; at 150% scaling
            ' that is 24 device pixels, 15 in from each edge.
            Dim size As Integer = LogicalToDeviceUnits(16)
            Return New Rectangle(Width - size - LogicalToDeviceUnits(10),
                                 LogicalToDeviceUnits(10), size, size)
        End Get
    End Property

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim hot As Boolean = CloseBounds.Contains(e.Location)
        ' Repainting only when the hover state flips avoids invalidating on every mouse move.
        If hot <> _closeHot Then
            _closeHot = hot
            Cursor = If(hot, Cursors.Hand, Cursors.Default)
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _closeHot Then
            _closeHot = False
            Cursor = Cursors.Default
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button = MouseButtons.Left AndAlso CloseBounds.Contains(e.Location) Then
            ' A failure to persist the dismissal is swallowed, so Dismissed is still raised and
            ' the host can hide the badge for this session.
            Try
                AppSettings.AnniversaryDismissedYear = Date.Today.Year
            Catch ex As Exception
            End Try
            RaiseEvent Dismissed(Me, EventArgs.Empty)
        End If
    End Sub

    Private ReadOnly Property Inset As Integer
        Get
            Return LogicalToDeviceUnits(14)
        End Get
    End Property

    Private ReadOnly Property TextWidth As Integer
        Get
            ' Text never gets narrower than 80 logical units, so measurement stays positive on a
            ' very narrow badge. At width 340 and 96 DPI it is 340 - 28 = 312.
            Return Math.Max(LogicalToDeviceUnits(80), Width - Inset * 2)
        End Get
    End Property

    ''' <summary>
    ''' Sizes the badge to its wrapped text so the text is never clipped.
    ''' </summary>
    Friend Sub FitToContent()
        Using headlineFont As Font = NewHeadlineFont()
            Using bodyFont As Font = NewBodyFont()
                ' The headline is narrowed by the close glyph's width so it cannot run under the
                ' cross, matching the width used in OnPaint.
                Dim headlineHeight As Integer = Measure(Headline, headlineFont,
                                                        TextWidth - CloseBounds.Width)
                Dim bodyHeight As Integer = Measure(Body, bodyFont, TextWidth)
                ' Only Height changes, so Width should be set before calling this. The sum mirrors
                ' OnPaint's stacking: inset, headline, an 8-unit gap, body, inset.
                Height = Inset + headlineHeight + LogicalToDeviceUnits(8) + bodyHeight + Inset
            End Using
        End Using
    End Sub

    Private Function NewHeadlineFont() As Font
        Return New Font("Segoe UI Semibold", 10.5F)
    End Function

    Private Function NewBodyFont() As Font
        Return New Font("Segoe UI", 9.0F)
    End Function

    Private Function Measure(text As String, withFont As Font, width As Integer) As Integer
        ' The unbounded height makes the measurement return the full wrapped height. The flags
        ' must match those passed to DrawText, or measured and drawn heights would disagree.
        Return TextRenderer.MeasureText(text, withFont,
                                        New Size(Math.Max(1, width), Integer.MaxValue),
                                        TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding).Height
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        ' Subtracting 1 keeps the right and bottom outline inside the client area, and Math.Max
        ' stops a zero-sized control from producing an empty path.
        Dim rect As New Rectangle(0, 0, Math.Max(1, Width - 1), Math.Max(1, Height - 1))
        Dim radius As Integer = LogicalToDeviceUnits(10)

        ' A whisper of shadow, then the navy body.
        Using shadow As GraphicsPath = RoundedRect(New Rectangle(rect.Left + 1, rect.Top + 3,
                                                                 rect.Width, rect.Height), radius)
            ' The shadow is the same shape shifted 1 right and 3 down at low alpha. It is painted
            ' first so the body covers all but a sliver, and the part outside the control is
            ' clipped.
            Using shadowBrush As New SolidBrush(Color.FromArgb(34, 0, 0, 0))
                e.Graphics.FillPath(shadowBrush, shadow)
            End Using
        End Using

        Using body As GraphicsPath = RoundedRect(rect, radius)
            Using fillBrush As New SolidBrush(HeaderNavy)
                e.Graphics.FillPath(fillBrush, body)
            End Using
        End Using

        ' Fonts are created and disposed on each paint rather than kept as fields.
        Using headlineFont As Font = NewHeadlineFont()
            Using bodyFont As Font = NewBodyFont()
                Dim headlineWidth As Integer = TextWidth - CloseBounds.Width
                Dim headlineHeight As Integer = Measure(Headline, headlineFont, headlineWidth)

                TextRenderer.DrawText(e.Graphics, Headline, headlineFont,
                                      New Rectangle(Inset, Inset, headlineWidth, headlineHeight),
                                      Color.White, TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding)

                ' Alpha 225 makes the body text slightly dimmer than the headline.
                Dim bodyColor As Color = Color.FromArgb(225, Color.White)
                Dim bodyTop As Integer = Inset + headlineHeight + LogicalToDeviceUnits(8)
                TextRenderer.DrawText(e.Graphics, Body, bodyFont,
                                      New Rectangle(Inset, bodyTop, TextWidth,
                                                    Measure(Body, bodyFont, TextWidth)),
                                      bodyColor, TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding)
            End Using
        End Using

        DrawClose(e.Graphics, CloseBounds)
    End Sub

    Private Sub DrawClose(graphics As Graphics, bounds As Rectangle)
        If _closeHot Then
            Using tint As New SolidBrush(Color.FromArgb(60, Color.White))
                graphics.FillEllipse(tint, bounds)
            End Using
        End If

        ' The cross is inset a quarter of the glyph's width; a 16-pixel box draws diagonals from
        ' (4,4) to (12,12) relative to its corner.
        Dim inset As Integer = bounds.Width \ 4
        ' The cross is fully opaque while hovered and alpha 190 otherwise, on top of the
        ' translucent circle drawn only when hovered.
        Using pen As New Pen(Color.FromArgb(If(_closeHot, 255, 190), Color.White), 1.6F)
            pen.StartCap = LineCap.Round
            pen.EndCap = LineCap.Round
            graphics.DrawLine(pen, bounds.Left + inset, bounds.Top + inset, bounds.Right - inset, bounds.Bottom - inset)
            graphics.DrawLine(pen, bounds.Right - inset, bounds.Top + inset, bounds.Left + inset, bounds.Bottom - inset)
        End Using
    End Sub

    Private Shared Function RoundedRect(bounds As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim diameter As Integer = radius * 2
        ' Four 90-degree arcs are added clockwise, starting at the top-left corner. The path draws
        ' the straight edges between them, and CloseFigure joins the last arc back to the first.
        path.AddArc(bounds.Left, bounds.Top, diameter, diameter, 180, 90)
        path.AddArc(bounds.Right - diameter, bounds.Top, diameter, diameter, 270, 90)
        path.AddArc(bounds.Right - diameter, bounds.Bottom - diameter, diameter, diameter, 0, 90)
        path.AddArc(bounds.Left, bounds.Bottom - diameter, diameter, diameter, 90, 90)
        path.CloseFigure()
        Return path
    End Function

End Class
