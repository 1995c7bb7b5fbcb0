' A view for the "Help & Info" page.
Friend Partial Class HelpInfoView
    Implements IRefreshableView

#Region "Responsive layout"

    ' Every spacing value below is the design measure - pixels at 96 DPI. WinForms
    ' reports all control geometry in physical pixels, so the Dp helper scales each
    ' value to the real DPI before it is used.
    Private Const BaseAccentStripe As Integer = 4
    Private Const BaseCardPadding As Integer = 12
    Private Const BaseDatabaseLineHeight As Integer = 20

    ' Icon block shared by every banner: a square the height of two text lines.
    Private Const BaseIconSize As Integer = 40
    Private Const BaseIconGap As Integer = 12

    ' Button geometry at 96 DPI. The narrow variants take over when the card is
    ' narrower than BaseNarrowCardWidth.
    Private Const BaseButtonWidth As Integer = 150
    Private Const BaseButtonHeight As Integer = 35
    Private Const BaseNarrowButtonWidth As Integer = 180
    Private Const BaseNarrowButtonHeight As Integer = 34
    Private Const BaseButtonGap As Integer = 8

    ' Below this card width, the buttons take their narrow size.
    Private Const BaseNarrowCardWidth As Integer = 520

    ' Manages the resizing of the dashboard's panel.
    Private ReadOnly _layout As ResponsiveLayout

    ' True while the cards are being rearranged, so the cards repainting themselves
    ' inside the loop cannot trigger another pass.
    Private _laying As Boolean

    ' True while a server database check is in flight, so a burst of refreshes makes
    ' only one request.
    Private _databaseChecking As Boolean

    ' Fixed wording for the IXRORIO Updates card's description; the next-check countdown
    ' is appended after it.
    Private Const UpdatesDescription As String = "Download and install IXRORIO Release or Beta versions"

    ' The current software-database state line shown on the Software Database card
    ' (for example the up-to-date, update-available or failure sentence), kept apart
    ' from LabelDescDatabase so the next-check countdown can be appended to it. Empty
    ' until a state is set.
    Private _databaseLine As String = ""

    ' Second lines on the Software Database banner: the local database version and the
    ' version currently on the server (with its colour showing up to date or not).
    ' Nothing until they are built in the constructor.
    Private _databaseLocal As Label
    Private _databaseServer As Label

    ' Builds one of the database lines, in the font of the database card's description.
    Private Function NewDatabaseLine() As Label
        Dim line As New Label()
        line.AutoSize = False
        line.Font = LabelDescDatabase.Font
        line.TextAlign = ContentAlignment.MiddleLeft
        line.Tag = "theme:muted"
        Return line
    End Function

