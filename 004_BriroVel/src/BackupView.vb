''' <summary>
''' Backup section of the sidebar shell. Premium drop-in
''' cards on one shared column grid so every inner edge lines up:
''' backup profile, drivers, encryption recovery key (live status),
''' product key and hardware list.
''' The encryption status loads lazily the first time the view is
''' refreshed. Fully theme-aware.
''' </summary>
Friend Class BackupView
    Implements IRefreshableView

    ''' <summary>
    ''' Inner padding of every card, in logical pixels. Each Base value here is scaled to device
    ''' pixels through Dp before use, so at 150% scaling this 12 becomes 18.
    ''' </summary>
    Private Const BaseCardPadding As Integer = 12
    Private Const BaseIconSize As Integer = 40
    Private Const BaseIconGap As Integer = 12
    Private Const BasePillGap As Integer = 14
    Private Const BaseButtonWidth As Integer = 146
    Private Const BaseButtonHeight As Integer = 35
    ''' <summary>
    ''' Cards narrower than BaseNarrowCardWidth use these larger buttons in place of the 146 by 35
    ''' ones. LayoutBanner and CenterBanner also use this width as the smallest text column that
    ''' still allows the one-row layout.
    ''' </summary>
    Private Const BaseNarrowButtonWidth As Integer = 180
    Private Const BaseNarrowButtonHeight As Integer = 34
    Private Const BaseNarrowCardWidth As Integer = 520
    Private Const BaseButtonGap As Integer = 10
    ''' <summary>
    ''' Grid rows of RootLayout that hold the five cards, in top-to-bottom order. Row 0 is never
    ''' resized here.
    ''' </summary>
    Private Const RowProfile As Integer = 1
    Private Const RowDrivers As Integer = 2
    Private Const RowBitLocker As Integer = 3
    Private Const RowProductKey As Integer = 4
    Private Const RowHardware As Integer = 5
    Private Const BaseAccentStripe As Integer = 4
    Private ReadOnly _layout As ResponsiveLayout

    Public Sub New()
        InitializeComponent()

        ' Created before the Paint handlers are attached. LayoutCards does nothing while this
        ' field is still Nothing, so size changes raised during InitializeComponent are ignored.
        _layout = ResponsiveLayout.Attach(Me, RootLayout, 0)
        IconDrivers.Glyph = ServiceIcon.ServiceGlyph.Components
        IconBitLocker.Glyph = ServiceIcon.ServiceGlyph.Lock
        IconProductKey.Glyph = ServiceIcon.ServiceGlyph.Key
        IconHardwareList.Glyph = ServiceIcon.ServiceGlyph.Document
        IconBackupProfile.Glyph = ServiceIcon.ServiceGlyph.Backup

        ' Accent-coloured stripe drawn down each card's leading edge.
        For Each cardPanel In {CardBackupProfile, CardDrivers, CardBitLocker, CardProductKey,
                              CardHardwareList}
            ' One shared handler serves all five cards; it relies on the sender being the Panel
            ' being painted.
            AddHandler cardPanel.Paint, AddressOf Card_Paint
        Next
    End Sub

    Private Sub Card_Paint(sender As Object, e As PaintEventArgs)
        Dim card = DirectCast(sender, Panel)
        ' The accent colour is read on every paint, so a theme change shows on the next repaint
        ' without rewiring anything.
        Using accentBrush As New SolidBrush(ThemeManager.Current.Accent)
            ' The stripe is Dp(4) wide and spans the card's full current height, so it stretches
            ' as rows are resized.
            e.Graphics.FillRectangle(accentBrush, 0, 0, Dp(BaseAccentStripe), card.Height)
        End Using
    End Sub

    ''' <summary>
    ''' Set once by RefreshView and never cleared, so the encryption status is fetched at most once
    ''' per view instance.
    ''' </summary>
    Private _loaded As Boolean
    ''' <summary>
    ''' Re-entrancy flag for LayoutCards, which moves controls and resizes grid rows and can
    ''' therefore raise further size changes.
    ''' </summary>
    Private _laying As Boolean

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        LayoutCards()
    End Sub

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        ' Every resize recomputes all cards, because the one-row versus stacked choice depends on
        ' the current card width.
        LayoutCards()
    End Sub

    Private Function Dp(value As Integer) As Integer
        ' Converts logical units to device pixels for this control's DPI; at 96 DPI the value is
        ' unchanged, at 144 DPI 40 becomes 60.
        Return LogicalToDeviceUnits(value)
    End Function

    Private Sub LayoutCards()
        ' A nested call made while a layout pass is running returns at once instead of recursing.
        ' Disposed views are skipped too.
        If _layout Is Nothing OrElse IsDisposed OrElse _laying Then Return
        _laying = True
        Try
            LayoutCardsCore()
        Finally
            ' Cleared in Finally so that an exception in one pass does not block every later
            ' layout.
            _laying = False
        End Try
    End Sub

    Private Sub LayoutCardsCore()
        ' Each Layout call positions one card's children and returns the height that card needs at
        ' its current width.
        Dim profileHeight = LayoutBanner(CardBackupProfile, IconBackupProfile,
        LabelBackupProfileCardTitle, LabelBackupProfileInfo,
        ButtonManageBackupProfiles)
        Dim driversHeight = LayoutBanner(CardDrivers, IconDrivers,
            LabelDriversCardTitle, LabelDriversInfo, ButtonBackupDrivers)

        Dim bitLockerHeight = LayoutBitLockerBanner()

        Dim productHeight = LayoutBanner(CardProductKey, IconProductKey,
            LabelProductKeyCardTitle, LabelProductKeyInfo, ButtonSaveProductKey)
        Dim hardwareHeight = LayoutBanner(CardHardwareList, IconHardwareList,
            LabelHardwareListCardTitle, LabelHardwareListInfo, ButtonExportHardwareList)

        ' A grid row must hold the card plus its top and bottom margins, so Margin.Vertical is
        ' added to each measured height.
        _layout.SetRowHeight(RowProfile, profileHeight + CardBackupProfile.Margin.Vertical)
        _layout.SetRowHeight(RowDrivers, driversHeight + CardDrivers.Margin.Vertical)
        _layout.SetRowHeight(RowBitLocker, bitLockerHeight + CardBitLocker.Margin.Vertical)
        _layout.SetRowHeight(RowProductKey, productHeight + CardProductKey.Margin.Vertical)
        _layout.SetRowHeight(RowHardware, hardwareHeight + CardHardwareList.Margin.Vertical)

        ' Runs after the row heights are set, so the icon, text and button are centred against
        ' whatever height each card ends up with. The encryption card has no centring pass.
        CenterBanner(CardBackupProfile, IconBackupProfile, LabelBackupProfileCardTitle,
                 LabelBackupProfileInfo, ButtonManageBackupProfiles)
        CenterBanner(CardDrivers, IconDrivers, LabelDriversCardTitle, LabelDriversInfo,
                 ButtonBackupDrivers)
        CenterBanner(CardProductKey, IconProductKey, LabelProductKeyCardTitle,
                 LabelProductKeyInfo, ButtonSaveProductKey)
        CenterBanner(CardHardwareList, IconHardwareList, LabelHardwareListCardTitle,
                         LabelHardwareListInfo, ButtonExportHardwareList)

    End Sub

    ''' <summary>
    ''' Vertical-only adjustment for the one-row layout: nothing moves horizontally and no sizes
    ''' change.
    ''' </summary>
    Private Sub CenterBanner(card As Panel, icon As ServiceIcon, title As Label,
                         info As Label, action As Button)
        Dim padding = Dp(BaseCardPadding)
        Dim iconSize = Dp(BaseIconSize)
        Dim iconGap = Dp(BaseIconGap)
        Dim available = Math.Max(Dp(120), card.ClientSize.Width - padding * 2)
        Dim narrow = card.ClientSize.Width < Dp(BaseNarrowCardWidth)
        Dim actionWidth = Math.Min(
        Dp(If(narrow, BaseNarrowButtonWidth, BaseButtonWidth)), available)
        Dim textWidth = available - iconSize - iconGap - actionWidth - Dp(24)
        ' Same width test as LayoutBanner. A stacked card keeps its top-down positions and is not
        ' centred.
        If textWidth < Dp(BaseNarrowButtonWidth) Then Return

        Dim titleHeight = title.Height
        Dim infoHeight = info.Height
        Dim textHeight = titleHeight + Dp(4) + infoHeight
        Dim contentHeight = Math.Max(iconSize, textHeight)
        ' Content is centred in the card but never placed closer to the top than the padding.
        ' Example: a 100 px card with 40 px of content gives top 30; a 50 px card gives top 12.
        Dim top = Math.Max(padding, (card.ClientSize.Height - contentHeight) \ 2)
        icon.Top = top + (contentHeight - iconSize) \ 2
        Dim textTop = top + (contentHeight - textHeight) \ 2
        title.Top = textTop
        info.Top = textTop + titleHeight + Dp(4)
        action.Top = top + (contentHeight - action.Height) \ 2
    End Sub

    ''' <summary>
    ''' Produces the one-row layout: icon at the left, title over info in the middle, action button
    ''' on the right. If the text column would be too narrow, it falls back to the stacked
    ''' LayoutCard.
    ''' </summary>
    Private Function LayoutBanner(card As Panel, icon As ServiceIcon, title As Label,
                              info As Label, action As Button) As Integer
        Dim padding = Dp(BaseCardPadding)
        Dim iconSize = Dp(BaseIconSize)
        Dim iconGap = Dp(BaseIconGap)
        ' Usable width inside the side padding, with a floor of Dp(120) so very small cards still
        ' get positive sizes.
        Dim available = Math.Max(Dp(120), card.ClientSize.Width - padding * 2)
        Dim narrow = card.ClientSize.Width < Dp(BaseNarrowCardWidth)
        Dim actionWidth = Math.Min(
        Dp(If(narrow, BaseNarrowButtonWidth, BaseButtonWidth)), available)
        Dim actionHeight = Dp(If(narrow, BaseNarrowButtonHeight, BaseButtonHeight))
        Dim textGap = Dp(24)
        Dim textLeft = padding + iconSize + iconGap
        ' Example at 96 DPI: a 600 px card gives available 576, is not narrow, and has a 146 px
        ' button, so textWidth is 576-40-12-146-24 = 354 and the row layout is used. A 400 px card
        ' gives 376-40-12-180-24 = 120, which is below 180, so the card stacks.
        Dim textWidth = available - iconSize - iconGap - actionWidth - textGap
        If textWidth < Dp(BaseNarrowButtonWidth) Then Return LayoutCard(card, icon, title, info, action)

        Dim titleHeight = title.Height
        ' Measured with unbounded width and no WordBreak, so the height is that of a single line.
        ' Longer text is cut short with an ellipsis instead of wrapping.
        Dim infoHeight = TextRenderer.MeasureText(
        info.Text, info.Font, New Size(Integer.MaxValue, Integer.MaxValue),
        TextFormatFlags.NoPadding).Height
        Dim textHeight = titleHeight + Dp(4) + infoHeight
        ' The row is as tall as the taller of the icon and the title-plus-info stack; each part is
        ' centred within it.
        Dim contentHeight = Math.Max(iconSize, textHeight)
        Dim cardHeight = contentHeight + padding * 2

        icon.SetBounds(padding, padding + (contentHeight - iconSize) \ 2,
                   iconSize, iconSize)
        Dim textTop = padding + (contentHeight - textHeight) \ 2
        title.Location = New Point(textLeft, textTop)
        info.AutoEllipsis = True
        info.SetBounds(textLeft, textTop + titleHeight + Dp(4), textWidth, infoHeight)
        ' The button is right-aligned to the padded edge and vertically centred in the content
        ' band.
        action.SetBounds(padding + available - actionWidth,
                         padding + (contentHeight - actionHeight) \ 2,
                         actionWidth, actionHeight)
        Return cardHeight
    End Function

    ''' <summary>
    ''' Same one-row idea as LayoutBanner, but on the right it places a strip of three buttons and
    ''' shows the status pill in place of info text.
    ''' </summary>
    Private Function LayoutBitLockerBanner() As Integer
        Dim card = CardBitLocker
        Dim padding = Dp(BaseCardPadding)
        Dim iconSize = Dp(BaseIconSize)
        Dim iconGap = Dp(BaseIconGap)
        Dim available = Math.Max(Dp(120), card.ClientSize.Width - padding * 2)

        ' The state label is hidden in both layouts; the pill carries the status.
        LabelBitLockerState.Visible = False

        Dim narrow = card.ClientSize.Width < Dp(BaseNarrowCardWidth)
        Dim buttonHeight = Dp(If(narrow, BaseNarrowButtonHeight, BaseButtonHeight))
        Dim buttonWidth = Dp(If(narrow, BaseNarrowButtonWidth, BaseButtonWidth))
        Dim gap = Dp(BaseButtonGap)
        ' Width of three side-by-side buttons with two gaps. On a wide card this is 146*3 + 10*2 =
        ' 458 px at 96 DPI.
        Dim buttonsWidth = buttonWidth * 3 + gap * 2
        Dim textGap = Dp(24)
        Dim textLeft = padding + iconSize + iconGap
        Dim textWidth = available - iconSize - iconGap - buttonsWidth - textGap
        ' Example at 96 DPI: an 800 px card leaves 776-52-458-24 = 242, so the row layout is used.
        ' A 700 px card leaves 142, which is below 150, so the card stacks.
        If textWidth < Dp(150) Then Return LayoutBitLockerCard()

        Dim titleHeight = LabelBitLockerCardTitle.Height
        Dim pillHeight = PillBitLocker.Height
        Dim textHeight = titleHeight + iconGap + pillHeight
        ' The button height takes part as well, since the button strip can be taller than the icon
        ' and text.
        Dim contentHeight = Math.Max(Math.Max(iconSize, textHeight), buttonHeight)
        Dim cardHeight = contentHeight + padding * 2

        IconBitLocker.SetBounds(padding, padding + (contentHeight - iconSize) \ 2,
                            iconSize, iconSize)
        Dim textTop = padding + (contentHeight - textHeight) \ 2
        LabelBitLockerCardTitle.Location = New Point(textLeft, textTop)
        PillBitLocker.Location = New Point(textLeft, textTop + titleHeight + iconGap)
        Dim buttonsLeft = padding + available - buttonsWidth
        Dim buttonsTop = padding + (contentHeight - buttonHeight) \ 2
        ' The buttons are positioned inside PanelEncryptionButtons, so their coordinates are
        ' relative to that panel.
        PanelEncryptionButtons.SetBounds(buttonsLeft, buttonsTop, buttonsWidth, buttonHeight)
        ButtonSaveRecoveryKey.SetBounds(0, 0, buttonWidth, buttonHeight)
        ButtonSuspendBitLocker.SetBounds(buttonWidth + gap, 0, buttonWidth, buttonHeight)
        ButtonResumeBitLocker.SetBounds((buttonWidth + gap) * 2, 0, buttonWidth, buttonHeight)
        Return cardHeight
    End Function

    ''' <summary>
    ''' Stacked encryption layout: icon and title on top, pill below, then the button panel sized by
    ''' LayoutEncryptionButtons. Returns the panel's bottom plus padding as the card height.
    ''' </summary>
    Private Function LayoutBitLockerCard() As Integer
        Dim iconSize = Dp(BaseIconSize)
        Dim padding = Dp(BaseCardPadding)

        IconBitLocker.SetBounds(padding, padding, iconSize, iconSize)
        LabelBitLockerCardTitle.Location = New Point(IconBitLocker.Right + Dp(BaseIconGap),
                                            IconBitLocker.Top + (iconSize - LabelBitLockerCardTitle.Height) \ 2)
        LabelBitLockerState.Visible = False
        Dim y = IconBitLocker.Bottom + Dp(BaseCardPadding)
        PillBitLocker.Location = New Point(padding + Dp(3), y)
        Dim stackWidth = Math.Max(Dp(120), CardBitLocker.ClientSize.Width - padding * 2)
        ' The panel height is the value returned by LayoutEncryptionButtons, which also places the
        ' buttons inside it.
        PanelEncryptionButtons.SetBounds(padding, PillBitLocker.Bottom + Dp(BasePillGap),
                                         stackWidth,
                                         LayoutEncryptionButtons(CardBitLocker.ClientSize.Width, stackWidth))
        Return PanelEncryptionButtons.Bottom + padding
    End Function

    ''' <summary>
    ''' Arranges the three buttons in two columns when two fit side by side, otherwise in one column
    ''' through WrapButtons. Returns the height used.
    ''' </summary>
    Private Function LayoutEncryptionButtons(cardWidth As Integer, available As Integer) As Integer
        Dim narrow = cardWidth < Dp(BaseNarrowCardWidth)
        Dim height = Dp(If(narrow, BaseNarrowButtonHeight, BaseButtonHeight))
        Dim gap = Dp(BaseButtonGap)
        Dim width = Math.Min(Dp(If(narrow, BaseNarrowButtonWidth, BaseButtonWidth)), available)
        ' Example: a 400 px card gives available 376 and width 180, and 370 fits. A 380 px card
        ' gives 356, and 370 does not fit, so the buttons go to a single column.
        If width * 2 + gap > available Then
            Return WrapButtons(cardWidth, available, ButtonSaveRecoveryKey,
                               ButtonSuspendBitLocker, ButtonResumeBitLocker)
        End If

        Dim row1 = width * 2 + gap
        Dim contentHeight = height * 2 + gap
        ' The two-button row is centred. With 376 available and a 370 px row, left is 3.
        Dim left = Math.Max(0, (available - row1) \ 2)
        Dim secondLeft = left + width + gap
        ButtonSaveRecoveryKey.SetBounds(left, 0, width, height)
        ButtonSuspendBitLocker.SetBounds(secondLeft, 0, width, height)
        ' The third button sits in the second column under Suspend, leaving the first column of
        ' that row empty. The returned height covers two rows and one gap: 34*2 + 10 = 78.
        ButtonResumeBitLocker.SetBounds(secondLeft, height + gap, width, height)
        Return contentHeight
    End Function

    ''' <summary>
    ''' Stacks any number of buttons in one centred column and returns the total height. With three
    ''' 34 px buttons and 10 px gaps, the tops are 0, 44 and 88, and it returns 122.
    ''' </summary>
    Private Function WrapButtons(cardWidth As Integer, available As Integer,
                             ParamArray items As Button()) As Integer
        Dim narrow = cardWidth < Dp(BaseNarrowCardWidth)
        Dim height = Dp(If(narrow, BaseNarrowButtonHeight, BaseButtonHeight))
        Dim gap = Dp(BaseButtonGap)
        Dim width = Math.Min(Dp(If(narrow, BaseNarrowButtonWidth, BaseButtonWidth)), available)
        Dim left = Math.Max(0, (available - width) \ 2)
        Dim top = 0
        For i = 0 To items.Length - 1
            items(i).SetBounds(left, top, width, height)
            ' No gap is added after the last button, so the height ends at that button's bottom
            ' edge.
            If i < items.Length - 1 Then top += height + gap
        Next
        Return top + height
    End Function

    ''' <summary>
    ''' Stacked fallback for the standard cards: icon and title on top, wrapped info below, then a
    ''' centred button. Returns the smallest height that fits the content.
    ''' </summary>
    Private Function LayoutCard(card As Panel, icon As ServiceIcon, title As Label,
                            info As Label, action As Button) As Integer
        Dim padding = Dp(BaseCardPadding)
        Dim iconSize = Dp(BaseIconSize)
        Dim textWidth = Math.Max(Dp(120),
                                 card.ClientSize.Width - padding * 2)
        icon.SetBounds(padding, padding, iconSize, iconSize)
        title.Location = New Point(icon.Right + Dp(BaseIconGap),
                                   icon.Top + (iconSize - title.Height) \ 2)
        ' Unlike the one-row layout, the info text wraps at textWidth here, so its height can
        ' cover several lines.
        Dim infoHeight = TextRenderer.MeasureText(
        info.Text, info.Font, New Size(textWidth, Integer.MaxValue),
        TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding).Height
        info.SetBounds(padding + Dp(3), icon.Bottom + Dp(BaseCardPadding),
                   textWidth - Dp(3), infoHeight)

        Dim narrow = card.ClientSize.Width < Dp(BaseNarrowCardWidth)
        Dim width = Math.Min(Dp(If(narrow, BaseNarrowButtonWidth, BaseButtonWidth)), textWidth)
        Dim height = Dp(If(narrow, BaseNarrowButtonHeight, BaseButtonHeight))
        Dim top = info.Bottom + Dp(BaseCardPadding)
        ' If the card is already taller than needed, the button drops to the bottom padding. It
        ' never rises above the spot right under the info text.
        Dim actionTop = Math.Max(top, card.ClientSize.Height - padding - height)
        action.SetBounds(padding + (textWidth - width) \ 2, actionTop, width, height)
        ' The height comes from top, not actionTop. Example: info ending at 96 gives top 108, and
        ' 108 + 34 + 12 returns 154.
        Return top + height + padding
    End Function

    ''' <summary>
    ''' Asks for a .txt path and writes the text there. Returns the chosen path, or an empty string
    ''' when the user cancels or the write fails, so callers only need to check Length.
    ''' </summary>
    Private Function SaveTextAs(text As String, title As String,
                                suggestedName As String) As String
        Using dialog As New SaveFileDialog()
            dialog.RestoreDirectory = True
            ' The caption lower-cases the title, so "Hardware List" shows as "Save the hardware
            ' list".
            dialog.Title = $"Save the {title.ToLowerInvariant()}"
            dialog.Filter = "Text file (*.txt)|*.txt"
            dialog.DefaultExt = "txt"
            dialog.AddExtension = True
            dialog.OverwritePrompt = True
            dialog.FileName = suggestedName
            Try
                ' A failure to resolve or apply the desktop folder is ignored, and the dialog
                ' opens in its default folder.
                dialog.InitialDirectory = AppPaths.DesktopDirectory
            Catch ex As Exception
            End Try
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return ""
            Try
                IO.File.WriteAllText(dialog.FileName, text)
                Return dialog.FileName
            Catch ex As Exception
                ' Write errors end in a warning and an empty return, so no exception reaches the
                ' caller.
                MessageBox.Show(Me, "The file could not be saved to that location.",
                                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return ""
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Loads the encryption status the first time the view is refreshed.
    ''' </summary>
    Friend Sub RefreshView() Implements IRefreshableView.RefreshView
        ' The flag is set before the load starts, so a second refresh arriving mid-load does not
        ' start another one.
        If _loaded Then Return
        _loaded = True
        LoadBitLockerStateAsync()
    End Sub

    Private Sub ButtonBackupDrivers_Click(sender As Object, e As EventArgs) _
        Handles ButtonBackupDrivers.Click
        Using dialog As New DriverBackupForm()
            ' Modal. The Using block disposes the form once the dialog closes.
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub ButtonManageBackupProfiles_Click(sender As Object, e As EventArgs) _
        Handles ButtonManageBackupProfiles.Click
        Using dialog As New BackupProfileForm()
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub ButtonSuspendBitLocker_Click(sender As Object, e As EventArgs) _
        Handles ButtonSuspendBitLocker.Click
        ' A confirmation costs one more click but stops an accidental
        ' click from weakening disk security.
        Dim confirm = MessageBox.Show(
            Me,
            $"Suspend BitLocker protection on drive C:?{vbCrLf}" &
            "The drive stays encrypted, but data is accessible without the key until protection is resumed.",
            "BriroVel", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        ' Any answer other than Yes, including closing the box, cancels the suspend.
        If confirm <> DialogResult.Yes Then Return

        BitLockerService.SuspendProtection(0)
    End Sub

    Private Sub ButtonResumeBitLocker_Click(sender As Object, e As EventArgs) _
        Handles ButtonResumeBitLocker.Click
        ' Runs without a confirmation step, unlike suspend.
        BitLockerService.ResumeProtection()
    End Sub

    ''' <summary>
    ''' Reads the protection state off the calling thread, then applies
    ''' the status pill on the UI thread.
    ''' </summary>
    Private Async Sub LoadBitLockerStateAsync()
        ' Shown at once so the pill is never blank while the state is read.
        PillBitLocker.SetState("Checking…", ThemeManager.StatusKind.Neutral)
        Try
            Dim state = Await BitLockerService.GetSystemDriveStateAsync()
            ' The view may have been closed during the await, so controls are touched only if it
            ' still exists.
            If Not IsDisposed Then
                LabelBitLockerState.Text = ""
                ' Only a fully encrypted drive gets the success style; every other state is shown
                ' as neutral.
                PillBitLocker.SetState(
                    BitLockerService.DescribeEncryptionState(state),
                    If(state = BitLockerService.BitLockerState.FullyEncrypted,
                       ThemeManager.StatusKind.Success,
                       ThemeManager.StatusKind.Neutral))
            End If
        Catch ex As Exception
            ' Any failure leaves an honest "Status unknown" pill rather than a blank status.
            If IsDisposed Then Return
            ' Async Sub has no caller to pass errors to, so every failure is handled here.
            LabelBitLockerState.Text = ""
            PillBitLocker.SetState("Status unknown", ThemeManager.StatusKind.Neutral)
        End Try
    End Sub

    Private Async Sub ButtonSaveRecoveryKey_Click(sender As Object, e As EventArgs) _
        Handles ButtonSaveRecoveryKey.Click
        ' Disabled while the export runs, so repeated clicks cannot start overlapping exports.
        ButtonSaveRecoveryKey.Enabled = False
        Try
            ' Exports run off-thread so a slow machine doesn't lock the app mid-save.
            Dim recoveryKey = Await BitLockerService.BuildRecoveryKeyTextAsync()
            ' The view may have been closed during the await; nothing more is shown in that case.
            If IsDisposed Then Return
            ' An empty result means no recovery password was found, which is reported as a warning
            ' rather than an error.
            If recoveryKey.Length = 0 Then
                MessageBox.Show(Me, "No recovery password was found for drive C:.",
                                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' An empty path means nothing was saved, and no confirmation is shown.
            Dim path = RecoveryKeyService.SaveAs(Me, recoveryKey)
            If path.Length = 0 Then Return

            MessageBox.Show(Me, $"Recovery key saved to {path}{vbCrLf}" &
                            "Store it somewhere safe — not on this computer.",
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            If IsDisposed Then Return
            MessageBox.Show(Me, "The recovery key could not be exported.",
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Re-enabled on every path, including early returns and errors, unless the view is
            ' gone.
            If Not IsDisposed Then ButtonSaveRecoveryKey.Enabled = True
        End Try
    End Sub

    Private Async Sub ButtonSaveProductKey_Click(sender As Object, e As EventArgs) _
        Handles ButtonSaveProductKey.Click
        ' Disabled for the whole fetch-and-save sequence and re-enabled in Finally.
        ButtonSaveProductKey.Enabled = False
        Try
            ' Recovery runs off-thread.
            Dim productKey = Await ProductKeyService.BuildProductKeyTextAsync()
            If IsDisposed Then Return
            If productKey.Length = 0 Then
                MessageBox.Show(Me, "No product key could be recovered.",
                                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            ' Day stamp in year-month-day form for the suggested file name.
            Dim stamp = Date.Now.ToString("yyyy-MM-dd")
            ' SaveTextAs reports its own write failures and returns an empty path, so only success
            ' reaches the message below.
            Dim savedPath = SaveTextAs(productKey, "Windows Product Key",
                                       $"Windows Product Key {stamp}.txt")
            If savedPath.Length > 0 Then
                MessageBox.Show(Me, $"Saved to {savedPath}", "BriroVel",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            If IsDisposed Then Return
            MessageBox.Show(Me, "The product key could not be saved.",
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            If Not IsDisposed Then ButtonSaveProductKey.Enabled = True
        End Try
    End Sub

    Private Async Sub ButtonExportHardwareList_Click(sender As Object, e As EventArgs) _
        Handles ButtonExportHardwareList.Click
        ' Follows the same disable, await, disposed-check and re-enable pattern as the product key
        ' export.
        ButtonExportHardwareList.Enabled = False
        Try
            ' Unlike the other exports, an empty list is not checked and would be saved as an
            ' empty file.
            Dim hardwareList = Await DeviceInfoService.BuildHardwareListAsync()
            If IsDisposed Then Return

            Dim stamp = Date.Now.ToString("yyyy-MM-dd")
            ' The suggested name carries the same day stamp as the product key file.
            Dim savedPath = SaveTextAs(hardwareList, "Hardware List",
                                       $"IXRORIO Hardware {stamp}.txt")
            If savedPath.Length > 0 Then
                MessageBox.Show(Me, $"Saved to {savedPath}", "BriroVel",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            If IsDisposed Then Return
            MessageBox.Show(Me, "The hardware list could not be exported.",
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Finally restores the button after a cancel, a success or a caught error.
            If Not IsDisposed Then ButtonExportHardwareList.Enabled = True
        End Try
    End Sub
End Class
