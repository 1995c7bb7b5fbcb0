Imports System.Drawing.Drawing2D
Imports System.IO

''' <summary>
''' Settings-style read-only Windows info: a support gauge, an
''' activation card, a collapsible About card, an Office card and
''' Microsoft resources. The installed key is read from the registry
''' up front; the firmware key loads in the background.
''' </summary>
Partial Friend Class WindowsInfoView
    Implements IRefreshableView

    Private ReadOnly Property KeysHidden As Boolean
        Get
            ' If the setting cannot be read, keys are shown.
            Try
                Return AppSettings.HideProductKeys
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ' Header height of a collapsed summary card, in logical units.

    Private Const CollapsedHeight As Integer = 54

    Private _loaded As Boolean
    Private _installedKey As String = ""
    Private _biosKey As String = ""
    Private _biosText As String = "…"

    ' Placeholder shown in place of the key when key visibility is
    ' toggled off. The real keys are still retrieved and held in memory
    ' (the copy buttons use them), only the on-screen value is masked.
    Private Const HiddenKeyText As String = "Not Available"

    ' Card index to disclosure toggle / header controls, filled in the
    ' constructor. Used to route headers, chevrons and layout syncs
    ' generically.

    ' The layout engine refuses to give a card less vertical space
    ' than its content's preferred height, even the collapsed strip
    ' is shorter than that, so each card has to be sized by hand.

    Private _cards As CardPanel()
    Private _toggles As DisclosureButton()

    ' Bounds of the two activation key chips, recorded by the layout
    ' pass and drawn by the activation card's paint handler.

    Private _installedChip As Rectangle
    Private _biosChip As Rectangle

    Private ReadOnly _tips As New ToolTip()
    Private _copiedIcon As Button
    Private WithEvents _copyTimer As New Timer() With {.Interval = 1400}
    Private _officeCard As CardPanel
    Private _officeTitle As Label
    Private _officeToggle As DisclosureButton
    Private ReadOnly _officeRows As New List(Of OfficeRow)

    Private NotInheritable Class OfficeRow
        Friend Property Caption As Label
        Friend Property Value As Label
        Friend Property StartsProduct As Boolean
    End Class

    Private ReadOnly _designedTabStops As New Dictionary(Of Control, Boolean)

    Public Sub New()
        InitializeComponent()

        ' The key values are painted by the activation card's paint
        ' handler, so the labels only carry the bounds and the font.
        LabelInstalledKeyValue.Visible = False
        LabelBiosKeyValue.Visible = False

        ' The copy controls are plain buttons drawn as a clipboard glyph:
        ' flat button, no border, empty text and a custom Paint handler.
        For Each copy As Button In {ButtonCopyKey, ButtonCopyBios}
            copy.FlatStyle = FlatStyle.Flat
            copy.FlatAppearance.BorderSize = 0
            copy.Text = ""
            copy.TabStop = True
            copy.Cursor = Cursors.Hand
            copy.Tag = "theme:static"
            AddHandler copy.Paint, AddressOf PaintCopyIcon
            _tips.SetToolTip(copy, "Copy")
        Next
        ButtonCopyKey.AccessibleName = "Copy the installed product key"
        ButtonCopyBios.AccessibleName = "Copy the BIOS OEM key"
        ApplyCopyIconColours()

        ' Adding the timer to the container disposes it alongside the
        ' control.
        components.Add(_copyTimer)
        AddHandler CardActivation.Paint, AddressOf CardActivation_Paint
        AddHandler CardAbout.Paint, AddressOf CardAbout_Paint

        ' Mnemonics are off so the single "&" in the title shows literally instead of underlining
        ' the next letter.
        LabelTitle.UseMnemonic = False
        ' The support card has no disclosure toggle.
        LabelSupportCardTitle.Text = "Windows"
        LabelSupportCardTitle.Visible = True
        ToggleSupport.Visible = False
        LabelSupportDetail.Font = UiFonts.Semibold(14.25F)
        BuildOfficeCard()
        ' These arrays are matched by index: card i, toggle i and title i. ToggleFor depends on
        ' that. The support card is left out.
        _cards = {CardActivation, CardAbout, _officeCard, CardResources}
        _toggles = {ToggleActivation, ToggleAbout, _officeToggle, ToggleResources}
        Dim titles As Label() = {LabelActivationCardTitle, LabelAboutCardTitle, _officeTitle, LabelResourcesCardTitle}
        For i As Integer = 0 To _cards.Length - 1
            _toggles(i).AccessibleName = titles(i).Text
            AddHandler _toggles(i).Toggled, AddressOf Toggle_Toggled
            ' The whole summary header toggles the disclosure. A card only
            ' receives mouse events in the padding and gaps, never over
            ' the title label or a hosted child control, so its mouse
            ' handler covers the card chrome while each heading label
            ' forwards the same actions for the area directly over the
            ' title text.
            For Each relay As Control In New Control() {_cards(i), titles(i)}
                AddHandler relay.MouseUp, AddressOf Header_MouseUp
                AddHandler relay.MouseEnter, AddressOf Header_MouseEnter
                AddHandler relay.MouseLeave, AddressOf Header_MouseLeave
            Next
            titles(i).Cursor = Cursors.Hand
        Next
        ToggleActivation.Expanded = True  ' actioning content -> expanded by default
        ToggleAbout.Expanded = True   ' inventory stays open on first load
        ToggleResources.Expanded = False             ' drop-down link list -> collapsed
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        ' The handler is removed on dispose so the theme event no longer reaches this view.
        AddHandler Disposed, Sub()
                                 RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
                             End Sub
    End Sub

    ''' <summary>
    ''' Converts 96-dpi logical units to device pixels; Dp(18) is 27 at 144 dpi.
    ''' </summary>
    Private Function Dp(value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

    ' -----------------------------------------------------------------
    '  Layout synchronisation
    ' -----------------------------------------------------------------

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        SyncLayout()
    End Sub

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        SyncLayout()
    End Sub

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then SyncLayout()
    End Sub

    Private Sub OnThemeChanged()
        ' A theme change can still arrive while the view is being torn down.
        If IsDisposed Then Return
        ApplyCopyIconColours()
        CardActivation.Invalidate()
        CardAbout.Invalidate()
    End Sub

    ''' <summary>
    ''' Repaints the copy icons against the active theme: the button
    ''' fill matches the key chip surface so the glyph sits on the chip,
    ''' and the hover tint follows the theme accent.
    ''' </summary>
    Private Sub ApplyCopyIconColours()
        Dim theme As Theme = ThemeManager.Current
        For Each copy As Button In {ButtonCopyKey, ButtonCopyBios}
            copy.BackColor = theme.SurfaceAlt
            copy.FlatAppearance.MouseOverBackColor = ShapePainter.Blend(theme.Accent, theme.SurfaceAlt, 0.14)
            copy.FlatAppearance.MouseDownBackColor = ShapePainter.Blend(theme.Accent, theme.SurfaceAlt, 0.24)
            copy.Invalidate()
        Next
    End Sub

    ''' <summary>
    ''' Draws the clipboard glyph for a copy button: a back sheet
    ''' peeking out of a front sheet, in a text-secondary stroke (muted
    ''' when disabled), with an accent ring while focused. The front
    ''' sheet is filled with the button's own backcolour.
    ''' </summary>
    Private Sub PaintCopyIcon(sender As Object, e As PaintEventArgs)
        Dim btn = TryCast(sender, Button)
        If btn Is Nothing Then Return
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim theme As Theme = ThemeManager.Current
        Dim stroke As Color = If(btn.Enabled, theme.TextSecondary, theme.TextMuted)
        Dim sheetW As Integer = Dp(9)
        Dim sheetH As Integer = Dp(11)
        Dim cx As Integer = btn.ClientSize.Width \ 2
        Dim cy As Integer = btn.ClientSize.Height \ 2
        ' The back sheet sits Dp(2) up and right and the front sheet Dp(2) down and left. The
        ' front is filled with the button colour so it covers the overlap.
        Dim backSheet As New Rectangle(cx - sheetW \ 2 + Dp(2), cy - sheetH \ 2 - Dp(2), sheetW, sheetH)
        Dim frontSheet As New Rectangle(cx - sheetW \ 2 - Dp(2), cy - sheetH \ 2 + Dp(2), sheetW, sheetH)
        Using pen As New Pen(stroke, Dp(1) + 0.3F)
            Using path = ShapePainter.RoundedPath(backSheet, Dp(2))
                g.DrawPath(pen, path)
            End Using
            Using fill As New SolidBrush(btn.BackColor)
                Using path = ShapePainter.RoundedPath(frontSheet, Dp(2))
                    g.FillPath(fill, path)
                    g.DrawPath(pen, path)
                End Using
            End Using
        End Using
        If btn.Focused Then
            ' The ring is inset by one pixel so its right and bottom edges stay inside the client
            ' area.
            Dim ring As New Rectangle(0, 0, btn.ClientSize.Width - 1, btn.ClientSize.Height - 1)
            Using rp = ShapePainter.RoundedPath(ring, Dp(4)), rpen As New Pen(theme.Accent, Dp(1) + 0.5F)
                g.DrawPath(rpen, rp)
            End Using
        End If
    End Sub

    Private Sub Toggle_Toggled(sender As Object, e As EventArgs)
        SyncLayout()
    End Sub

    ''' <summary>
    ''' Resolves the disclosure toggle for whichever card (or one of
    ''' its heading labels) raised a mouse event: the heading labels
    ''' are children of their card, so climb to the parent to identify
    ''' which.
    ''' </summary>
    Private Function ToggleFor(sender As Object) As DisclosureButton
        Dim c = TryCast(sender, Control)
        If c Is Nothing Then Return Nothing
        Dim card As CardPanel = If(TypeOf c Is CardPanel, CType(c, CardPanel), TryCast(c.Parent, CardPanel))
        If card Is Nothing OrElse _cards Is Nothing Then Return Nothing
        Dim index As Integer = Array.IndexOf(_cards, card)
        Return If(index < 0, Nothing, _toggles(index))
    End Function

    ''' <summary>
    ''' Clicking the card header toggles its disclosure. A direct card
    ''' click is ignored once the card is expanded and the cursor is
    ''' below the header, so clicks over the content area never collapse
    ''' it; the forwarded heading-label clicks always toggle because the
    ''' cursor is necessarily inside the header.
    ''' </summary>
    Private Sub Header_MouseUp(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        Dim toggle As DisclosureButton = ToggleFor(sender)
        If toggle Is Nothing Then Return
        ' Only a click on the card itself is filtered here. When the card is expanded, a click
        ' more than Dp(CollapsedHeight) below its top lands on the content, so it is ignored. A
        ' forwarded title-label click always toggles.
        If TypeOf sender Is CardPanel AndAlso toggle.Expanded AndAlso e.Y > Dp(CollapsedHeight) Then Return
        toggle.Toggle()
    End Sub

    Private Sub Header_MouseEnter(sender As Object, e As EventArgs)
        Dim toggle As DisclosureButton = ToggleFor(sender)
        If toggle IsNot Nothing Then toggle.SetHovered(True)
    End Sub

    Private Sub Header_MouseLeave(sender As Object, e As EventArgs)
        Dim toggle As DisclosureButton = ToggleFor(sender)
        If toggle IsNot Nothing Then toggle.SetHovered(False)
    End Sub

    Private Sub LayoutSupportCard()
        Dim w As Integer = CardSupport.ClientSize.Width
        If w <= 0 Then Return
        Dim pillW As Integer = PillSupport.PreferredWidth()

        LabelSupportCardTitle.Location = New Point(Dp(16), Dp(17))
        Dim dividerTop As Integer = LabelSupportCardTitle.Bottom + Dp(10)
        ' The support card is outside _cards and has no toggle, so its height is set here rather
        ' than in SyncLayout's loop.
        If w < 520 Then
            ' Narrow card: stack the meter, status and explanation, with
            ' the text horizontally centred.
            Dim stackTextWidth As Integer = Math.Max(120, w - 44)
            LabelSupportDetail.TextAlign = ContentAlignment.TopCenter
            Dim y As Integer = dividerTop
            GaugeSupport.SetBounds((w - 146) \ 2, y, 146, 146)
            y += 164
            PillSupport.SetBounds((w - pillW) \ 2, y, pillW, 28)
            y += 40
            Dim stackDetailHeight As Integer = MeasuredHeight(LabelSupportDetail, stackTextWidth)
            LabelSupportDetail.SetBounds(22, y, stackTextWidth, stackDetailHeight)
            Dim stackedHeight As Integer = y + stackDetailHeight + 22
            If CardSupport.Height <> stackedHeight Then CardSupport.Height = stackedHeight
            Return
        End If

        ' Wide card: the gauge on the left, status and explanation in a
        ' second column at 196, with the status/explanation block
        ' centred against the gauge.
        LabelSupportDetail.TextAlign = ContentAlignment.TopLeft
        Dim col As Integer = 196
        Dim textWidth As Integer = Math.Max(160, w - col - 22)
        Dim detailHeight As Integer = MeasuredHeight(LabelSupportDetail, textWidth)
        ' The right-hand block is the pill (28) plus a gap (14) plus the detail text. The gauge
        ' and the block are each centred in the taller of the two. For example, a detail of 40
        ' gives a block of 82 and a band of 146, so the pill sits 32 below dividerTop.
        Dim block As Integer = 42 + detailHeight
        Dim gaugeBand As Integer = Math.Max(146, block)
        GaugeSupport.SetBounds(22, dividerTop + (gaugeBand - 146) \ 2, 146, 146)
        Dim pillTop As Integer = dividerTop + (gaugeBand - block) \ 2
        PillSupport.SetBounds(col, pillTop, pillW, 28)
        LabelSupportDetail.SetBounds(col, pillTop + 28 + 14, textWidth, detailHeight)

        Dim cardHeight As Integer = dividerTop + gaugeBand + 22
        If CardSupport.Height <> cardHeight Then CardSupport.Height = cardHeight
    End Sub

    Private Shared Function MeasuredHeight(label As Label, availableWidth As Integer) As Integer
        Dim constrained As Integer = Math.Max(60, availableWidth - 2)
        ' The width is floored at 60. Two pixels are trimmed from the width and added back to the
        ' height as slack.
        Return TextRenderer.MeasureText(label.Text, label.Font, New Size(constrained, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding).Height + 2
    End Function


    Private Sub LayoutActivationCard()
        Dim innerWidth As Integer = CardActivation.ClientSize.Width
        If innerWidth <= 0 Then Return
        Dim pad As Integer = Dp(18)
        Dim inner As Integer = Math.Max(Dp(160), innerWidth - pad * 2)

        LabelInstalledKeyCaption.Location = New Point(pad, Dp(56))
        ' This text must match the expression in CardActivation_Paint, because the chip is sized
        ' from this string but drawn from that one.
        Dim installedShown As String = If(KeysHidden, HiddenKeyText,
                                           If(_installedKey.Length > 0, _installedKey, "Not detected"))
        Dim installedBottom As Integer = LayoutKeyRow(LabelInstalledKeyValue,
                                                     ButtonCopyKey, Dp(80), pad, inner, installedShown, _installedChip)

        Dim captionTop As Integer = installedBottom + Dp(16)
        LabelBiosKeyCaption.Location = New Point(pad, captionTop)
        Dim biosBottom As Integer = LayoutKeyRow(LabelBiosKeyValue,
                                                ButtonCopyBios, captionTop + Dp(22), pad, inner, _biosText, _biosChip)

        Dim compact As Boolean = innerWidth < Dp(520)
        ' A compact button is inner minus Dp(20), held between Dp(120) and Dp(180). At 96 dpi,
        ' inner 300 gives 180 and inner 130 gives 120.
        Dim btnWidth As Integer = If(compact, Math.Min(Dp(180), Math.Max(Dp(120), inner - Dp(20))), Dp(146))
        Dim btnHeight As Integer = If(compact, Dp(34), Dp(35))
        For Each btn As Control In FlowActivation.Controls
            btn.Size = New Size(btnWidth, btnHeight)
            btn.Margin = New Padding(3, 3, 3, 3)
        Next
        Dim flowTop As Integer = biosBottom + Dp(24)
        Dim step_ As Integer = btnWidth + 6
        If compact Then
            ' This is the number of buttons per row: at least 1, at most the button count. step_
            ' includes the 3 + 3 margin. For example, inner 400 and step_ 186 give 2 per row and a
            ' flow width of 372, which is then centred.
            Dim perRow As Integer = Math.Max(1, Math.Min(FlowActivation.Controls.Count, inner \ step_))
            Dim flowWidth As Integer = perRow * step_
            ' A height of 0 leaves the height unconstrained; only the width forces the buttons to
            ' wrap.
            FlowActivation.MaximumSize = New Size(flowWidth, 0)
            FlowActivation.Location = New Point(Math.Max(pad, (innerWidth - flowWidth) \ 2), flowTop)
        Else
            FlowActivation.MaximumSize = New Size(inner, 0)
            FlowActivation.Location = New Point(pad, flowTop)
        End If
    End Sub

    ''' <summary>
    ''' Places one key row: a caption-less value label sized to its
    ''' wrapped text and a copy button pinned to the trailing edge, both
    ''' vertically centred in the chip. The value is pre-wrapped at
    ''' hyphens (product-key separators) with <see cref="WrapToWidth"/>
    ''' to keep the measured height and the painted height identical,
    ''' since the chip around it is drawn in the card's paint handler.
    ''' Returns the bottom of the row.
    ''' </summary>
    Private Function LayoutKeyRow(valueLabel As Label, copyIcon As Button, rowTop As Integer, leftPad As Integer, inner As Integer, displayText As String, ByRef chip As Rectangle) As Integer
        Dim iconSize As Integer = Dp(24)
        Dim rightEdge As Integer = leftPad + inner
        Dim textLeft As Integer = leftPad + Dp(14)
        Dim textRight As Integer = rightEdge - Dp(8) - iconSize
        ' Dp(10) of space is kept between the text and the copy icon, with a floor of Dp(40).
        Dim textWidth As Integer = Math.Max(Dp(40), textRight - Dp(10) - textLeft)
        Dim wrapped As String = WrapToWidth(displayText, valueLabel.Font, textWidth)
        ' The height comes from the same WrapToWidth output that the paint handler draws. That
        ' keeps the chip and the painted text the same height; wrapping any other way would let
        ' the text overflow its chip.
        Dim lineCount As Integer = wrapped.Split(New String() {Environment.NewLine}, StringSplitOptions.None).Length
        ' "Wg" covers both ascender and descender height.
        Dim lineHeight As Integer = TextRenderer.MeasureText("Wg", valueLabel.Font).Height
        Dim textHeight As Integer = lineCount * lineHeight
        ' A row is at least as tall as the icon. The chip adds Dp(14), and both the text and the
        ' icon are centred in it.
        Dim rowHeight As Integer = Math.Max(textHeight, iconSize)
        Dim chipHeight As Integer = rowHeight + Dp(14)
        valueLabel.SetBounds(textLeft, rowTop + (chipHeight - textHeight) \ 2, textWidth, textHeight)
        copyIcon.SetBounds(textRight, rowTop + (chipHeight - iconSize) \ 2, iconSize, iconSize)
        chip = New Rectangle(leftPad, rowTop, inner, chipHeight)
        Return rowTop + chipHeight
    End Function

    ''' <summary>
    ''' Inserts line breaks after hyphens so a product key wraps at
    ''' its separators instead of mid-segment.
    ''' </summary>
    Private Shared Function WrapToWidth(source As String, textFont As Font, maxWidth As Integer) As String
        If String.IsNullOrEmpty(source) Then Return ""
        ' A key that fits is returned unchanged. Otherwise each hyphen stays at the end of its
        ' segment. For example, with room for two segments, "AAAAA-BBBBB-CCCCC" becomes
        ' "AAAAA-BBBBB-" and "CCCCC".
        If TextRenderer.MeasureText(source, textFont).Width <= maxWidth Then Return source
        Dim raw As String() = source.Split("-"c)
        Dim out As New List(Of String)
        Dim current As String = ""
        For i As Integer = 0 To raw.Length - 1
            Dim segment As String = raw(i) & If(i < raw.Length - 1, "-", "")
            ' The length check keeps the first segment on the current line, so a single segment
            ' wider than maxWidth is never split. It overflows instead.
            If current.Length > 0 AndAlso TextRenderer.MeasureText(current & segment, textFont).Width > maxWidth Then
                out.Add(current)
                current = segment
            Else
                current &= segment
            End If
        Next
        If current.Length > 0 Then out.Add(current)
        Return String.Join(Environment.NewLine, out)
    End Function

    ' Extended Security Updates row, shown only on Windows 10 client
    ' builds.
    Private Sub ShowEsuRow()
        Dim buildNum As Integer
        Integer.TryParse(DeviceInfoService.GetOsBuild(), buildNum)
        ' Build 10240 through 21999 counts as Windows 10, and server editions are excluded. A
        ' build string that fails to parse leaves 0, which is never eligible.
        Dim eligible As Boolean = buildNum >= 10240 AndAlso buildNum <= 21999 AndAlso
                                  Not DeviceInfoService.IsServerOs()
        LabelEsuCaption.Visible = eligible
        LabelEsuValue.Visible = eligible
        If Not eligible Then Return
        If DeviceInfoService.IsEsuEnrolled() Then
            ' The enrolled text names the end of the ESU servicing window.
            LabelEsuValue.Text = "Enrolled | Security updates through October 12, 2027"
            ThemeManager.SetStatus(LabelEsuValue, ThemeManager.StatusKind.Success)
        Else
            LabelEsuValue.Text = "Not enrolled"
            ThemeManager.SetStatus(LabelEsuValue, ThemeManager.StatusKind.Danger)
        End If
    End Sub

    Private Sub LayoutAboutCard()
        Dim innerWidth As Integer = CardAbout.ClientSize.Width
        If innerWidth <= 0 Then Return
        Dim pad As Integer = Dp(18)
        Dim inner As Integer = Math.Max(Dp(120), innerWidth - pad * 2)

        ' Each row is a muted caption above its value.
        Dim captions As Label() = {LabelOsNameCaption, LabelEditionCaption,
            LabelVersionCaption, LabelBuildCaption, LabelInstallTypeCaption, LabelArchitectureCaption,
            LabelOsUpdateCaption, LabelEsuCaption}
        Dim values As Label() = {LabelOsNameValue, LabelEditionValue, LabelVersionValue,
            LabelBuildValue, LabelInstallTypeValue, LabelArchitectureValue, LabelOsUpdateValue, LabelEsuValue}
        Dim rowTop As Integer = Dp(62)
        For i As Integer = 0 To captions.Length - 1
            ' Rows hidden for this Windows version are skipped.
            If Not captions(i).Visible Then
                Continue For
            End If
            captions(i).Location = New Point(pad, rowTop)
            values(i).TextAlign = ContentAlignment.MiddleLeft
            values(i).SetBounds(pad, rowTop + Dp(20), inner, Dp(20))
            ' Each row is one collapsed-header height: the caption, then the value Dp(20) lower.
            rowTop += Dp(CollapsedHeight)
        Next
    End Sub

    ''' <summary>
    ''' Constructs the Office information card in code and inserts it
    ''' above the resources card. It is shown only when Office is
    ''' present.
    ''' </summary>
    Private Sub BuildOfficeCard()
        _officeCard = New CardPanel With {
            .Dock = DockStyle.Top,
            .Margin = New Padding(6)
        }
        _officeTitle = New Label With {
            .Text = "Installed Office",
            .AutoSize = True,
            .Font = New Font("Segoe UI", 11.25F, FontStyle.Bold),
            .Location = New Point(16, 17),
            .Tag = "theme:heading"
        }
        _officeToggle = New DisclosureButton With {
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
            .Size = New Size(28, 28),
            .Expanded = True
        }
        _officeCard.Controls.Add(_officeTitle)
        _officeCard.Controls.Add(_officeToggle)
        AddHandler _officeCard.Paint, AddressOf OfficeCard_Paint
        ' One row is added for the Office card. The resources card is moved to row 5 first so that
        ' row 4 is free when the Office card is inserted there.
        RootLayout.RowCount += 1
        RootLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        RootLayout.SetRow(CardResources, 5)
        RootLayout.Controls.Add(_officeCard, 0, 4)
        ShowOffice()
        ApplyOfficePresence()
    End Sub

    '  The Office card is shown only when Office is installed; otherwise
    '  its row collapses to a zero-height absolute row with no margin.
    Private Sub ApplyOfficePresence()
        If _officeCard Is Nothing Then Return
        Dim officePresent As Boolean
        Try
            officePresent = OfficeService.IsInstalled()
        Catch ex As Exception
            officePresent = False
        End Try
        _officeCard.Visible = officePresent
        Dim officeRow As Integer = RootLayout.GetRow(_officeCard)
        ' GetRow returns -1 for a control with no row; the range check skips the row-style change
        ' in that case.
        If officeRow >= 0 AndAlso officeRow < RootLayout.RowStyles.Count Then
            RootLayout.SuspendLayout()
            Try
                If officePresent Then
                    RootLayout.RowStyles(officeRow).SizeType = SizeType.AutoSize
                    RootLayout.RowStyles(officeRow).Height = 0
                    _officeCard.Margin = New Padding(6)
                Else
                    ' With no Office, the row becomes zero-height Absolute and the card's margin
                    ' is removed, so no gap is left between the About and resources cards.
                    RootLayout.RowStyles(officeRow).SizeType = SizeType.Absolute
                    RootLayout.RowStyles(officeRow).Height = 0
                    _officeCard.Margin = New Padding(0)
                End If
            Finally
                RootLayout.ResumeLayout(True)
            End Try
        End If
        LabelTitle.Text = If(officePresent, "Windows & Office Info", "Windows Info")
        SyncRootHeight()
        ' FindForm can return Nothing, or a form that is not MainForm, before the view is hosted.
        ' The caption update is then skipped.
        Dim hostForm As MainForm = TryCast(FindForm(), MainForm)
        ' The doubled ampersand is the WinForms escape for a literal "&" where mnemonics apply.
        hostForm?.SetWindowsInfoCaption(If(officePresent, "Windows && Office Info", "Windows Info"))
    End Sub

    Private Sub ShowOffice()
        ' Old rows are removed and disposed first, so a rebuild never stacks labels.
        For Each r As OfficeRow In _officeRows
            For Each l As Label In {r.Caption, r.Value}
                _officeCard.Controls.Remove(l)
                _designedTabStops.Remove(l)
                l.Dispose()
            Next
        Next
        _officeRows.Clear()
        Dim list As List(Of OfficeService.OfficeProduct)
        Try
            list = OfficeService.Installed()
        Catch ex As Exception
            list = New List(Of OfficeService.OfficeProduct)
        End Try
        ' An empty list, including one caused by a lookup failure, becomes a single muted row.
        If list.Count = 0 Then
            AddOfficeRow("Installed", "No Microsoft Office was found on this PC", "theme:muted", True)
            Return
        End If
        For Each p As OfficeService.OfficeProduct In list
            AddOfficeRow("Product", p.Name, Nothing, True)
            If p.Version.Length > 0 Then AddOfficeRow("Version", p.Version, Nothing)
            If p.Bitness.Length > 0 Then AddOfficeRow("Architecture", p.Bitness, Nothing)
            If p.Channel.Length > 0 Then AddOfficeRow("Update channel", p.Channel, Nothing)
            AddOfficeRow("Support", p.SupportText, If(p.IsSupported, "theme:textsuccess", "theme:textdanger"))
        Next
    End Sub

    Private Sub AddOfficeRow(caption As String, value As String, valueRole As String,
                             Optional startsProduct As Boolean = False)
        Dim cap As New Label With {.Text = caption, .AutoSize = True, .Font = New Font("Segoe UI", 9.0F), .Tag = "theme:muted"}
        ' A value with no role is styled as a heading.
        Dim val As New Label With {.Text = value, .AutoSize = False, .Font = New Font("Segoe UI", 9.0F, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft, .Tag = If(valueRole, "theme:heading")}
        _officeCard.Controls.Add(cap)
        _officeCard.Controls.Add(val)
        ThemeManager.Apply(cap)
        ThemeManager.Apply(val)
        _officeRows.Add(New OfficeRow With {.Caption = cap, .Value = val, .StartsProduct = startsProduct})
    End Sub

    Private Sub OfficeCard_Paint(sender As Object, e As PaintEventArgs)
        If _officeToggle Is Nothing OrElse Not _officeToggle.Expanded Then Return
        Dim theme As Theme = ThemeManager.Current
        Using pen As New Pen(theme.Border)
            ' A divider is drawn Dp(7) above every row except the first.
            For i As Integer = 1 To _officeRows.Count - 1
                Dim y As Integer = _officeRows(i).Caption.Top - Dp(7)
                e.Graphics.DrawLine(pen, Dp(18), y, _officeCard.Width - Dp(18), y)
            Next
        End Using
    End Sub

    Private Sub LayoutOfficeCard()
        If _officeCard Is Nothing OrElse _officeCard.ClientSize.Width <= 0 Then Return
        Dim pad As Integer = Dp(18)
        Dim inner As Integer = Math.Max(Dp(120), _officeCard.ClientSize.Width - pad * 2)
        _officeToggle.Left = _officeCard.ClientSize.Width - _officeToggle.Width - Dp(16)
        Dim rowTop As Integer = Dp(62)
        For i As Integer = 0 To _officeRows.Count - 1
            Dim r As OfficeRow = _officeRows(i)
            ' Products after the first get an extra Dp(16) gap above them.
            If i > 0 AndAlso r.StartsProduct Then rowTop += Dp(16)
            r.Caption.Location = New Point(pad, rowTop)
            r.Value.AutoEllipsis = False
            r.Value.TextAlign = ContentAlignment.TopLeft
            Dim h As Integer = TextRenderer.MeasureText(r.Value.Text, r.Value.Font, New Size(inner, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding).Height
            Dim rowH As Integer = Math.Max(Dp(20), h)
            r.Value.SetBounds(pad, rowTop + Dp(20), inner, rowH)
            ' Each row steps by the caption band (Dp 20), the measured value height and Dp(14) of
            ' spacing.
            rowTop += Dp(20) + rowH + Dp(14)
        Next
    End Sub

    Private Sub SyncLayout()
        ' SyncLayout can run during construction, for example through ClientSizeChanged inside
        ' InitializeComponent, before _cards is set. It also does nothing while the view is
        ' hidden; OnVisibleChanged catches up when the view is shown.
        If IsDisposed OrElse _cards Is Nothing Then Return
        If Not Visible Then Return
        LayoutSupportCard()
        LayoutActivationCard()
        LayoutAboutCard()
        LayoutOfficeCard()
        ' This runs after the per-card layouts so child bounds are final. A collapsed card is
        ' Dp(CollapsedHeight) tall; an expanded one comes from ExpandedHeight. Tab gating and the
        ' root height both depend on these heights, so they follow.
        For i As Integer = 0 To _cards.Length - 1
            Dim cardHeight As Integer = If(_toggles(i).Expanded,
                ExpandedHeight(_cards(i)), Dp(CollapsedHeight))
            If _cards(i).Height <> cardHeight Then _cards(i).Height = cardHeight
        Next
        SyncCardTabStops()
        SyncRootHeight()
        CardActivation.Invalidate()
        CardAbout.Invalidate()
        _officeCard?.Invalidate()
    End Sub

    Private Sub SyncCardTabStops()
        For Each card As CardPanel In _cards
            GateTabStops(card, 0, card.Height)
        Next
    End Sub

    Private Sub GateTabStops(container As Control, offsetTop As Integer, visibleHeight As Integer)
        For Each child As Control In container.Controls
            ' Nested children are checked against the card's height by adding the container's Top
            ' to their own position.
            If child.Controls.Count > 0 Then GateTabStops(child, offsetTop + child.Top, visibleHeight)
            Dim designed As Boolean
            ' Each control's designed TabStop is recorded the first time it is seen, before any
            ' gating. Otherwise a value of False set while the card was collapsed would be
            ' remembered as the design and never restored.
            If Not _designedTabStops.TryGetValue(child, designed) Then
                designed = child.TabStop
                _designedTabStops(child) = designed
            End If
            ' A control is tabbable only if it was designed to be and its bottom, measured from
            ' the card top, lies within the card's current height. Controls hidden under a
            ' collapsed card therefore drop out of the tab order.
            child.TabStop = designed AndAlso (offsetTop + child.Bottom) <= visibleHeight
        Next
    End Sub

    Private Function ExpandedHeight(card As Control) As Integer
        Dim maxBottom As Integer = Dp(CollapsedHeight)
        For Each child As Control In card.Controls
            ' Hidden children, such as the painted key-value labels or a hidden ESU row, do not
            ' count toward the height.
            If Not child.Visible Then
            Else
                maxBottom = Math.Max(maxBottom, child.Bottom)
            End If
        Next
        ' Dp(14) is the bottom padding. The Dp(CollapsedHeight) floor keeps an expanded card from
        ' ever being shorter than its collapsed header.
        Return maxBottom + Dp(14)
    End Function

    ''' <summary>
    ''' With AutoScroll enabled the layout engine still fills the
    ''' display rectangle instead of the preferred size, so the root
    ''' layout's height is carried explicitly from the child rows.
    ''' </summary>
    Private Sub SyncRootHeight()
        ' The root height is the padding plus each visible row's height and vertical margin. A
        ' hidden Office card adds nothing.
        Dim total As Integer = RootLayout.Padding.Vertical
        For Each child As Control In RootLayout.Controls
            If Not child.Visible Then
            Else
                total += child.Height + child.Margin.Vertical
            End If
        Next
        If RootLayout.Height <> total Then RootLayout.Height = total
    End Sub

    ' -----------------------------------------------------------------
    '  Data population
    ' -----------------------------------------------------------------

    Friend Sub RefreshView() Implements IRefreshableView.RefreshView
        ShowOffice()
        ApplyOfficePresence()
        ' The Office rows and presence are rechecked on every refresh; everything below loads
        ' only once.
        If _loaded Then
            SyncLayout()
            Return
        End If
        _loaded = True

        Dim status = WindowsLifecycleService.GetCurrentStatus()

        Dim buildString As String = DeviceInfoService.GetOsBuild() &
            "." & DeviceInfoService.GetOsBuildRevision()

        If status.EndOfSupport.HasValue Then
            Dim endDate As Date = status.EndOfSupport.Value.Date
            ' Only calendar dates are compared. The count is negative after the end date, 0 on the
            ' last day, and 30 when the end is 30 days away.
            Dim days As Integer = (endDate - Date.Today).Days
            Dim supportKind As ThemeManager.StatusKind = WarrantyInfo.StatusFor(days)
            GaugeSupport.SetValue(days, supportKind)
            ' The ended and last-day cases come before the ESU check, so they override the ESU
            ' wording.
            If days < 0 Then
                PillSupport.SetState("Support ended", supportKind)
                LabelSupportDetail.Text = "Windows support ended " & endDate.ToString("MMMM d, yyyy")
            ElseIf days = 0 Then
                PillSupport.SetState("Last day", supportKind)
                LabelSupportDetail.Text = "Windows support ends today"
            ElseIf status.UsingEsu Then
                PillSupport.SetState(If(supportKind = ThemeManager.StatusKind.Warning,
                    "ESU ending soon", "ESU enrolled"), supportKind)
                LabelSupportDetail.Text = "Enrolled in Extended Security Updates | Security updates end " &
                    endDate.ToString("MMMM d, yyyy")
            Else
                PillSupport.SetState(If(supportKind = ThemeManager.StatusKind.Warning,
                    "Ending soon", "Supported"), supportKind)
                LabelSupportDetail.Text = "Windows support ends " & endDate.ToString("MMMM d, yyyy")
            End If
        Else
            GaugeSupport.SetValue(Nothing, ThemeManager.StatusKind.Neutral)
            ' With no end date, only a pre-release build gets a warning; anything else is neutral
            ' and has no detail text.
            If status.State = WindowsLifecycleService.SupportState.PreRelease Then
                PillSupport.SetState("Preview build", ThemeManager.StatusKind.Warning)
            Else
                PillSupport.SetState("Status unknown", ThemeManager.StatusKind.Neutral)
            End If
            LabelSupportDetail.Text = ""
        End If

        LabelOsNameValue.Text = DeviceInfoService.GetOsName()
        LabelEditionValue.Text = DeviceInfoService.GetOsEdition()
        Dim featureUpdate As String = DeviceInfoService.GetDisplayVersion()
        LabelVersionValue.Text = featureUpdate
        LabelBuildValue.Text = buildString
        LabelInstallTypeValue.Text = DeviceInfoService.GetInstallationType()
        ' This reports the operating system's bitness, not this process's.
        LabelArchitectureValue.Text = If(Environment.Is64BitOperatingSystem, "64-bit", "32-bit")
        LabelOsUpdateValue.Text = FriendlyFeatureUpdate(featureUpdate)
        ShowEsuRow()

        _installedKey = ProductKeyService.GetRegistryProductKey()
        ButtonCopyKey.Visible = _installedKey.Length > 0 AndAlso Not KeysHidden
        ' The firmware key shows a placeholder, and its copy button stays hidden, until
        ' LoadFirmwareKeyAsync finishes.
        _biosText = If(KeysHidden, HiddenKeyText, "Checking…")
        ButtonCopyBios.Visible = False
        CardActivation.Invalidate()

        LoadFirmwareKeyAsync()
        SyncLayout()
    End Sub

    ''' <summary>
    ''' Maps a DisplayVersion code like "22H2" to its friendly feature
    ''' update name; any unrecognised or absent version shows an em dash.
    ''' </summary>
    Private Shared Function FriendlyFeatureUpdate(displayVersion As String) As String
        ' "22H2" gives "2022 Update", and a lowercase "h" is accepted. Only the first four
        ' characters are checked, so "23H2x" gives "2023 Update". Nothing, or anything else, gives
        ' an em dash.
        Dim s As String = (If(displayVersion, "")).Trim()
        If s.Length >= 4 AndAlso Char.IsDigit(s(0)) AndAlso Char.IsDigit(s(1)) AndAlso Char.ToUpperInvariant(s(2)) = "H"c AndAlso Char.IsDigit(s(3)) Then
            Return "20" & s.Substring(0, 2) & " Update"
        End If
        Return "—"
    End Function

    ''' <summary>
    ''' Any failure becomes an empty key, which shows as "Not detected". Await resumes on the UI
    ''' thread, so the control updates below need no marshalling.
    ''' </summary>
    Private Async Sub LoadFirmwareKeyAsync()
        Try
            _biosKey = Await ProductKeyService.GetFirmwareProductKeyAsync()
        Catch ex As Exception
            _biosKey = ""
        End Try
        ' The view can be disposed while the lookup is in flight.
        If IsDisposed Then Return
        _biosText = If(KeysHidden, HiddenKeyText, If(_biosKey.Length > 0, _biosKey, "Not detected"))
        ButtonCopyBios.Visible = _biosKey.Length > 0 AndAlso Not KeysHidden
        CardActivation.Invalidate()
        SyncLayout()
    End Sub

    ''' <summary>
    ''' Re-applies the Product Keys visibility preference after a
    ''' Settings save, swapping the key text to the placeholder (or
    ''' back) without losing the recovered values the copy buttons use.
    ''' </summary>
    Friend Sub RefreshKeyVisibility()
        ' The recovered keys stay in memory; only their display and the copy buttons follow the
        ' setting.
        If IsDisposed Then Return
        ButtonCopyKey.Visible = _installedKey.Length > 0 AndAlso Not KeysHidden
        ButtonCopyBios.Visible = _biosKey.Length > 0 AndAlso Not KeysHidden
        _biosText = If(KeysHidden, HiddenKeyText, If(_biosKey.Length > 0, _biosKey, "Not detected"))
        CardActivation.Invalidate()
        SyncLayout()
    End Sub

    Private Sub CardActivation_Paint(sender As Object, e As PaintEventArgs)
        Dim theme As Theme = ThemeManager.Current
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        DrawKeyChip(e.Graphics, theme, _installedChip, LabelInstalledKeyValue, If(KeysHidden, HiddenKeyText, If(_installedKey.Length > 0, _installedKey, "Not detected")), _installedKey.Length > 0 AndAlso Not KeysHidden)
        DrawKeyChip(e.Graphics, theme, _biosChip, LabelBiosKeyValue, _biosText, _biosKey.Length > 0 AndAlso Not KeysHidden)
        ' The hidden icon's Bounds still locate the pill while the icon is invisible.
        If _copiedIcon IsNot Nothing AndAlso Not _copiedIcon.IsDisposed Then
            DrawCopiedPill(e.Graphics, theme, _copiedIcon.Bounds)
        End If
    End Sub

    Private Sub DrawKeyChip(g As Graphics, t As Theme, chip As Rectangle, valueLabel As Label, keyText As String, isRealKey As Boolean)
        ' Chips have no size until the first layout pass.
        If chip.Width <= 0 OrElse chip.Height <= 0 Then Return
        Using path = ShapePainter.RoundedPath(chip, Dp(8)), fill As New SolidBrush(t.SurfaceAlt), pen As New Pen(t.Border)
            g.FillPath(fill, path)
            g.DrawPath(pen, path)
        End Using
        Dim tb As Rectangle = valueLabel.Bounds
        Dim textColor As Color = If(isRealKey, t.TextPrimary, t.TextMuted)
        ' The text is wrapped again at tb.Width, which is the textWidth LayoutKeyRow gave the
        ' label. So the lines break exactly where the layout counted them.
        Dim wrapped As String = WrapToWidth(keyText, valueLabel.Font, tb.Width)
        TextRenderer.DrawText(g, wrapped, valueLabel.Font, tb, textColor, TextFormatFlags.NoPadding)
    End Sub

    Private Sub CardAbout_Paint(sender As Object, e As PaintEventArgs)
        If Not ToggleAbout.Expanded Then Return
        Dim theme As Theme = ThemeManager.Current
        ' The first row gets no divider, and neither does the ESU row.
        Dim captions As Label() = {LabelEditionCaption, LabelVersionCaption,
                                   LabelBuildCaption, LabelInstallTypeCaption, LabelArchitectureCaption, LabelOsUpdateCaption}
        Using pen As New Pen(theme.Border)
            For Each c As Label In captions
                Dim y As Integer = c.Top - Dp(7)
                e.Graphics.DrawLine(pen, Dp(18), y, CardAbout.Width - Dp(18), y)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Saves text to a file the user picks, entirely locally. The save
    ''' dialog opens in the Desktop folder, and every exit path returns
    ''' the path written (empty on cancel or failure).
    ''' </summary>
    Private Function SaveTextAs(contents As String, title As String, suggestedName As String) As String
        Using dlg As New SaveFileDialog()
            dlg.RestoreDirectory = True
            dlg.Title = "Save the " & title.ToLowerInvariant()
            dlg.Filter = "Text file (*.txt)|*.txt"
            dlg.DefaultExt = "txt"
            dlg.AddExtension = True
            dlg.OverwritePrompt = True
            dlg.FileName = suggestedName
            Try
                ' If the folder cannot be resolved, the dialog keeps its default start folder.
                dlg.InitialDirectory = AppPaths.DesktopDirectory
            Catch ex As Exception
            End Try
            ' A cancelled dialog returns an empty path, the same as a failure.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return ""
            Try
                File.WriteAllText(dlg.FileName, contents)
                Return dlg.FileName
            Catch ex As Exception
                MessageBox.Show(Me, "The file could not be saved to that location.", "BriroVel",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return ""
            End Try
        End Using
    End Function

    Private Sub ButtonCopyKey_Click(sender As Object, e As EventArgs) Handles ButtonCopyKey.Click
        If _installedKey.Length = 0 Then Return
        Try
            Clipboard.SetText(_installedKey)
            ShowCopied(ButtonCopyKey)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonCopyBios_Click(sender As Object, e As EventArgs) Handles ButtonCopyBios.Click
        If _biosKey.Length = 0 Then Return
        Try
            Clipboard.SetText(_biosKey)
            ShowCopied(ButtonCopyBios)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the Copied pill in place of the icon just clicked by
    ''' hiding that icon. The shared timer restores the icon and
    ''' repaints the card.
    ''' </summary>
    Private Sub ShowCopied(icon As Button)
        If _copiedIcon IsNot Nothing AndAlso _copiedIcon IsNot icon AndAlso Not _copiedIcon.IsDisposed Then
            _copiedIcon.Visible = True
        End If
        _copiedIcon = icon
        icon.Visible = False
        ' Restarting the timer gives a full 1.4 seconds from the latest copy.
        _copyTimer.Stop()
        _copyTimer.Start()
        CardActivation.Invalidate()
    End Sub

    Private Sub CopyTimer_Tick(sender As Object, e As EventArgs) Handles _copyTimer.Tick
        ' The timer fires once per copy.
        _copyTimer.Stop()
        If _copiedIcon Is Nothing Then Return
        If Not _copiedIcon.IsDisposed Then
            _copiedIcon.Visible = True
        End If
        _copiedIcon = Nothing
        If Not IsDisposed Then CardActivation.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws the green Copied confirmation as a pill right-aligned with
    ''' the icon that was just clicked, over the value chip's tail.
    ''' </summary>
    Private Sub DrawCopiedPill(g As Graphics, t As Theme, iconBounds As Rectangle)
        Using pillFont As New Font("Segoe UI", 8.25F, FontStyle.Bold)
            Dim h As Integer = Dp(20)
            Dim pillWidth As Integer = TextRenderer.MeasureText("Copied", pillFont).Width + Dp(16)
            Dim pill As New Rectangle(iconBounds.Right - pillWidth, iconBounds.Top + (iconBounds.Height - h) \ 2, pillWidth, h)
            ' A radius of half the height gives fully rounded ends.
            Using path = ShapePainter.RoundedPath(pill, h \ 2), fill As New SolidBrush(t.SuccessText)
                g.FillPath(fill, path)
            End Using
            TextRenderer.DrawText(g, "Copied", pillFont, pill, t.Surface,
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        End Using
    End Sub

    Private Sub ButtonActivation_Click(sender As Object, e As EventArgs) Handles ButtonActivation.Click
        SystemToolsService.OpenActivationUi()
    End Sub

    Private Sub ButtonChangeKey_Click(sender As Object, e As EventArgs) Handles ButtonChangeKey.Click
        SystemToolsService.OpenChangeProductKey()
    End Sub

    Private Sub ButtonActivationOptions_Click(sender As Object, e As EventArgs) Handles ButtonActivationOptions.Click
        Using dlg As New ActivationOptionsForm()
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Async Sub ButtonSaveKey_Click(sender As Object, e As EventArgs) Handles ButtonSaveKey.Click
        ' The button is disabled so a second click cannot start a parallel save. The Finally block
        ' re-enables it even after the early Returns.
        ButtonSaveKey.Enabled = False
        Dim keyText As String
        Dim saved As String
        Try
            keyText = Await ProductKeyService.BuildProductKeyTextAsync()
            If IsDisposed Then Return
            ' An empty result means no key was recovered, so there is nothing to save.
            If keyText.Length = 0 Then
                MessageBox.Show(Me, "No product key could be recovered.", "Save Product Key",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            saved = SaveTextAs(keyText, "Windows Product Key",
                               "Windows Product Key " & DateTime.Now.ToString("yyyy-MM-dd") & ".txt")
            If saved.Length > 0 Then
                MessageBox.Show(Me, "Your product key was saved to:" & vbCrLf & saved,
                                "Save Product Key", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            If Not IsDisposed Then
                MessageBox.Show(Me, "The product key could not be saved.", "Save Product Key",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Finally
            If Not IsDisposed Then ButtonSaveKey.Enabled = True
        End Try
    End Sub

    Private Sub ButtonOpenAbout_Click(sender As Object, e As EventArgs) Handles ButtonOpenAbout.Click
        SystemToolsService.OpenAboutSettings()
    End Sub

    Private Sub LinkWin10Lifecycle_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkWin10Lifecycle.LinkClicked
        ProcessRunner.OpenUrl("https://learn.microsoft.com/en-us/lifecycle/products/windows-10-home-and-pro")
    End Sub

    Private Sub LinkWin11Lifecycle_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkWin11Lifecycle.LinkClicked
        ProcessRunner.OpenUrl("https://learn.microsoft.com/en-us/lifecycle/products/windows-11-home-and-pro")
    End Sub

    Private Sub LinkWin11Requirements_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkWin11Requirements.LinkClicked
        ProcessRunner.OpenUrl("https://learn.microsoft.com/en-us/windows-hardware/design/minimum/windows-processor-requirements")
    End Sub

    Private Sub LinkUpdateCatalog_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUpdateCatalog.LinkClicked
        ProcessRunner.OpenUrl("https://www.catalog.update.microsoft.com/Search.aspx")
    End Sub

    Private Sub LinkLifecycleFaq_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLifecycleFaq.LinkClicked
        ProcessRunner.OpenUrl("https://learn.microsoft.com/en-us/lifecycle/faq/windows")
    End Sub

    Private Sub LinkActivationWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkActivationWebsite.LinkClicked
        ProcessRunner.OpenUrl("https://support.microsoft.com/en-us/windows/activate-windows-c39005d4-95ee-b91e-b399-2820fda32227")
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        SyncLayout()
    End Sub
End Class