#End Region

    Public Sub New()
        InitializeComponent()
        _layout = ResponsiveLayout.Attach(Me, RootLayout, 0)
        ' The two database lines are built here rather than in the designer.
        _databaseLocal = NewDatabaseLine()
        _databaseServer = NewDatabaseLine()
        CardDatabase.Controls.Add(_databaseLocal)
        CardDatabase.Controls.Add(_databaseServer)
        ' Local countdown refresh, and the central server watcher's results.
        AddHandler ServerWatcher.Checked, AddressOf OnDatabaseChecked
        CountdownTimer.Start()
        ' Unsubscribe when the control is disposed, so the static ServerWatcher.Checked
        ' event does not keep this dead view alive (and keep running its
        ' OnDatabaseChecked handler).
        AddHandler Me.Disposed, Sub() RemoveHandler ServerWatcher.Checked, AddressOf OnDatabaseChecked
        ' Card icons.
        IconAutorun.Glyph = ServiceIcon.ServiceGlyph.Setup
        IconUptime.Glyph = ServiceIcon.ServiceGlyph.Monitor
        IconUpdates.Glyph = ServiceIcon.ServiceGlyph.Upgrade
        IconDatabase.Glyph = ServiceIcon.ServiceGlyph.Document
        IconShortcuts.Glyph = ServiceIcon.ServiceGlyph.Components
        IconWifiHelp.Glyph = ServiceIcon.ServiceGlyph.Monitor
        IconPrinters.Glyph = ServiceIcon.ServiceGlyph.Document
        IconDns.Glyph = ServiceIcon.ServiceGlyph.Lock
        IconReboot.Glyph = ServiceIcon.ServiceGlyph.Key
        ' Every banner carries an accent stripe on its left edge, painted over the card.
        For Each card In {CardAutorun, CardUptime, CardUpdates, CardDatabase, CardShortcuts, CardWifiHelp, CardPrinters, CardDns, CardReboot}
            AddHandler card.Paint, AddressOf Card_Paint
        Next
    End Sub

    ' Paints a banner's accent stripe down its left edge, in the theme's accent colour.
    Private Sub Card_Paint(sender As Object, e As PaintEventArgs)
        Dim card = CType(sender, Panel)
        Using brush As New SolidBrush(ThemeManager.Current.Accent)
            e.Graphics.FillRectangle(brush, 0, 0, Dp(BaseAccentStripe), card.Height)
        End Using
    End Sub

    ' Lays out the banners once they can measure themselves, and again whenever the
    ' dashboard is resized.
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        LayoutCards()
    End Sub

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        LayoutCards()
    End Sub

    ' Scales a design value (pixels at 96 DPI) into this control's physical pixels - the
    ' space WinForms reports all control geometry in.
    Private Function Dp(value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

    ' Rearranges every banner to fit the current dashboard width. Each card is measured
    ' and its layout root row is sized to what the card reports back, so adding or
    ' removing a banner is just a change to the Banners list.
    Private Sub LayoutCards()
        If _layout Is Nothing OrElse IsDisposed OrElse _laying Then Return
        _laying = True
        Try
            ' Size each banner's row, design order top to bottom.
            Dim entries = Banners()
            Dim row As Integer = 1
            For Each banner In entries
                Dim cardHeight = LayoutBanner(banner.Card, banner.Icon, banner.Title, banner.Info, banner.Buttons)
                _layout.SetRowHeight(row, cardHeight + banner.Card.Margin.Vertical)
                row += 1
            Next
            ' The root row is final at this point, so centre each banner in it now.
            For Each banner In entries
                CenterBanner(banner.Card, banner.Icon, banner.Title, banner.Info, banner.Buttons)
            Next
        Finally
            _laying = False
        End Try
    End Sub

    ' Centres a banner's content vertically in its card once the card's height is
    ' known. Stacked banners keep the layout they were given.
    Private Sub CenterBanner(card As Panel, icon As ServiceIcon, title As Label, info As Label, buttons As Button())
        Dim pad = Dp(BaseCardPadding)
        Dim iconSize = Dp(BaseIconSize)
        Dim gap = Dp(BaseIconGap)
        Dim innerWidth = Math.Max(Dp(120), card.ClientSize.Width - pad * 2)

        Dim narrow = card.ClientSize.Width < Dp(BaseNarrowCardWidth)
        Dim buttonWidth = Dp(If(narrow, BaseNarrowButtonWidth, BaseButtonWidth))
        Dim buttonHeight = Dp(If(narrow, BaseNarrowButtonHeight, BaseButtonHeight))
        Dim buttonGap = Dp(BaseButtonGap)

        ' A card that has stacked its buttons lays its own column and keeps that shape.
        Dim buttonsWidth = buttonWidth * buttons.Length + buttonGap * (buttons.Length - 1)
        Dim textWidth = innerWidth - iconSize - gap - buttonsWidth - Dp(24)
        If textWidth < Dp(BaseButtonWidth) OrElse Not FitsOnOneLine(card, info, textWidth) Then Return

        Dim titleHeight = title.Height
        Dim infoHeight = info.Height
        Dim linesHeight = DatabaseLinesHeight(card)
        Dim contentHeight = titleHeight + Dp(4) + infoHeight + linesHeight

        Dim blockHeight = Math.Max(Math.Max(iconSize, contentHeight), buttonHeight)
        Dim blockTop = Math.Max(pad, (card.ClientSize.Height - blockHeight) \ 2)

        icon.Top = blockTop + (blockHeight - iconSize) \ 2

        Dim contentTop = blockTop + (blockHeight - contentHeight) \ 2
        title.Top = contentTop
        info.Top = contentTop + titleHeight + Dp(4)
        PlaceDatabaseLines(card, info.Left, info.Bottom, info.Width)

        Dim buttonTop = blockTop + (blockHeight - buttonHeight) \ 2
        For Each button In buttons
            button.Top = buttonTop
        Next
    End Sub

    ' The banners of the dashboard, top to bottom.
    Private Function Banners() As BannerEntry()
        Return {
            New BannerEntry() With {.Card = CardAutorun, .Icon = IconAutorun, .Title = LabelTitleAutorun, .Info = LabelDescAutorun, .Buttons = {ButtonAutorun}},
            New BannerEntry() With {.Card = CardUptime, .Icon = IconUptime, .Title = LabelTitleUptime, .Info = LabelDescUptime, .Buttons = {ButtonUptime}},
            New BannerEntry() With {.Card = CardUpdates, .Icon = IconUpdates, .Title = LabelTitleUpdates, .Info = LabelDescUpdates, .Buttons = {ButtonDownloadRelease, ButtonDownloadBeta}},
            New BannerEntry() With {.Card = CardDatabase, .Icon = IconDatabase, .Title = LabelTitleDatabase, .Info = LabelDescDatabase, .Buttons = {ButtonUpdateDatabase}},
            New BannerEntry() With {.Card = CardShortcuts, .Icon = IconShortcuts, .Title = LabelTitleShortcuts, .Info = LabelDescShortcuts, .Buttons = {ButtonCreateIxrorioIcon}},
            New BannerEntry() With {.Card = CardWifiHelp, .Icon = IconWifiHelp, .Title = LabelTitleWifiHelp, .Info = LabelDescWifiHelp, .Buttons = {ButtonWifiConnectHelp, ButtonWifiPasswordViewer}},
            New BannerEntry() With {.Card = CardPrinters, .Icon = IconPrinters, .Title = LabelTitlePrinters, .Info = LabelDescPrinters, .Buttons = {ButtonPrinterDrivers}},
            New BannerEntry() With {.Card = CardDns, .Icon = IconDns, .Title = LabelTitleDns, .Info = LabelDescDns, .Buttons = {ButtonCloudflareDns}},
            New BannerEntry() With {.Card = CardReboot, .Icon = IconReboot, .Title = LabelTitleReboot, .Info = LabelDescReboot, .Buttons = {ButtonRebootFirmware, ButtonRebootRecovery}}
        }
    End Function

    ' Lays out one banner. The card is as tall as its content needs - icon, title and
    ' status line stacked down the left, and its buttons to the right of the text -
    ' while the text holds on one line. Once the window narrows enough that the text
    ' can no longer hold a single line, the banner gives way to LayoutStacked and the
    ' buttons move under the text. Returns the card's natural height.
    Private Function LayoutBanner(card As Panel, icon As ServiceIcon, title As Label, info As Label, buttons As Button()) As Integer
        Dim pad = Dp(BaseCardPadding)
        Dim iconSize = Dp(BaseIconSize)
        Dim gap = Dp(BaseIconGap)
        Dim innerWidth = Math.Max(Dp(120), card.ClientSize.Width - pad * 2)

        ' The buttons themselves shrink once the card gets tight, before any line of
        ' text has to give way.
        Dim narrow = card.ClientSize.Width < Dp(BaseNarrowCardWidth)
        Dim buttonWidth = Dp(If(narrow, BaseNarrowButtonWidth, BaseButtonWidth))
        Dim buttonHeight = Dp(If(narrow, BaseNarrowButtonHeight, BaseButtonHeight))
        Dim buttonGap = Dp(BaseButtonGap)

        ' The row of buttons on the right of the card.
        Dim buttonsWidth = buttonWidth * buttons.Length + buttonGap * (buttons.Length - 1)
        Dim buttonsGap = Dp(24)
        Dim textLeft = pad + iconSize + gap
        Dim textWidth = innerWidth - iconSize - gap - buttonsWidth - buttonsGap

        ' Text that does not fit on one line falls back to the stacked layout.
        If textWidth < Dp(BaseButtonWidth) OrElse Not FitsOnOneLine(card, info, textWidth) Then
            Return LayoutStacked(card, icon, title, info, buttons)
        End If

        Dim titleHeight = MeasureTitle(title, textWidth)
        Dim infoHeight = TextRenderer.MeasureText(info.Text, info.Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix).Height
        Dim linesHeight = DatabaseLinesHeight(card)
        Dim contentHeight = titleHeight + Dp(4) + infoHeight + linesHeight

        Dim blockHeight = Math.Max(Math.Max(iconSize, contentHeight), buttonHeight)

        icon.SetBounds(pad, pad + (blockHeight - iconSize) \ 2, iconSize, iconSize)

        Dim contentTop = pad + (blockHeight - contentHeight) \ 2
        title.SetBounds(textLeft, contentTop, textWidth, titleHeight)
        info.AutoEllipsis = False
        info.SetBounds(textLeft, contentTop + titleHeight + Dp(4), textWidth, infoHeight)
        PlaceDatabaseLines(card, textLeft, info.Bottom, textWidth)

        Dim buttonTop = pad + (blockHeight - buttonHeight) \ 2
        Dim buttonsLeft = pad + innerWidth - buttonsWidth
        For Each button In buttons
            button.SetBounds(buttonsLeft, buttonTop, buttonWidth, buttonHeight)
            buttonsLeft += buttonWidth + buttonGap
        Next

        Return blockHeight + pad * 2
    End Function

    ' True when the status line's text fits on a single line in the width it has, so
    ' the banner can set the icon, text and buttons side by side. On the Software
    ' Database card the two database lines must fit as well.
    Private Function FitsOnOneLine(card As Panel, info As Label, textWidth As Integer) As Boolean
        If SingleLineWidth(info) > textWidth Then Return False
        If card Is CardDatabase AndAlso _databaseLocal IsNot Nothing Then
            If SingleLineWidth(_databaseLocal) > textWidth Then Return False
            If SingleLineWidth(_databaseServer) > textWidth Then Return False
        End If
        Return True
    End Function

    ' The width the label's text takes measured on a single line, without word-wrap;
    ' 0 for a missing or empty label.
    Private Shared Function SingleLineWidth(line As Label) As Integer
        If line Is Nothing OrElse line.Text.Length = 0 Then Return 0
        Return TextRenderer.MeasureText(line.Text, line.Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix).Width
    End Function

    ' The room the two database lines take below the description on the Software
    ' Database card once they are built, 0 on other cards.
    Private Function DatabaseLinesHeight(card As Panel) As Integer
        If card IsNot CardDatabase OrElse _databaseLocal Is Nothing Then Return 0
        Return (Dp(BaseDatabaseLineHeight) + Dp(2)) * 2
    End Function

    ' Stacks the two database lines under the description in the stacked layout, each
    ' wrapping as it needs. Returns the bottom of the last line.
    Private Function PlaceStackedDatabaseLines(card As Panel, textLeft As Integer, below As Integer, lineWidth As Integer) As Integer
        If card IsNot CardDatabase OrElse _databaseLocal Is Nothing Then Return below
        Dim lineTop = below + Dp(4)
        For Each line In {_databaseLocal, _databaseServer}
            line.AutoEllipsis = False
            Dim h = TextRenderer.MeasureText(line.Text, line.Font, New Size(Math.Max(Dp(60), lineWidth), Integer.MaxValue), TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak).Height
            line.TextAlign = ContentAlignment.TopLeft
            line.SetBounds(textLeft, lineTop, lineWidth, Math.Max(Dp(BaseDatabaseLineHeight), h))
            lineTop = line.Bottom + Dp(2)
        Next
        Return lineTop - Dp(2)
    End Function

    ' Places the two database lines, one row each, under the description in the
    ' side-by-side layout.
    Private Sub PlaceDatabaseLines(card As Panel, textLeft As Integer, below As Integer, lineWidth As Integer)
        If card IsNot CardDatabase OrElse _databaseLocal Is Nothing Then Return
        Dim linesHeight = Dp(BaseDatabaseLineHeight)
        For Each line In {_databaseLocal, _databaseServer}
            line.AutoEllipsis = True
            line.TextAlign = ContentAlignment.MiddleLeft
        Next
        _databaseLocal.SetBounds(textLeft, below + Dp(2), lineWidth, linesHeight)
        _databaseServer.SetBounds(textLeft, _databaseLocal.Bottom + Dp(2), lineWidth, linesHeight)
    End Sub

    ' The height a banner's title takes to set at the given width.
    Private Function MeasureTitle(title As Label, textWidth As Integer) As Integer
        title.AutoSize = False
        Dim safeWidth = Math.Max(Dp(60), textWidth)
        Return TextRenderer.MeasureText(title.Text, title.Font, New Size(safeWidth, Integer.MaxValue), TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak).Height
    End Function

    ' The fallback banner layout for a width at which the one-line design has given
    ' way: the icon and the title side by side at the top, the status line - which
    ' wraps freely - under them, and the buttons in a centred column under that.
    ' Returns the total height.
    Private Function LayoutStacked(card As Panel, icon As ServiceIcon, title As Label, info As Label, buttons As Button()) As Integer
        Dim pad = Dp(BaseCardPadding)
        Dim iconSize = Dp(BaseIconSize)
        Dim innerWidth = Math.Max(Dp(120), card.ClientSize.Width - pad * 2)
        Dim textLeft = pad + iconSize + Dp(BaseIconGap)
        Dim textWidth = Math.Max(Dp(80), innerWidth - iconSize - Dp(BaseIconGap))

        Dim titleHeight = MeasureTitle(title, textWidth)
        Dim headContent = Math.Max(iconSize, titleHeight)

        ' The icon holds to the top of the card; the title sits to the icon's right,
        ' centred against the icon's height.
        icon.SetBounds(pad, pad + (headContent - iconSize) \ 2, iconSize, iconSize)
        title.SetBounds(textLeft, pad + (headContent - titleHeight) \ 2, textWidth, titleHeight)

        ' The status line wraps onto as many lines as it needs, so it is measured rather
        ' than held to one row.
        info.AutoEllipsis = False
        Dim infoHeight = TextRenderer.MeasureText(info.Text, info.Font, New Size(innerWidth, Integer.MaxValue), TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak).Height
        info.SetBounds(pad + Dp(3), pad + headContent + Dp(12), innerWidth - Dp(3), infoHeight)
        Dim linesBelow = PlaceStackedDatabaseLines(card, pad + Dp(3), info.Bottom, innerWidth - Dp(3))

        ' The buttons go in a centred column of the narrow width beneath the text.
        Dim buttonWidth = Math.Min(Dp(BaseNarrowButtonWidth), innerWidth)
        Dim buttonHeight = Dp(BaseNarrowButtonHeight)
        Dim buttonGap = Dp(8)
        Dim buttonTop = linesBelow + Dp(12)
        For Each button In buttons
            button.SetBounds(pad + (innerWidth - buttonWidth) \ 2, buttonTop, buttonWidth, buttonHeight)
            buttonTop += buttonHeight + buttonGap
        Next

        Return buttonTop - buttonGap + pad
    End Function

#Region "Refreshable"
    ' Refreshable implementation. Refreshes the view with the latest data.
    Friend Sub RefreshView() Implements IRefreshableView.RefreshView
        UpdateToggleButtons()
        ShowUpdateButtons(ServerWatcher.LastStatus)
        ' Show the server database state right away from the watcher's last result rather
        ' than waiting for its next check, which still lands a fresh result on its own.
        OnDatabaseChecked(Nothing, ServerWatcher.LastStatus)
    End Sub
#End Region

#Region "Countdown timers"
    ' The local, one-second countdown tick stops while the view is hidden.
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then
            ' The screen opens to the last result right away, while the local
            ' countdown keeps the seconds rolling; the watcher checks the server on
            ' its own and lands a fresh result in due course.
            OnDatabaseChecked(Nothing, ServerWatcher.LastStatus)
            ShowCountdowns()
            CountdownTimer.Start()
        Else
            CountdownTimer.Stop()
        End If
    End Sub

    ' Shows whether a newer IXRORIO release or beta is waiting, marking its download
    ' button when one is.
    Private Sub ShowUpdateButtons(status As ServerWatcher.ServerStatus)
        ' Nothing to show after the view has gone or before the first result.
        If IsDisposed OrElse status Is Nothing Then Return

        ' A newer release is marked on its button.
        ButtonDownloadRelease.Text = If(status.ReleaseIsNewer, "Download Release (New)", "Download Release")

        ' The beta can only be downloaded while a newer beta is on the server.
        ButtonDownloadBeta.Enabled = status.BetaIsNewer
        ButtonDownloadBeta.Text = If(status.BetaIsNewer, "Download Beta (New)", "Download Beta")
    End Sub

    ' Fills the time remaining to the next automatic server check on the IXRORIO Updates
    ' card and, once a state is set, at the end of the current state line on the
    ' Software Database card. All derived from the watcher's schedule.
    Private Sub ShowCountdowns()
        ' Nothing to fill once the view has gone.
        If IsDisposed Then Return

        Dim nextText As String
        If Not ServerWatcher.NextCheck.HasValue Then
            nextText = "checking now…"
        Else
            Dim seconds = ServerWatcher.SecondsUntilNextCheck
            nextText = "next check " & (seconds \ 60).ToString() & ":" & (seconds Mod 60).ToString("00")
        End If

        ' The countdown goes after the fixed Updates description, and after the
        ' Database state line once one is set.
        LabelDescUpdates.Text = UpdatesDescription & "   ·   " & nextText
        If _databaseLine.Length > 0 Then LabelDescDatabase.Text = _databaseLine & "   ·   " & nextText
    End Sub

    ' The local, one-second tick. It keeps the visible countdown seconds rolling
    ' between the watcher's checks, with no network work of its own.
    Private WithEvents CountdownTimer As New Timer() With {.Interval = 1000}

    Private Sub CountdownTimer_Tick(sender As Object, e As EventArgs) Handles CountdownTimer.Tick
        ShowCountdowns()
    End Sub

    ' Shows a server watcher result on the screen.
    Private Sub OnDatabaseChecked(sender As Object, status As ServerWatcher.ServerStatus)
        ' Nothing to show after the view has gone or before the first result.
        If IsDisposed OrElse status Is Nothing Then Return
        ShowUpdateButtons(status)
        ' Both database lines - the local version on this computer and the version
        ' currently on the server (or that it could not be reached) - and the countdown
        ' to the next check.
        ShowDatabaseLines(status)
        If status.Reached Then
            ' A failed refresh keeps the old database, so its failure note replaces the
            ' availability notice.
            If status.RefreshFailed Then
                SetDatabaseState(RefreshFailureText(status.ServerVersion), True)
            ElseIf status.UpToDate Then
                SetDatabaseState("The software database is up to date (" & status.ServerVersion & ").", False)
            Else
                SetDatabaseState("A newer software database (" & status.ServerVersion & ") is available.", True)
            End If
        End If
        ShowCountdowns()
        ' Re-lay the cards for the new text.
        LayoutCards()
    End Sub

    ' Shows the two second lines on the Software Database banner: the local database
    ' and, once the server has been reached, the server's, both coloured up to date or
    ' not.
    Private Sub ShowDatabaseLines(status As ServerWatcher.ServerStatus)
        ' Nothing to fill before the lines are built.
        If _databaseLocal Is Nothing OrElse _databaseServer Is Nothing Then Return

        _databaseLocal.Text = "Local database:   " & LocalDatabaseSummary()

        Dim serverColourTag As String = "theme:muted"
        If status Is Nothing OrElse Not status.Reached Then
            ' No result, or the server was not reached.
            _databaseServer.Text = "Server database:   (could not be reached)"
        Else
            _databaseServer.Text = "Server database:   " & DatabaseSummary(status.ServerVersion, status.ServerDate)
            serverColourTag = If(status.UpToDate, "theme:textsuccess", "theme:textdanger")
        End If
        For Each line In {_databaseLocal, _databaseServer}
            line.Tag = serverColourTag
            ThemeManager.Apply(line)
        Next
    End Sub

    ' The local database's summary line. The file is read on the spot here, so that the
    ' label always shows the database on this PC.
    Private Shared Function LocalDatabaseSummary() As String
        Try
            If Not IO.File.Exists(AppPaths.ServerDataFile) Then Return "(not downloaded yet)"
            Dim database = UpdateService.LocalDatabaseInfo()
            Return DatabaseSummary(database.Version, database.DateText)
        Catch ex As Exception
            Return "(unreadable)"
        End Try
    End Function

    ' One database's version and date as a compact summary line, built from the parts
    ' it has.
    Private Shared Function DatabaseSummary(version As String, dateText As String) As String
        Dim parts As New List(Of String)
        If version.Length > 0 Then parts.Add("Version: " & version)
        If dateText.Length > 0 Then parts.Add("Date: " & dateText)
        If parts.Count = 0 Then Return "(unreadable)"
        Return String.Join("   |   ", parts)
    End Function
#End Region

#Region "Autorun"
    ' Reads the autorun registry entries and relabels both Autorun buttons to match
    ' their real state (rather than any assumed default).
    Private Sub UpdateToggleButtons()
        Try
            ButtonAutorun.Text = If(SystemToolsService.IsAutorunEnabled(), "Turn Autorun Off", "Turn Autorun On")
        Catch ex As Exception
            ButtonAutorun.Text = "Turn Autorun On"
        End Try

        Try
            ButtonUptime.Text = If(UptimeService.IsAutorunEnabled(), "Turn Autorun Off", "Turn Autorun On")
        Catch ex As Exception
            ButtonUptime.Text = "Turn Autorun On"
        End Try
    End Sub

    ' Reverses the BriroVel autorun setting.
    Private Sub ButtonAutorun_Click(sender As Object, e As EventArgs) Handles ButtonAutorun.Click
        Try
            Dim enable = Not SystemToolsService.IsAutorunEnabled()
            SystemToolsService.SetAutorunEnabled(enable)
        Catch ex As Exception
            MessageBox.Show(Me, "The autorun setting could not be changed.", "Autorun",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            UpdateToggleButtons()
        End Try
    End Sub

    ' Reverses the BriroVel Active autorun setting, starting or stopping
    ' the tracker as well.
    Private Sub ButtonUptime_Click(sender As Object, e As EventArgs) Handles ButtonUptime.Click
        Try
            Dim enable = Not UptimeService.IsAutorunEnabled()
            If Not UptimeService.SetAutorunEnabled(enable) Then
                MessageBox.Show(Me, "BriroVel Active could not be found on this PC.", "BriroVel Active",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            If enable Then UptimeService.StartTracker() Else UptimeService.StopTracker()
        Catch ex As Exception
            MessageBox.Show(Me, "The BriroVel Active setting could not be changed.", "BriroVel Active",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            UpdateToggleButtons()
        End Try
    End Sub
#End Region

#Region "Wi-Fi help"
    ' Opens the Wi-Fi connection how-to.
    Private Sub ButtonWifiConnectHelp_Click(sender As Object, e As EventArgs) Handles ButtonWifiConnectHelp.Click
        Using form As New WifiConnectHelpForm()
            form.ShowDialog(Me)
        End Using
    End Sub

    ' Opens the saved Wi-Fi passwords viewer.
    Private Sub ButtonWifiPasswordViewer_Click(sender As Object, e As EventArgs) Handles ButtonWifiPasswordViewer.Click
        Using form As New WifiPasswordForm()
            form.ShowDialog(Me)
        End Using
    End Sub
#End Region

#Region "DNS"
    ' Opens the Cloudflare DNS resolver tool.
    Private Sub ButtonCloudflareDns_Click(sender As Object, e As EventArgs) Handles ButtonCloudflareDns.Click
        Using form As New CloudflareDnsForm()
            form.ShowDialog(Me)
        End Using
    End Sub
#End Region

#Region "Printers"
    ' Opens the Printer Drivers downloads page.
    Private Sub ButtonPrinterDrivers_Click(sender As Object, e As EventArgs) Handles ButtonPrinterDrivers.Click
        Using form As New PrinterDriversForm()
            form.ShowDialog(Me)
        End Using
    End Sub
#End Region

#Region "Reboot"
    ' Reboots the PC into BIOS/UEFI firmware.
    Private Sub ButtonRebootFirmware_Click(sender As Object, e As EventArgs) Handles ButtonRebootFirmware.Click
        Dim answer = MessageBox.Show(Me, "The computer will restart immediately into the BIOS/UEFI firmware settings. Save your work before continuing." &
                                     ControlChars.NewLine & ControlChars.NewLine & "Restart now?",
                                     "Restart to BIOS/UEFI", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If answer = DialogResult.Yes Then SystemToolsService.RebootToFirmware()
    End Sub

    ' Reboots the PC into the Windows Recovery Environment.
    Private Sub ButtonRebootRecovery_Click(sender As Object, e As EventArgs) Handles ButtonRebootRecovery.Click
        Dim answer = MessageBox.Show(Me, "The computer will restart immediately into the Windows Recovery Environment. Save your work before continuing." &
                                     ControlChars.NewLine & ControlChars.NewLine & "Restart now?",
                                     "Restart to Recovery", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If answer = DialogResult.Yes Then SystemToolsService.RebootToRecovery()
    End Sub
#End Region

#Region "Updates"
    ' Checks the server's software database against the local one and, when they
    ' differ, refreshes the local copy, showing the outcome on the card.
    Private Async Sub CheckDatabaseVersionAsync()
        ' A burst of refreshes would otherwise start simultaneous checks; this guard
        ' lets only the first through until it has resolved.
        If _databaseChecking OrElse IsDisposed Then Return
        _databaseChecking = True
        Dim server As UpdateService.DatabaseInfo
        Dim currentVersion As String
        Dim local As UpdateService.DatabaseInfo
        Dim refreshed As Boolean
        Dim problem As Exception
        Try
            server = Await UpdateService.ServerDatabaseInfoAsync(Threading.CancellationToken.None)
            If IsDisposed Then Return

            currentVersion = server.Version
            local = UpdateService.LocalDatabaseInfo()
            If currentVersion.Length = 0 Then Return

            ' The same version and date on both sides: nothing to fetch.
            If String.Equals(currentVersion, local.Version, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(server.DateText, local.DateText, StringComparison.OrdinalIgnoreCase) Then
                SetDatabaseState("The software database is up to date (" & currentVersion & ").", False)
                Return
            End If

            ' The card's own Update Database download is already running.
            If _downloads.ContainsKey(ButtonUpdateDatabase) Then Return
            SetDatabaseState("Updating the software database to " & currentVersion & "…", False)

            refreshed = Await UpdateService.RefreshServerDataAsync(Threading.CancellationToken.None)
            If IsDisposed Then Return
            If refreshed Then
                SetDatabaseState("The software database is up to date (" & currentVersion & ").", False)
            Else
                SetDatabaseState(RefreshFailureText(currentVersion), True)
            End If
        Catch ex As Exception
            problem = ex
            SetDatabaseState("The software database could not be checked. " & ex.Message, True)
        Finally
            _databaseChecking = False
        End Try
    End Sub

    ' The failure note shown when a server check found a newer database but could not
    ' carry it down, named with the version it would have been.
    Private Shared Function RefreshFailureText(serverVersion As String) As String
        Dim problem = UpdateService.LastRefreshProblem
        If problem.Length = 0 Then problem = "The download did not finish."
        Return "Database " & serverVersion & " was not installed. " & problem
    End Function

    ' Shows a software database state sentence on the Software Database card and keeps
    ' it so the countdown can be appended to it.
    Private Sub SetDatabaseState(stateText As String, needsAttention As Boolean)
        ' Can land after the view is gone, like the other handlers here.
        If IsDisposed Then Return
        _databaseLine = stateText
        LabelDescDatabase.Text = stateText
        LabelDescDatabase.Tag = If(needsAttention, "theme:textdanger", "theme:muted")
        ThemeManager.Apply(LabelDescDatabase)
    End Sub

    ' The downloads in progress, by button, with the source that cancels each.
    Private ReadOnly _downloads As New Dictionary(Of ProgressButton, Threading.CancellationTokenSource)

    ' Downloads the release installer, or cancels the download in progress.
    Private Async Sub ButtonDownloadRelease_Click(sender As Object, e As EventArgs) Handles ButtonDownloadRelease.Click
        Dim existing As Threading.CancellationTokenSource = Nothing
        If _downloads.TryGetValue(ButtonDownloadRelease, existing) Then
            existing.Cancel()
            Return
        End If
        Await DownloadReleaseAsync(True)
    End Sub

    ' Downloads the release installer through ReleaseUpdateFlow, with a progress bar on
    ' the button, then offers to install it. Failures are reported only when asked to.
    Private Async Function DownloadReleaseAsync(announceFailures As Boolean) As Threading.Tasks.Task
        If _downloads.ContainsKey(ButtonDownloadRelease) Then Return

        Dim cancelling As New Threading.CancellationTokenSource()
        _downloads(ButtonDownloadRelease) = cancelling
        ButtonDownloadRelease.BeginProgress("Cancel")
        Dim progress As New Progress(Of Integer)(Sub(percent) ButtonDownloadRelease.ReportProgress(percent))
        Dim installer As String = ""
        Try
            installer = Await ReleaseUpdateFlow.DownloadAsync(progress, cancelling.Token)
        Finally
            _downloads.Remove(ButtonDownloadRelease)
            cancelling.Dispose()
            If Not IsDisposed Then ButtonDownloadRelease.EndProgress()
        End Try
        If IsDisposed Then Return

        If installer.Length = 0 Then
            If announceFailures Then
                Dim problem = ReleaseUpdateFlow.LastError
                Dim failureText = If(problem.Length > 0,
                    "The release installer could not be downloaded." & ControlChars.NewLine & ControlChars.NewLine & problem & ControlChars.NewLine & ControlChars.NewLine & "Please try again.",
                    "The release installer could not be downloaded. Check the internet connection and try again.")
                MessageBox.Show(Me, failureText, "Download Release", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            ' The app closes once the installer has been started.
            If ReleaseUpdateFlow.PromptAndApply(Me, installer) Then Application.Exit()
        End If
    End Function

    ' Downloads and runs the beta installer. While the download runs the button reads
    ' "Cancel" and a click cancels it; a failed or cancelled download removes the
    ' download folder.
    Private Async Sub ButtonDownloadBeta_Click(sender As Object, e As EventArgs) Handles ButtonDownloadBeta.Click
        Dim existing As Threading.CancellationTokenSource = Nothing
        If _downloads.TryGetValue(ButtonDownloadBeta, existing) Then
            ' A second click cancels the download in progress.
            existing.Cancel()
            Return
        End If

        Dim folder = SystemToolsService.BetaDownloadFolder
        Dim installer = System.IO.Path.Combine(folder, "SetupIXRORIO.exe")
        Dim folderError As Exception = Nothing
        Try
            System.IO.Directory.CreateDirectory(folder)
        Catch ex As Exception
            folderError = ex
        End Try
        If folderError IsNot Nothing Then
            MessageBox.Show(Me, "The download folder could not be created on the desktop.", "Download Beta",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim cancelling As New Threading.CancellationTokenSource()
        _downloads(ButtonDownloadBeta) = cancelling
        ButtonDownloadBeta.BeginProgress("Cancel")
        Dim progress As New Progress(Of Integer)(Sub(percent) ButtonDownloadBeta.ReportProgress(percent))
        Dim installing = False
        Dim cancelled As OperationCanceledException = Nothing
        Dim missing As Exception = Nothing
        Try
            Await SystemToolsService.DownloadToPathAsync("https://downloads.example/download/ixrorio/ixrorio23/beta/SetupIXRORIO.exe", installer, progress, cancelling.Token)
            installing = True
        Catch ex As OperationCanceledException
            cancelled = ex
            SystemToolsService.RemoveBetaDownloadFolder()
        Catch ex As Exception
            missing = ex
            SystemToolsService.RemoveBetaDownloadFolder()
            If Not IsDisposed Then MessageBox.Show(Me, "The beta installer could not be downloaded. Check the internet connection and try again.", "Download Beta",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            _downloads.Remove(ButtonDownloadBeta)
            cancelling.Dispose()
            If Not IsDisposed Then ButtonDownloadBeta.EndProgress()
        End Try

        If Not installing OrElse IsDisposed Then Return

        ' Ask before running the installer; a cancel removes the download folder.
        Dim ask = MessageBox.Show(Me, "The beta installer will now run and BriroVel will close." & ControlChars.NewLine & ControlChars.NewLine & "It reopens once the install has finished.", "Install Beta", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        If ask <> DialogResult.OK Then
            SystemToolsService.RemoveBetaDownloadFolder()
            Return
        End If
        Dim launchError As Exception = Nothing
        Try
            ' The installer runs silently and is asked to launch the app when done.
            ProcessRunner.LaunchTool(installer, "/silent", "/LAUNCH=1")
        Catch ex As Exception
            launchError = ex
        End Try
        If launchError IsNot Nothing Then
            MessageBox.Show(Me, "The beta installer could not be started.", "Install Beta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Application.Exit()
    End Sub

    ' Downloads the software database from the server, pausing the server watcher
    ' meanwhile. While the download runs the button reads "Cancel" and a click cancels
    ' it.
    Private Async Sub ButtonUpdateDatabase_Click(sender As Object, e As EventArgs) Handles ButtonUpdateDatabase.Click
        Dim existing As Threading.CancellationTokenSource = Nothing
        If _downloads.TryGetValue(ButtonUpdateDatabase, existing) Then
            existing.Cancel()
            Return
        End If

        Dim cancelling As New Threading.CancellationTokenSource()
        _downloads(ButtonUpdateDatabase) = cancelling
        ' The server watcher holds off while this download runs.
        ServerWatcher.Paused = True
        ButtonUpdateDatabase.BeginProgress("Cancel")
        Dim progress As New Progress(Of Integer)(Sub(percent) ButtonUpdateDatabase.ReportProgress(percent))
        Dim changed As Boolean
        Dim cancelled As OperationCanceledException = Nothing
        Dim failure As Exception = Nothing
        Try
            changed = Await UpdateService.RefreshServerDataAsync(progress, cancelling.Token)
            If IsDisposed Then Return

            If changed Then
                ' Re-check so the card shows the new version.
                CheckDatabaseVersionAsync()
                MessageBox.Show(Me, "The software database was updated from the server.", "Update Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(Me, "The database could not be updated. Check the internet connection and try again.", "Update Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As OperationCanceledException
            cancelled = ex
        Catch ex As Exception
            failure = ex
            If IsDisposed Then Return
            MessageBox.Show(Me, "The database could not be updated.", "Update Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            _downloads.Remove(ButtonUpdateDatabase)
            ' Let the server watcher run again.
            ServerWatcher.Paused = False
            cancelling.Dispose()
            If Not IsDisposed Then ButtonUpdateDatabase.EndProgress()
        End Try
    End Sub
#End Region

#Region "Desktop shortcuts"
    ' Creates a BriroVel icon on the desktop, then offers a Calsarex Search
    ' icon too.
    Private Async Sub ButtonCreateIxrorioIcon_Click(sender As Object, e As EventArgs) Handles ButtonCreateIxrorioIcon.Click
        Dim created = Await CreateShortcutFor("Calsarex Computers", Application.ExecutablePath, "BriroVel")
        If created AndAlso Not IsDisposed Then
            Await OfferSearchShortcut()
        End If
    End Sub

    ' Offers a Calsarex Search icon when the Calsarex Search client is there to be found.
    Private Async Function OfferSearchShortcut() As Threading.Tasks.Task
        Dim choice = AppPaths.FindSuiteExe("Calsarex Search.exe")
        If choice Is Nothing Then
            MessageBox.Show(Me, "Calsarex Search wasn't found on this computer, so no icon was offered for it." &
                            ControlChars.NewLine & ControlChars.NewLine &
                            "It ships with BriroVel and installs into the same folder, so this usually means an installation from before it was added.",
                            "Create Icon", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim answer = MessageBox.Show(Me, "Would you like a Calsarex Search icon as well?" &
                                     ControlChars.NewLine & ControlChars.NewLine &
                                     "Calsarex Search finds files, folders, apps and text inside documents on this computer.",
                                     "Create Icon", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer = DialogResult.Yes Then
            Await CreateShortcutFor("Calsarex Search", choice, "Calsarex Search")
        End If
    End Function

    ' Applies the suggested desktop repair and then retries the shortcut. Returns True when
    ' that made a shortcut.
    Private Async Function RepairDesktopThenRetry(displayName As String, target As String, description As String) As Threading.Tasks.Task(Of Boolean)
        Dim suggested = DesktopRepair.Suggestion()
        Dim problem = DesktopRepair.Apply(suggested)
        If problem.Length > 0 Then
            MessageBox.Show(Me, "The desktop location could not be changed." &
                            ControlChars.NewLine & ControlChars.NewLine & problem &
                            ControlChars.NewLine & ControlChars.NewLine &
                            "It can be done by hand: right-click Desktop in File Explorer, choose Properties, then the Location tab, then Restore Default.",
                            "Create Icon", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Dim resulting = Await ShortcutService.CreateDesktopShortcutAsync(displayName, target, "", description)

        If IsDisposed Then Return resulting.Length > 0

        If resulting.Length = 0 Then
            MessageBox.Show(Me, DesktopRepair.Aftermath(suggested) & ControlChars.NewLine & ControlChars.NewLine &
                            "The shortcut still could not be created. Try the button again once Explorer has been restarted.",
                            "Create Icon", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            MessageBox.Show(Me, DesktopRepair.Aftermath(suggested) & ControlChars.NewLine & ControlChars.NewLine &
                            "The """ & displayName & """ shortcut has been placed there.",
                            "Create Icon", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return resulting.Length > 0
    End Function

    ' Creates, or replaces, a desktop shortcut and reports the outcome. Returns False
    ' when no shortcut was made or the user declined the desktop repair.
    Private Async Function CreateShortcutFor(displayName As String, target As String, description As String) As Threading.Tasks.Task(Of Boolean)
        ' The focused button, if any, is disabled while the shortcut is made.
        Dim made = TryCast(ActiveControl, Button)
        If made IsNot Nothing Then made.Enabled = False
        Try
            ' A desktop that cannot hold a shortcut is explained first, with an offer to
            ' repair it.
            Dim problem = DesktopTrouble.Explain()
            If problem.Length > 0 Then
                Dim shown = AppPaths.ShellDesktop()
                If shown.Length = 0 OrElse IO.Directory.Exists(shown) Then
                    ' No repair to offer.
                    MessageBox.Show(Me, "The shortcut cannot be put on the desktop." & ControlChars.NewLine & ControlChars.NewLine & problem, "Create Icon", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
                Dim ask = MessageBox.Show(Me, "The shortcut cannot be put on the desktop." & ControlChars.NewLine & ControlChars.NewLine & problem &
                                          ControlChars.NewLine & ControlChars.NewLine &
                                          "Would you like this fixed now?" & ControlChars.NewLine & ControlChars.NewLine &
                                          DesktopRepair.Describe(DesktopRepair.Suggestion()), "Create Icon", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If ask <> DialogResult.Yes Then Return False
                Return Await RepairDesktopThenRetry(displayName, target, description)
            End If

            Dim result = Await ShortcutService.CreateDesktopShortcutAsync(displayName, target, "", description)

            ' If the view has closed, only report whether a shortcut was made.
            If IsDisposed Then Return result.Length > 0

            If result.Length = 0 Then
                MessageBox.Show(Me, "The desktop shortcut could not be created.", "Create Icon", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            Else
                Dim desktop = IO.Path.GetDirectoryName(result)
                If String.Equals(desktop, AppPaths.ShellDesktop(), StringComparison.OrdinalIgnoreCase) Then
                    ' On the desktop, as was tried.
                    MessageBox.Show(Me, "A """ & displayName & """ shortcut was placed on the desktop.", "Create Icon", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' The shortcut was saved somewhere else; explain where and offer the
                    ' desktop repair.
                    Dim repairAnswer = MessageBox.Show(Me, "The shortcut could not be put on the desktop, so it was saved here instead:" &
                                              ControlChars.NewLine & ControlChars.NewLine & result &
                                              ControlChars.NewLine & ControlChars.NewLine &
                                              DesktopTrouble.Explain() &
                                              ControlChars.NewLine & ControlChars.NewLine &
                                              "Would you like this fixed now?" & ControlChars.NewLine & ControlChars.NewLine &
                                              DesktopRepair.Describe(DesktopRepair.Suggestion()), "Create Icon", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If repairAnswer = DialogResult.Yes Then Await RepairDesktopThenRetry(displayName, target, description)
                End If
                Return True
            End If
        Finally
            If made IsNot Nothing AndAlso Not IsDisposed Then made.Enabled = True
        End Try
    End Function
#End Region

    Private Structure BannerEntry
        Public Card As Panel
        Public Icon As ServiceIcon
        Public Title As Label
        Public Info As Label
        Public Buttons As Button()
    End Structure

End Class
