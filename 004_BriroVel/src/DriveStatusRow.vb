Imports System.Drawing.Drawing2D

''' <summary>
''' One drive in the storage list: a rounded, bordered surface carrying a health stripe,
''' the drive line, a pill labelling that health, a padlock in the encryption purple for
''' an encrypted drive, and a quiet chevron. The row only paints; the host supplies the
''' line and the reading.
''' </summary>
Friend Class DriveStatusRow
    Inherits InfoRow

    ''' <summary>Height of an unexpanded drive row at 100% scaling.</summary>
    Friend Const BaseDriveHeight As Integer = 44

    ' Metrics ------------------------------------------------------------------------------
    Private Const BaseCornerRadius As Integer = 8
    Private Const BaseStripeWidth As Integer = 5
    Private Const BaseSurfaceGap As Integer = 6
    Private Const BaseSurfaceInset As Integer = 4
    Private Const BaseInnerPadding As Integer = 12
    Private Const BaseBadgeGap As Integer = 14
    Private Const BaseBadgeSpacing As Integer = 8
    Private Const BaseSurfacePadV As Integer = 10
    Private Const BaseBadgeHeight As Integer = 20
    Private Const BaseBadgePadding As Integer = 10
    Private Const BaseLockWidth As Integer = 11
    Private Const BaseLockHeight As Integer = 14
    Private Const BaseLockGap As Integer = 9
    Private Const BaseChevronWidth As Integer = 7
    Private Const BaseChevronGap As Integer = 8

    ' The accessors below answer the DPI-scaled value; the Base constants above stay the
    ' 100% design numbers.
    Protected ReadOnly Property DriveHeight As Integer
        Get
            Return Me.Dp(BaseDriveHeight)
        End Get
    End Property

    Private ReadOnly Property CornerRadius As Integer
        Get
            Return Me.Dp(BaseCornerRadius)
        End Get
    End Property

    Protected ReadOnly Property StripeWidth As Integer
        Get
            Return Me.Dp(BaseStripeWidth)
        End Get
    End Property

    Protected ReadOnly Property SurfaceGap As Integer
        Get
            Return Me.Dp(BaseSurfaceGap)
        End Get
    End Property

    Protected ReadOnly Property SurfaceInset As Integer
        Get
            Return Me.Dp(BaseSurfaceInset)
        End Get
    End Property

    Protected ReadOnly Property InnerPadding As Integer
        Get
            Return Me.Dp(BaseInnerPadding)
        End Get
    End Property

    Protected ReadOnly Property BadgeGap As Integer
        Get
            Return Me.Dp(BaseBadgeGap)
        End Get
    End Property

    Protected ReadOnly Property BadgeSpacing As Integer
        Get
            Return Me.Dp(BaseBadgeSpacing)
        End Get
    End Property

    Protected ReadOnly Property SurfacePadV As Integer
        Get
            Return Me.Dp(BaseSurfacePadV)
        End Get
    End Property

    Protected ReadOnly Property BadgeHeight As Integer
        Get
            Return Me.Dp(BaseBadgeHeight)
        End Get
    End Property

    Protected ReadOnly Property BadgePadding As Integer
        Get
            Return Me.Dp(BaseBadgePadding)
        End Get
    End Property

    Protected ReadOnly Property LockWidth As Integer
        Get
            Return Me.Dp(BaseLockWidth)
        End Get
    End Property

    Protected ReadOnly Property LockHeight As Integer
        Get
            Return Me.Dp(BaseLockHeight)
        End Get
    End Property

    Protected ReadOnly Property LockGap As Integer
        Get
            Return Me.Dp(BaseLockGap)
        End Get
    End Property

    Protected ReadOnly Property ChevronWidth As Integer
        Get
            Return Me.Dp(BaseChevronWidth)
        End Get
    End Property

    Protected ReadOnly Property ChevronGap As Integer
        Get
            Return Me.Dp(BaseChevronGap)
        End Get
    End Property

    Private ReadOnly Property ChevronSpace As Integer
        Get
            Return Me.ChevronWidth + Me.ChevronGap
        End Get
    End Property

    Friend Shared ReadOnly EncryptedPurple As Color = Color.FromArgb(136, 23, 152)
    Private Shared ReadOnly BadgeFont As Font = UiFonts.Semibold(8.25F)

    ' The drive the row stands for.
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Property Drive As DeviceInfoService.DriveDetail

    Private _health As ThemeManager.StatusKind = ThemeManager.StatusKind.Neutral
    Private _healthCaption As String = ""
    Private _encrypted As Boolean

    Public Sub New()
        Me.Height = Me.DriveHeight
    End Sub

    ''' <summary>
    ''' The height this row wants: the fixed single-line height when wide, and the grown
    ''' surface height (caption, surface, badge stacked) in the stacked layout.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Overrides ReadOnly Property PreferredRowHeight() As Integer
        Get
            ' The stacked surface starts one SurfaceGap below the caption, as PaintValue places
            ' it. So this sum must change together with that rectangle, or the row is sized
            ' differently from what it paints.
            Return If(Me.IsStacked, Me.StackedCaptionHeight + Me.SurfaceGap + Me.SurfaceHeight() + Me.StackedBottom, Me.DriveHeight)
        End Get
    End Property

    ''' <summary>
    ''' Faithful to PaintStacked's geometry: the drive line wrapped to the in-surface text
    ''' width, the surface's top and bottom padding, and the badge row when there is a
    ''' pill or a padlock to show.
    ''' </summary>
    Private Function SurfaceHeight() As Integer
        Dim lineHeight As Integer = Me.MeasureWrapped(Me.Text, Me.StackedTextWidth())
        ' The badge row is kept whenever PaintStacked draws the pill or the padlock in it. A drive
        ' with no caption and no encryption loses the whole badge row, not just the pill.
        Dim badgeRowHeight As Integer = If(Me.BadgeWidth() > 0 OrElse Me._encrypted, Me.BadgeSpacing + Me.BadgeHeight, 0)
        ' At 100% scaling, with a 17-pixel line and a caption, the surface is 10 * 2 + 17 + (8 +
        ' 20) = 65 pixels tall.
        Return Me.SurfacePadV * 2 + lineHeight + badgeRowHeight
    End Function

    ''' <summary>
    ''' The width the stacked surface's drive line wraps within: the stacked value strip
    ''' less the stripe, the inner padding both sides and the chevron space, the same
    ''' arithmetic PaintStacked wraps the text with.
    ''' </summary>
    Private Function StackedTextWidth() As Integer
        ' At 100% scaling, a 120-pixel strip wraps within 120 - 5 - 24 - 15 = 76 pixels. The
        ' 40-pixel floor keeps the wrap width positive on very narrow rows.
        Return Math.Max(Me.Dp(40), Me.StackedValueWidth() - Me.StripeWidth - Me.InnerPadding * 2 - Me.ChevronSpace)
    End Function

    Private Function LockSpace() As Integer
        ' This is zero for an unencrypted drive, so the stacked badge then starts at the text's
        ' left edge.
        Return If(Me._encrypted, Me.LockWidth + Me.LockGap, 0)
    End Function

    ''' <summary>Fills the drive this row stands for and its display state.</summary>
    Friend Sub SetDrive(line As String, healthCaption As String, health As ThemeManager.StatusKind, encrypted As Boolean)
        Me.Text = line
        Me._healthCaption = healthCaption
        Me._health = health
        Me._encrypted = encrypted
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The drive's surface, ring and health stripe, then its content in the stacked or
    ''' inline layout; the label is drawn by the base row.
    ''' </summary>
    Protected Overrides Sub PaintValue(g As Graphics, palette As Theme, valueRect As Rectangle)
        Dim surface As Rectangle

        If Me.IsStacked Then
            ' The one pixel trimmed from the right and bottom keeps the ring, which is stroked on
            ' the path's edge, inside valueRect.
            surface = New Rectangle(valueRect.Left, valueRect.Top + Me.SurfaceGap, valueRect.Width - Me.Dp(1), valueRect.Height - Me.SurfaceGap - Me.Dp(1))
        Else
            ' The inline surface is inset equally at top and bottom, so it stays vertically
            ' centred in the row.
            surface = New Rectangle(valueRect.Left, valueRect.Top + Me.SurfaceInset, valueRect.Width - Me.Dp(1), valueRect.Height - Me.SurfaceInset * 2)
        End If
        ' A surface of 8 scaled pixels or less in either direction is skipped entirely, content
        ' included.
        If surface.Width <= Me.Dp(8) OrElse surface.Height <= Me.Dp(8) Then Return

        Dim accent As Color = Me.StatusColor(palette)
        Dim ringColour As Color = If(Me._encrypted, EncryptionColour(palette), palette.Border)

        ' Surface and ring together; the health stripe is clipped to the rounded surface so
        ' it follows its corners.
        Using path As GraphicsPath = ShapePainter.RoundedPath(surface, Me.CornerRadius)
            Using surfaceBrush As SolidBrush = New SolidBrush(Me.SurfaceFor(palette, accent))
                g.FillPath(surfaceBrush, path)
            End Using
            ' The stripe is drawn only for a non-zero StatusKind. The saved graphics state is
            ' restored before the ring, so the clip never reaches the ring or the content.
            If Me._health <> 0 Then
                Dim cache As GraphicsState = g.Save()
                g.SetClip(path, CombineMode.Intersect)
                Using stripeBrush As SolidBrush = New SolidBrush(accent)
                    ' The extra pixel lets the stripe reach the path's bottom edge; the clip trims
                    ' whatever overhangs the rounded corners.
                    g.FillRectangle(stripeBrush, surface.Left, surface.Top, Me.StripeWidth, surface.Height + Me.Dp(1))
                End Using
                ' Restoring here matters because the ring pen straddles the path. Left clipped,
                ' its outer half would be cut away.
                g.Restore(cache)
            End If
            ' An encrypted drive gets a ring 0.6 pixels heavier, drawn in the encryption colour.
            Using ringPen As Pen = New Pen(ringColour, If(Me._encrypted, Me.Dp(1) + 0.6F, Me.Dp(1)))
                g.DrawPath(ringPen, path)
            End Using
        End Using

        If Me.IsStacked Then
            Me.PaintStacked(g, palette, surface)
        Else
            Me.PaintInline(g, palette, surface)
        End If
    End Sub

    ''' <summary>
    ''' The narrow layout: the wrapped drive line up top, the padlock and health badge on
    ''' the row below it, the chevron at the surface's vertical centre.
    ''' </summary>
    Private Sub PaintStacked(g As Graphics, palette As Theme, area As Rectangle)
        Dim textLeft As Integer = area.Left + Me.StripeWidth + Me.InnerPadding
        Dim textTop As Integer = area.Top + Me.SurfacePadV
        Dim textWidth As Integer = Me.StackedTextWidth()
        ' The width and measurement here match SurfaceHeight, so the painted line fits the height
        ' PreferredRowHeight asked for.
        Dim lineHeight As Integer = Me.MeasureWrapped(Me.Text, textWidth)

        TextRenderer.DrawText(g, Me.Text, Me.Font, New Rectangle(textLeft, textTop, textWidth, lineHeight), palette.TextPrimary, TextFormatFlags.Left Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)

        ' The badge row sits one gap below the wrapped line; the padlock in front of the
        ' badge centres within the badge's height.
        Dim rowTop As Integer = textTop + lineHeight + Me.BadgeSpacing

        If Me._encrypted Then
            ' At 100% scaling, the padlock sits (20 - 14) \ 2 = 3 pixels below the badge row's
            ' top.
            Me.DrawPadlock(g, textLeft, rowTop + (Me.BadgeHeight - Me.LockHeight) \ 2, EncryptionColour(palette))
        End If

        Dim pillWidth As Integer = Me.BadgeWidth()
        If pillWidth > 0 Then
            Me.DrawBadge(g, palette, New Rectangle(textLeft + Me.LockSpace(), rowTop, pillWidth, Me.BadgeHeight))
        End If

        ' The chevron centres on the whole surface, not on the wrapped line.
        Me.DrawChevron(g, palette, area.Right - Me.InnerPadding - Me.ChevronWidth, area.Top + area.Height \ 2)
    End Sub

    ''' <summary>
    ''' The wide layout: the padlock at the surface's left edge, the drive line ellipsing
    ''' before the health pill, the pill in front of the chevron, all vertically centred.
    ''' </summary>
    Private Sub PaintInline(g As Graphics, palette As Theme, area As Rectangle)
        Dim textLeft As Integer = area.Left + Me.StripeWidth + Me.InnerPadding

        If Me._encrypted Then
            Me.DrawPadlock(g, textLeft, area.Top + (area.Height - Me.LockHeight) \ 2, EncryptionColour(palette))
            textLeft += Me.LockWidth + Me.LockGap
        End If

        Dim pillWidth As Integer = Me.BadgeWidth()
        ' At 100% scaling, with a 60-pixel pill, the text stops 12 + 15 + 60 + 14 = 101 pixels
        ' short of the surface's right edge.
        Dim textRight As Integer = area.Right - Me.InnerPadding - Me.ChevronSpace - (If(pillWidth > 0, pillWidth + Me.BadgeGap, 0))
        ' The zero floor prevents a negative width when the padlock and pill crowd a narrow
        ' surface.
        TextRenderer.DrawText(g, Me.Text, Me.Font, New Rectangle(textLeft, area.Top, Math.Max(0, textRight - textLeft), area.Height), palette.TextPrimary, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)

        If pillWidth > 0 Then
            ' The pill's right edge meets the chevron space, which leaves exactly BadgeGap between
            ' it and textRight.
            Me.DrawBadge(g, palette, New Rectangle(area.Right - Me.InnerPadding - Me.ChevronSpace - pillWidth, area.Top + (area.Height - Me.BadgeHeight) \ 2, pillWidth, Me.BadgeHeight))
        End If

        Me.DrawChevron(g, palette, area.Right - Me.InnerPadding - Me.ChevronWidth, area.Top + area.Height \ 2)
    End Sub

    Private Sub DrawBadge(g As Graphics, palette As Theme, badgeRect As Rectangle)
        ' A radius of half the height makes both ends of the pill fully round.
        Using path As GraphicsPath = ShapePainter.RoundedPath(badgeRect, Me.BadgeHeight \ 2)
            Using badgeBrush As SolidBrush = New SolidBrush(Me.StatusColor(palette))
                g.FillPath(badgeBrush, path)
            End Using
        End Using

        ' The caption is drawn in the surface colour so it reads against the accent fill.
        TextRenderer.DrawText(g, Me._healthCaption, BadgeFont, badgeRect, palette.SurfaceAlt, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
    End Sub

    ''' <summary>
    ''' The surface fill: a neutral drive keeps the plain surface, lifted toward the text
    ''' colour on hover; any other status tints the surface with its accent.
    ''' </summary>
    Private Function SurfaceFor(palette As Theme, accent As Color) As Color
        Dim lift As Double = If(Me.Hovered, 0.08, 0)

        If Me._health = ThemeManager.StatusKind.Neutral Then
            Return ShapePainter.Blend(palette.TextPrimary, palette.SurfaceAlt, lift)
        End If

        ' On a dark theme, a hovered tinted drive blends at 0.42 + 0.08 = 0.50.
        Return ShapePainter.Blend(accent, palette.SurfaceAlt, (If(palette.IsDark, 0.42, 0.24)) + lift)
    End Function

    ' The encryption purple, lightened on a dark theme.
    Private Shared Function EncryptionColour(palette As Theme) As Color
        Return If(palette.IsDark, ShapePainter.Blend(Color.White, EncryptedPurple, 0.32), EncryptedPurple)
    End Function

    Private Function BadgeWidth() As Integer
        ' Measurement is single-line and unbounded, plus padding on both sides. At 100% scaling, a
        ' caption measuring 40 pixels gives a 60-pixel pill. An empty caption answers 0, which
        ' hides the pill in both layouts.
        Return If(Me._healthCaption.Length = 0, 0, TextRenderer.MeasureText(Me._healthCaption, BadgeFont, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix).Width + Me.BadgePadding * 2)
    End Function

    Private Sub DrawChevron(g As Graphics, palette As Theme, x As Integer, centreY As Integer)
        Dim colour As Color = If(Me.Hovered, palette.TextPrimary, palette.TextSecondary)

        Using chevronPen As Pen = New Pen(colour, Me.Dp(1) + 0.8F)
            chevronPen.StartCap = LineCap.Round
            chevronPen.EndCap = LineCap.Round
            chevronPen.LineJoin = LineJoin.Round
            ' At 100% scaling, the arms reach 5 pixels above and below the centre. The tip is 5
            ' pixels right of x, 2 short of ChevronWidth.
            g.DrawLines(chevronPen, {New Point(x, centreY - Me.Dp(5)), New Point(x + Me.ChevronWidth - Me.Dp(2), centreY), New Point(x, centreY + Me.Dp(5))})
        End Using
    End Sub

    ''' <summary>
    ''' The padlock glyph, a half-arc shackle over a rounded body, in the colour the
    ''' caller hands it.
    ''' </summary>
    Private Sub DrawPadlock(g As Graphics, x As Integer, y As Integer, colour As Color)
        Dim bodyHeight As Integer = Me.Dp(8)
        ' The body fills the lowest 8 scaled pixels of the lock height; at 100% scaling, it starts
        ' at y + 6.
        Dim body As Rectangle = New Rectangle(x, y + Me.LockHeight - bodyHeight, Me.LockWidth, bodyHeight)

        Using shacklePen As Pen = New Pen(colour, Me.Dp(1) + 0.5F)
            ' This is the top half of a 6 by 9 ellipse starting at y + 1, so at 100% scaling its
            ' ends fall at y + 5.5, just above the body.
            g.DrawArc(shacklePen, New Rectangle(x + Me.Dp(2), y + Me.Dp(1), Me.LockWidth - Me.Dp(5), Me.Dp(9)), 180, 180)
        End Using

        Using path As GraphicsPath = ShapePainter.RoundedPath(body, Me.Dp(2))
            Using bodyBrush As SolidBrush = New SolidBrush(colour)
                g.FillPath(bodyBrush, path)
            End Using
        End Using
    End Sub

    Private Function StatusColor(palette As Theme) As Color
        ' Neutral and any other kind fall through to the secondary text colour.
        Select Case Me._health
            Case ThemeManager.StatusKind.Success
                Return palette.SuccessText
            Case ThemeManager.StatusKind.Warning
                Return palette.WarningText
            Case ThemeManager.StatusKind.Danger
                Return palette.DangerText
            Case Else
                Return palette.TextSecondary
        End Select
    End Function
End Class
