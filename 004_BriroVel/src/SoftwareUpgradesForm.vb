' Shows a window that lists software items from SoftwareUpdaterService as rows. From it the user
' can download and run installers one at a time or as a checked batch, uninstall extra copies,
' remove leftover folders and launch installed programs. Each row is a Panel, and its controls and
' item are tracked in parallel dictionaries keyed by that Panel; PopulateList clears and refills
' them together. A four-second timer and window activation call SyncList, which rebuilds the rows
' only when the fetched list differs and carries the checked selection across the rebuild. The
' _busy flag lets only one download, install or uninstall run at a time, and SetBusyUi disables
' the other controls meanwhile. Theme changes recolour everything through RestyleForm, and
' ResizeRows lays each row out again whenever the list resizes.
Imports System.ComponentModel

Partial Friend Class SoftwareUpgradesForm

    ''' <summary>
    ''' Holds a single WinGet window. OpenWinGet reuses it while it is not disposed, and its
    ''' FormClosed handler sets the field back to Nothing so the next click creates a new one.
    ''' </summary>
    Private _wingetForm As WinGetUpdatesForm

    Private Const ChangeLogUrl As String = "https://downloads.example/download/ixrorio/changelog.htm"

    ''' <summary>
    ''' Maps an item key to an action that sets the progress percentage painted on that row's verb
    ''' button; -1 returns the button to normal painting. BuildRow fills it, PopulateList clears it,
    ''' and InstallAll drives it. If two items share a key, the later row's action replaces the
    ''' earlier one.
    ''' </summary>
    Private ReadOnly _rowProgress As New Dictionary(Of String, Action(Of Integer))()

    ''' <summary>
    ''' Holds each row's controls in the fixed order name label, version label, verb button, status
    ''' badge (indexes 0 to 3), as set by BuildRow. RestyleForm, RefreshRowStatuses, SetBusyUi and
    ''' ResizeRows all read these parts by index.
    ''' </summary>
    Private ReadOnly _rowParts As New Dictionary(Of Panel, Control())()
    ''' <summary>
    ''' These dictionaries are all keyed by the row Panel and cleared together in PopulateList. The
    ''' remove, run and leftover maps only have entries for rows that actually got those buttons, so
    ''' lookups use TryGetValue.
    ''' </summary>
    Private ReadOnly _rowItems As New Dictionary(Of Panel, SoftwareUpdaterService.SoftwareItem)()
    Private ReadOnly _rowChecks As New Dictionary(Of Panel, CheckBox)()
    Private ReadOnly _rowRemove As New Dictionary(Of Panel, Button)()
    Private ReadOnly _rowRun As New Dictionary(Of Panel, Button)()
    Private ReadOnly _rowLeftover As New Dictionary(Of Panel, Button)()

    ''' <summary>
    ''' Holds the LinkLabel's own colours, captured at construction so the light theme can restore
    ''' them after a dark theme has replaced them.
    ''' </summary>
    Private _defaultLinkColor, _defaultActiveLinkColor, _defaultVisitedLinkColor As Color
    ''' <summary>
    ''' Holds the list currently shown, in display order. It stays Nothing until the first
    ''' PopulateList, which keeps SyncList from running before then; HasChanges compares fresh data
    ''' against it position by position.
    ''' </summary>
    Private _items As List(Of SoftwareUpdaterService.SoftwareItem)
    ''' <summary>
    ''' Stays true while a single-row download or install, an uninstall wait or an InstallAll batch
    ''' runs. While it is set, SyncList, the other row actions and closing by the user are all
    ''' refused.
    ''' </summary>
    Private _busy As Boolean

    ''' <summary>
    ''' Is set only at the end of Load, so an Activated event raised before the rows exist does not
    ''' trigger SyncList.
    ''' </summary>
    Private _loaded As Boolean

    ''' <summary>
    ''' Is non-Nothing only while InstallAll runs. Its presence turns the next click on the install
    ''' button into a cancel request.
    ''' </summary>
    Private _installAllCts As Threading.CancellationTokenSource

    ''' <summary>
    ''' Fires Tick on the UI thread every four seconds once Load starts it. OnFormClosing stops and
    ''' disposes it.
    ''' </summary>
    Private ReadOnly _refreshTimer As New Timer()

    ''' <summary>
    ''' Is the narrowest text column, in unscaled pixels, that ResizeRows accepts beside the
    ''' buttons; below it the buttons move to their own line under the text.
    ''' </summary>
    Private Const MinimumTextWidth As Integer = 180

    ''' <summary>
    ''' These colours form the light-theme palette. Each one is used only when
    ''' ThemeManager.Current.IsDark is false; otherwise a colour from the current theme takes its
    ''' place.
    ''' </summary>
    Private Shared ReadOnly CalsarexBlue As Color = Color.FromArgb(43, 87, 154)

    Private Shared ReadOnly ContainerGray As Color = Color.FromArgb(224, 224, 224)

    Private Shared ReadOnly CardWhite As Color = Color.White

    Private Shared ReadOnly NameDark As Color = Color.FromArgb(28, 28, 28)

    Private Shared ReadOnly CheckGreen As Color = Color.FromArgb(22, 130, 54)

    Private Shared ReadOnly UpdateAmber As Color = Color.FromArgb(198, 128, 12)
    Private Shared ReadOnly MissingGray As Color = Color.FromArgb(120, 120, 120)

    Private Shared ReadOnly VersionPurple As Color = Color.FromArgb(122, 46, 138)

    Public Sub New()
        BuildLayout()
    End Sub

    Private Sub BuildLayout()
        Text = "IXRORIO | Software Upgrades"
        Try
            ' Uses the executable's associated icon. If extraction fails, the error is ignored and
            ' the form keeps its default icon.
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch ex As Exception

        End Try
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        MinimizeBox = True
        MaximizeBox = True
        ShowInTaskbar = True
        ' LogicalToDeviceUnits scales these sizes for the current DPI; for example, 640 logical
        ' pixels become 960 at 150% scaling.
        ClientSize = New Size(LogicalToDeviceUnits(640), LogicalToDeviceUnits(590))
        MinimumSize = New Size(LogicalToDeviceUnits(560), LogicalToDeviceUnits(506))
        BackColor = ContainerGray

        Dim header As New Panel With {
            .Dock = DockStyle.Top,
            .Height = LogicalToDeviceUnits(60),
            .BackColor = CalsarexBlue,
            .Tag = "theme:static",
            .TabIndex = 3
        }
        Dim title As New Label With {
            .Text = "Software Upgrades",
            .ForeColor = Color.White,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 15.75F, FontStyle.Bold),
            .AutoSize = False,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Tag = "theme:static"
        }
        ' These are starting bounds only; LayoutHeader replaces the title and status bounds from
        ' Load and on every header resize.
        title.SetBounds(20, 0, 340, 60)
        _headerStatus.Text = "Checking installed software…"
        _headerStatus.ForeColor = Color.White
        _headerStatus.BackColor = Color.Transparent
        _headerStatus.Font = New Font("Segoe UI", 11.0F)
        _headerStatus.AutoSize = False
        _headerStatus.TextAlign = ContentAlignment.MiddleRight
        _headerStatus.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        _headerStatus.SetBounds(header.Width - 340, 0, 320, 60)
        _headerStatus.Tag = "theme:static"
        header.Controls.Add(_headerStatus)
        header.Controls.Add(title)
        _header = header
        _title = title
        ' Re-lays out the title and status text whenever docking or a window resize changes the
        ' header's size.
        AddHandler header.SizeChanged, Sub(s, e) LayoutHeader()

        Dim subHeader As New Panel With {
            .Dock = DockStyle.Top,
            .Height = LogicalToDeviceUnits(72),
            .BackColor = ContainerGray,
            .Tag = "theme:static",
            .TabIndex = 0
        }
        _subHeader = subHeader
        AddHandler subHeader.SizeChanged, Sub(s, e) LayoutSubHeader()

        _installAll.Text = "Install Updates"
        _installAll.Size = ButtonSize(_installAll, 126)
        _installAll.TabIndex = 0
        _installAll.FlatStyle = FlatStyle.Flat
        _installAll.FlatAppearance.BorderSize = 0
        _installAll.BackColor = CalsarexBlue
        _installAll.ForeColor = Color.White
        _installAll.Tag = "theme:static"
        ' InstallAll either starts a batch or, if one is already running, cancels it.
        AddHandler _installAll.Click, Sub(s, e) InstallAll()
        ' The custom Paint handler draws over the standard button so its enabled and disabled
        ' colours follow the theme.
        AddHandler _installAll.Paint, AddressOf PaintInstallButton

        Dim changeLog As New LinkLabel With {
            .Text = "Update Database Change Log",
            .AutoSize = True,
            .Font = New Font("Segoe UI", 9.75!),
            .Location = New Point(14, 11),
            .Tag = "theme:static",
            .TabIndex = 1
        }
        _changeLog = changeLog
        _defaultLinkColor = changeLog.LinkColor
        _defaultActiveLinkColor = changeLog.ActiveLinkColor
        _defaultVisitedLinkColor = changeLog.VisitedLinkColor
        AddHandler changeLog.LinkClicked,
            Sub(s, e)
                ProcessRunner.OpenUrl(ChangeLogUrl)
            End Sub

        ' The database date is read once here; SyncList and PopulateList do not refresh it.
        _lastUpdated.Text = SoftwareUpdaterService.GetDatabaseUpdatedText()
        _lastUpdated.AutoSize = True
        _lastUpdated.Font = New Font("Segoe UI", 9.0!)
        _lastUpdated.ForeColor = Color.Black
        _lastUpdated.BackColor = Color.Transparent
        _lastUpdated.Tag = "theme:static"
        _lastUpdated.Location = New Point(14, 33)

        subHeader.Controls.Add(_installAll)
        subHeader.Controls.Add(changeLog)
        subHeader.Controls.Add(_lastUpdated)

        _list.Dock = DockStyle.Fill
        _list.TabIndex = 1
        _list.AutoScroll = True
        _list.FlowDirection = FlowDirection.TopDown
        _list.WrapContents = False
        _list.Padding = New Padding(8, 10, 8, 16)
        _list.BackColor = CardWhite
        _list.Tag = "theme:static"
        ' Any list resize runs ResizeRows, which re-wraps every row and then realigns the header
        ' and bottom buttons.
        AddHandler _list.Resize, Sub(s, e) ResizeRows()

        Dim bottom As New Panel With {
            .Dock = DockStyle.Bottom,
            .Height = LogicalToDeviceUnits(84),
            .BackColor = ContainerGray,
            .Tag = "theme:static",
            .TabIndex = 2
        }
        _bottom = bottom
        _closeButton.Text = "Close"
        _closeButton.Size = ButtonSize(_closeButton, 126)
        _closeButton.TabIndex = 2
        _closeButton.Tag = "theme:static"
        ' Close goes through OnFormClosing, which refuses a user close while _busy is set.
        AddHandler _closeButton.Click, Sub(s, e) Close()

        _openFolder.Text = "Open Downloads Folder"
        _openFolder.Size = ButtonSize(_openFolder, 170)
        _openFolder.TabIndex = 1
        _openFolder.Tag = "theme:static"
        AddHandler _openFolder.Click, Sub(s, e) OpenDownloadsFolder()

        _winget.Text = "WinGet"
        _winget.Size = ButtonSize(_winget, 110)
        _winget.TabIndex = 0
        _winget.Tag = "theme:static"
        _winget.FlatStyle = FlatStyle.Flat
        _winget.FlatAppearance.BorderColor = Color.FromArgb(0, 120, 215)
        _winget.FlatAppearance.BorderSize = 2
        AddHandler _winget.Click, Sub(s, e) OpenWinGet()

        ' A right click starts the WinGet upgrade-all console directly; a left click goes through
        ' the Click handler and opens the WinGet window instead.
        AddHandler _winget.MouseUp,
            Sub(s, e)
                If e.Button = MouseButtons.Right Then WinGetService.LaunchUpgradeAllConsole()
            End Sub

        Dim wingetTip As New ToolTip()
        wingetTip.SetToolTip(_winget, "Left click: open WinGet    |    Right click: Run WinGet (update all)")
        ' The button is hidden on server editions of Windows, and AlignActionButtons positions it
        ' only while it is visible.
        _winget.Visible = Not DeviceInfoService.IsServerOs()

        _status.SetBounds(20, 10, 400, 22)
        _status.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        _status.TextAlign = ContentAlignment.MiddleLeft
        _status.AutoEllipsis = True
        ' The status label uses AutoEllipsis and may cut long messages, so the tooltip always
        ' carries the full text.
        AddHandler _status.TextChanged, Sub() _statusTip.SetToolTip(_status, _status.Text)
        _status.Font = New Font("Segoe UI", 9.75!)
        _status.ForeColor = Color.FromArgb(88, 88, 88)
        _status.BackColor = Color.Transparent
        _status.Tag = "theme:static"
        bottom.Controls.Add(_status)
        bottom.Controls.Add(_winget)
        bottom.Controls.Add(_openFolder)
        bottom.Controls.Add(_closeButton)

        ' Docked controls are laid out from the last added to the first. So the bottom bar claims
        ' its space first, then the header takes the top, the sub header sits below it, and the
        ' list fills what remains.
        Controls.Add(_list)
        Controls.Add(subHeader)
        Controls.Add(header)
        Controls.Add(bottom)
    End Sub

    ''' <summary>
    ''' The order here matters. PopulateList builds the rows before RestyleForm, so the rows are
    ''' recoloured for the current theme. _loaded is set only after that, and the timer starts last,
    ''' so no sync runs against a half-built list.
    ''' </summary>
    Private Sub SoftwareUpgradesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LayoutHeader()
        LayoutSubHeader()
        PopulateList()
        ThemeManager.Register(Me)
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        RestyleForm()
        _loaded = True
        _refreshTimer.Interval = 4000 ' milliseconds (4 seconds)
        ' Each tick calls SyncList, which returns at once while an operation is busy or the window
        ' is hidden.
        AddHandler _refreshTimer.Tick, Sub(timerSender, timerArgs) SyncList()
        _refreshTimer.Start()
    End Sub

    Private Sub OnThemeChanged()
        RestyleForm()
    End Sub

    ''' <summary>
    ''' Reapplies theme colours to the window and to every row tracked in _rowParts, using the fixed
    ''' part indexes. A version label whose row has no item entry falls back to the Unknown status
    ''' colour.
    ''' </summary>
    Private Sub RestyleForm()
        BackColor = BarBackColor()
        _header.BackColor = HeaderBackColor()
        _title.ForeColor = Color.White
        _headerStatus.ForeColor = Color.White
        If _subHeader IsNot Nothing Then _subHeader.BackColor = BarBackColor()
        If _changeLog IsNot Nothing Then
            If Dark Then
                Dim t = ThemeManager.Current
                _changeLog.LinkColor = t.LinkColor
                _changeLog.ActiveLinkColor = t.Accent
                _changeLog.VisitedLinkColor = t.LinkColor
            Else
                _changeLog.LinkColor = _defaultLinkColor
                _changeLog.ActiveLinkColor = _defaultActiveLinkColor
                _changeLog.VisitedLinkColor = _defaultVisitedLinkColor
            End If
        End If
        _lastUpdated.ForeColor = LastUpdatedColor()
        _installAll.Invalidate()
        _list.BackColor = ListBackColor()
        If _bottom IsNot Nothing Then _bottom.BackColor = BarBackColor()
        _status.ForeColor = StatusTextColor()
        StyleActionButton(_closeButton)
        StyleActionButton(_openFolder)
        StyleActionButton(_winget)
        For Each kv In _rowParts
            Dim row As Panel = kv.Key
            Dim parts As Control() = kv.Value
            row.BackColor = RowBackColor()
            DirectCast(parts(0), Label).ForeColor = NameTextColor()

            Dim elementItem As SoftwareUpdaterService.SoftwareItem = Nothing
            DirectCast(parts(1), Label).ForeColor = If(_rowItems.TryGetValue(row, elementItem), VersionColor(elementItem), VersionColor(SoftwareUpdaterService.UpdateStatus.Unknown))

            StyleActionButton(DirectCast(parts(2), Button))
            Dim elementBtn As Button = Nothing
            If _rowRemove.TryGetValue(row, elementBtn) Then StyleActionButton(elementBtn)
            If _rowRun.TryGetValue(row, elementBtn) Then StyleActionButton(elementBtn)
            If _rowLeftover.TryGetValue(row, elementBtn) Then StyleActionButton(elementBtn)
        Next
        ' Recolours list panels that are not rows, which is the bottom spacer panel added by
        ' PopulateList.
        For Each ctl As Control In _list.Controls
            Dim bg = TryCast(ctl, Panel)
            If bg IsNot Nothing AndAlso Not _rowParts.ContainsKey(bg) Then
                bg.BackColor = ListBackColor()
            End If
        Next
        ' Repaints all child controls as well, so the custom-painted install button and the status
        ' badges pick up the new colours.
        Invalidate(True)
    End Sub

    ''' <summary>
    ''' Is read on every call, so each colour helper below follows the theme that is current at that
    ''' moment.
    ''' </summary>
    Private Shared ReadOnly Property Dark As Boolean
        Get
            Return ThemeManager.Current.IsDark
        End Get
    End Property

    Private Shared Function HeaderBackColor() As Color
        Return If(Dark, ThemeManager.Current.HeaderBack, CalsarexBlue)
    End Function

    Private Shared Function BarBackColor() As Color
        Return If(Dark, ThemeManager.Current.WindowBack, ContainerGray)
    End Function

    Private Shared Function ListBackColor() As Color
        Return If(Dark, ThemeManager.Current.WindowBack, CardWhite)
    End Function

    Private Shared Function RowBackColor() As Color
        Return If(Dark, ThemeManager.Current.Surface, CardWhite)
    End Function

    Private Shared Function NameTextColor() As Color
        Return If(Dark, ThemeManager.Current.TextPrimary, NameDark)
    End Function

    Private Shared Function StatusTextColor() As Color
        Return If(Dark, ThemeManager.Current.TextMuted, Color.FromArgb(88, 88, 88))
    End Function

    Private Shared Function LastUpdatedColor() As Color
        Return If(Dark, ThemeManager.Current.TextSecondary, Color.Black)
    End Function

    ''' <summary>
    ''' In dark mode the button becomes a flat button with theme colours and a one-pixel border. In
    ''' light mode it goes back to Standard style with system colours, and the flat border and hover
    ''' settings, though still set, no longer apply.
    ''' </summary>
    Private Shared Sub StyleActionButton(button As Button)
        If Dark Then
            Dim t = ThemeManager.Current
            button.FlatStyle = FlatStyle.Flat
            button.UseVisualStyleBackColor = False
            button.FlatAppearance.BorderSize = 1
            button.FlatAppearance.BorderColor = t.Border
            button.FlatAppearance.MouseOverBackColor = t.ButtonHover
            button.BackColor = t.ButtonBack
            button.ForeColor = t.ButtonText
        Else
            button.FlatStyle = FlatStyle.Standard
            button.BackColor = SystemColors.Control
            button.ForeColor = SystemColors.ControlText
            button.UseVisualStyleBackColor = True
        End If
    End Sub

    ''' <summary>
    ''' Mixes two colours channel by channel, where ratio 0 gives a and ratio 1 gives b; alpha is
    ''' dropped and the result is opaque. For example, blending (10, 20, 40) with (30, 60, 80) at
    ''' 0.5 gives (20, 40, 60). CInt rounds halves to even, so 12.5 becomes 12.
    ''' </summary>
    Private Shared Function Blend(a As Color, b As Color, ratio As Double) As Color
        Return Color.FromArgb(CInt(a.R + (CInt(b.R) - CInt(a.R)) * ratio),
                              CInt(a.G + (CInt(b.G) - CInt(a.G)) * ratio),
                              CInt(a.B + (CInt(b.B) - CInt(a.B)) * ratio))
    End Function

    ''' <summary>
    ''' Sizes the title to its measured text plus 6 pixels, and gives the status text everything to
    ''' its right, less a 20-pixel margin, never narrower than 40. With a 640-wide header and a
    ''' title measured at 234, the title is 240 wide, the status starts at 272 and is 348 wide.
    ''' </summary>
    Private Sub LayoutHeader()
        If _header Is Nothing OrElse _title Is Nothing Then Return
        Dim titleWidth As Integer = TextRenderer.MeasureText(_title.Text, _title.Font).Width + 6
        _title.SetBounds(20, 0, titleWidth, _header.Height)

        Dim statusLeft As Integer = _title.Right + 12
        Dim statusWidth As Integer = Math.Max(40, _header.ClientSize.Width - statusLeft - 20)
        _headerStatus.SetBounds(statusLeft, 0, statusWidth, _header.Height)
    End Sub

    ''' <summary>
    ''' Centres the change-log link and the date label as one block in the sub header, never closer
    ''' than 6 pixels to the top. With a 72-high sub header, a 17-high link and a 15-high date, the
    ''' block is 38 high, so the link sits at 17 and the date at 40. The install button is centred
    ''' vertically the same way; AlignActionButtons sets its horizontal position.
    ''' </summary>
    Private Sub LayoutSubHeader()
        If _subHeader Is Nothing OrElse _changeLog Is Nothing Then Return
        _changeLog.AutoSize = True
        _lastUpdated.AutoSize = True

        Dim totalHeight As Integer = _changeLog.Height + 6 + _lastUpdated.Height
        Dim topY As Integer = Math.Max(6, (_subHeader.Height - totalHeight) \ 2) + 0
        _changeLog.Location = New Point(20, topY)
        _lastUpdated.Location = New Point(20, _changeLog.Bottom + 6)

        If _installAll IsNot Nothing Then
            _installAll.Top = Math.Max(6, (_subHeader.Height - _installAll.Height) \ 2) + 0
        End If
    End Sub

    ''' <summary>
    ''' Returning to the window re-checks the installed software, but only after Load has finished.
    ''' </summary>
    Private Sub SoftwareUpgradesForm_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If Not _loaded Then Return
        SyncList()
    End Sub

    ''' <summary>
    ''' Does nothing while an operation runs, while the window is hidden, or before the first
    ''' population. When the fetched data differs, it rebuilds the rows and then reapplies the
    ''' previously checked keys. As a result, any row whose key was not checked before ends up
    ''' unchecked, including rows that BuildRow would have pre-checked.
    ''' </summary>
    Private Sub SyncList()
        If _busy OrElse Not Visible OrElse _items Is Nothing Then Return
        Dim fresh = OrderForDisplay(SoftwareUpdaterService.GetAvailableSoftware())
        If Not HasChanges(fresh) Then Return
        Dim keys = CheckedKeys()
        PopulateList(fresh)
        ApplyCheckedKeys(keys)
    End Sub

    ''' <summary>
    ''' Gives a single string for comparing version lists, for example {"1.2", "1.3"} becomes
    ''' "1.2|1.3". A missing item or list gives "", and the same versions in a different order count
    ''' as different.
    ''' </summary>
    Private Shared Function VersionsSignature(item As SoftwareUpdaterService.SoftwareItem) As String
        If item Is Nothing OrElse item.InstalledVersions Is Nothing Then Return ""
        Return String.Join("|", item.InstalledVersions)
    End Function

    ''' <summary>
    ''' Updates existing rows in place from fresh data, without rebuilding them, so controls that
    ''' SetBusyUi disabled stay disabled during a batch. A row changes only when its status,
    ''' installed version or version list differs. Only the badge, the version label and the verb
    ''' text are rewritten; rows whose key is missing from the fresh data are left alone. If keys
    ''' repeat, the last fresh item wins.
    ''' </summary>
    Private Sub RefreshRowStatuses()
        Dim latest As New Dictionary(Of String, SoftwareUpdaterService.SoftwareItem)()
        For Each item In SoftwareUpdaterService.GetAvailableSoftware()
            latest(item.Key) = item
        Next

        For Each row In New List(Of Panel)(_rowParts.Keys)
            Dim rowItem As SoftwareUpdaterService.SoftwareItem = Nothing
            Dim fresh As SoftwareUpdaterService.SoftwareItem = Nothing
            If Not _rowItems.TryGetValue(row, rowItem) Then Continue For
            If Not latest.TryGetValue(rowItem.Key, fresh) Then Continue For
            If fresh.Status = rowItem.Status AndAlso
               fresh.InstalledVersion = rowItem.InstalledVersion AndAlso
               VersionsSignature(fresh) = VersionsSignature(rowItem) Then Continue For
            _rowItems(row) = fresh
            Dim parts = _rowParts(row)
            Dim versionRef As Label = CType(parts(1), Label)
            Dim verb As Button = CType(parts(2), Button)
            Dim badgeRef As SoftwareStatusBadge = CType(parts(3), SoftwareStatusBadge)
            badgeRef.Status = fresh.Status
            badgeRef.NeedsAttention = fresh.LeftoverCount > 0
            versionRef.Text = VersionText(fresh)
            versionRef.ForeColor = VersionColor(fresh)
            verb.Text = ButtonText(fresh.Status)
        Next
        ' Recounts the pending updates from the refreshed _rowItems.
        UpdateHeaderCount()
    End Sub

    ''' <summary>
    ''' Compares the two lists position by position, so a change in count, in order, or in any
    ''' compared field of one item forces a rebuild. The display name and leftover count are not
    ''' compared.
    ''' </summary>
    Private Function HasChanges(fresh As List(Of SoftwareUpdaterService.SoftwareItem)) As Boolean
        If _items Is Nothing OrElse fresh.Count <> _items.Count Then Return True
        For i As Integer = 0 To fresh.Count - 1
            Dim a = fresh(i)
            Dim b = _items(i)
            If a.Key <> b.Key OrElse a.Status <> b.Status OrElse
               a.InstalledVersion <> b.InstalledVersion OrElse
               a.CurrentVersion <> b.CurrentVersion OrElse
               VersionsSignature(a) <> VersionsSignature(b) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Collects the item keys of every checked row, so the selection can survive PopulateList
    ''' replacing all the row controls.
    ''' </summary>
    Private Function CheckedKeys() As HashSet(Of String)
        Dim keys As New HashSet(Of String)()
        For Each kv In _rowChecks
            Dim rowItem As SoftwareUpdaterService.SoftwareItem = Nothing
            If kv.Value.Checked AndAlso _rowItems.TryGetValue(kv.Key, rowItem) Then keys.Add(rowItem.Key)
        Next
        Return keys
    End Function

    ''' <summary>
    ''' Checks exactly the rows whose keys are in the set. Setting Checked raises CheckedChanged,
    ''' which keeps the install button's enabled state in step.
    ''' </summary>
    Private Sub ApplyCheckedKeys(keys As HashSet(Of String))
        For Each kv In _rowChecks
            Dim rowItem As SoftwareUpdaterService.SoftwareItem = Nothing
            If _rowItems.TryGetValue(kv.Key, rowItem) Then kv.Value.Checked = keys.Contains(rowItem.Key)
        Next
    End Sub

    ''' <summary>
    ''' Throws away every row and its dictionary entries, then builds new rows from preFetched if
    ''' given, or from a fresh, ordered fetch otherwise. An empty result shows a message and
    ''' disables the install button. Otherwise it adds one row per item plus a spacer, then lays out
    ''' the rows, the header count and the install button state.
    ''' </summary>
    Private Sub PopulateList(Optional preFetched As List(Of SoftwareUpdaterService.SoftwareItem) = Nothing)
        ' The controls are copied out first because disposing them while enumerating the live
        ' collection would change it. With no controls, the array bound is -1 and the array is
        ' empty.
        Dim oldControls(_list.Controls.Count - 1) As Control
        _list.Controls.CopyTo(oldControls, 0)
        _list.Controls.Clear()
        For Each old As Control In oldControls
            DisposeWithFonts(old)
        Next
        _rowProgress.Clear()
        _rowParts.Clear()
        _rowItems.Clear()
        _rowChecks.Clear()
        _rowRemove.Clear()
        _rowRun.Clear()
        _rowLeftover.Clear()
        ' If() returns preFetched when it is not Nothing; SyncList passes a list that is already
        ' ordered.
        _items = If(preFetched, OrderForDisplay(SoftwareUpdaterService.GetAvailableSoftware()))
        If _items.Count = 0 Then
            _installAll.Enabled = False
            _headerStatus.Text = ""
            _list.Controls.Add(New Label() With {
                .Text = "The software list isn't available yet. It refreshes automatically from Calsarex Computers — please try again once the data file has updated.",
                .AutoSize = False,
                .Width = _list.ClientSize.Width - 16,
                .Height = 60,
                .Font = New Font("Segoe UI", 9.75!),
                .Tag = "theme:muted"
            })
        Else
            For Each item In _items
                _list.Controls.Add(BuildRow(item))
            Next
            ' This 16-pixel spacer keeps a gap below the last row. It is not in _rowParts, so
            ' ResizeRows only sets its width and RestyleForm recolours it as list background.
            _list.Controls.Add(New Panel() With {
                .Height = 16,
                .Margin = New Padding(0),
                .BackColor = ListBackColor(),
                .Tag = "theme:static"
            })
            ResizeRows()
            UpdateHeaderCount()
            UpdateInstallAllState()
        End If
    End Sub

    ''' <summary>
    ''' Disposes a control and then the fonts of that control and of its direct Label children,
    ''' because BuildRow gives each label its own new Font. The fonts are gathered before Dispose
    ''' and freed only afterwards, so they are not released while the controls are still using them.
    ''' Labels nested deeper than one level are not included.
    ''' </summary>
    Private Shared Sub DisposeWithFonts(ctl As Control)
        Dim fonts As New List(Of Font)()
        If TypeOf ctl Is Label Then fonts.Add(ctl.Font)
        For Each child As Control In ctl.Controls
            If TypeOf child Is Label Then fonts.Add(child.Font)
        Next
        ctl.Dispose()
        For Each f As Font In fonts
            f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Counts the rows whose item NeedsAction; for example, 3 gives "3 updates available" and 1
    ''' gives "1 update available". With no items it leaves the header text as PopulateList set it.
    ''' </summary>
    Private Sub UpdateHeaderCount()
        If _items Is Nothing OrElse _items.Count = 0 Then Return
        Dim withUpdate As Integer = 0
        For Each kv In _rowItems
            If kv.Value IsNot Nothing AndAlso kv.Value.NeedsAction Then withUpdate += 1
        Next
        If withUpdate = 0 Then
            _headerStatus.Text = "Your device is up to date!"
        Else
            _headerStatus.Text = withUpdate.ToString() & If(withUpdate = 1, " update available", " updates available")
        End If
    End Sub

    ''' <summary>
    ''' While busy, disables every verb button except the one whose item key matches cancellableKey
    ''' (case-insensitively), which stays clickable as a Cancel button. The extra buttons and the
    ''' checkboxes are disabled, and the install button stays enabled only when keepInstallAll is
    ''' set. When not busy, everything is re-enabled; checkboxes of DetectOnly items stay disabled.
    ''' </summary>
    Private Sub SetBusyUi(busy As Boolean, Optional cancellableKey As String = Nothing,
                          Optional keepInstallAll As Boolean = False)
        For Each kv In _rowParts
            Dim row As Panel = kv.Key
            Dim verb As Button = TryCast(kv.Value(2), Button)

            Dim isCancelButton As Boolean = False
            Dim rowItem As SoftwareUpdaterService.SoftwareItem = Nothing
            If Not String.IsNullOrEmpty(cancellableKey) AndAlso _rowItems.TryGetValue(row, rowItem) Then
                isCancelButton = String.Equals(rowItem.Key, cancellableKey, StringComparison.OrdinalIgnoreCase)
            End If

            If verb IsNot Nothing Then verb.Enabled = If(busy, isCancelButton, True)
            Dim extra As Button = Nothing
            If _rowRemove.TryGetValue(row, extra) Then extra.Enabled = Not busy
            If _rowRun.TryGetValue(row, extra) Then extra.Enabled = Not busy
            If _rowLeftover.TryGetValue(row, extra) Then extra.Enabled = Not busy
            Dim cb As CheckBox = Nothing
            ' Each row in _rowChecks also has an entry in _rowItems, because BuildRow adds both,
            ' so the indexer does not fail here.
            If _rowChecks.TryGetValue(row, cb) Then cb.Enabled = Not busy AndAlso Not _rowItems(row).DetectOnly
        Next
        _winget.Enabled = Not busy
        If busy Then
            _installAll.Enabled = keepInstallAll
            _installAll.Invalidate()
        Else
            ' UpdateInstallAllState returns early while _busy is true, so callers must clear _busy
            ' before calling SetBusyUi(False), or the install button stays disabled.
            UpdateInstallAllState()
        End If
    End Sub

    ''' <summary>
    ''' Enables the install button only when at least one row is checked, and skips the check while
    ''' an operation runs.
    ''' </summary>
    Private Sub UpdateInstallAllState()
        If _busy Then Return
        Dim any As Boolean = False
        For Each cb In _rowChecks.Values
            If cb.Checked Then
                any = True
                Exit For
            End If
        Next
        _installAll.Enabled = any
        _installAll.Invalidate()
    End Sub

    ''' <summary>
    ''' Builds the display order in three passes: first UpdateAvailable, then UpToDate and Unknown,
    ''' then NotInstalled items that are not UpdateOnly. Order within each group is kept. For
    ''' example, [A not installed, B up to date, C update available, D not installed and UpdateOnly]
    ''' becomes [C, B, A]. An item whose status matches none of the four passes is left out.
    ''' </summary>
    Private Shared Function OrderForDisplay(items As List(Of SoftwareUpdaterService.SoftwareItem)) As List(Of SoftwareUpdaterService.SoftwareItem)
        Dim result As New List(Of SoftwareUpdaterService.SoftwareItem)()
        For Each item In items
            If item.Status = SoftwareUpdaterService.UpdateStatus.UpdateAvailable Then result.Add(item)
        Next
        For Each item In items
            If item.Status = SoftwareUpdaterService.UpdateStatus.UpToDate OrElse item.Status = SoftwareUpdaterService.UpdateStatus.Unknown Then result.Add(item)
        Next
        For Each item In items
            If item.UpdateOnly Then Continue For
            If item.Status = SoftwareUpdaterService.UpdateStatus.NotInstalled Then result.Add(item)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Paints the whole install button by hand: a solid background, centred text and a darker
    ''' one-pixel border. When disabled, light mode uses a fixed paler blue and dark mode mixes the
    ''' accent halfway into the window background.
    ''' </summary>
    Private Sub PaintInstallButton(sender As Object, e As PaintEventArgs)
        Dim btn As Button = CType(sender, Button)
        Dim bg, fg As Color
        If Dark Then
            Dim t = ThemeManager.Current
            bg = If(btn.Enabled, t.Accent, Blend(t.Accent, t.WindowBack, 0.5))
            fg = t.AccentText
        Else
            bg = If(btn.Enabled, CalsarexBlue, Color.FromArgb(133, 153, 189))
            fg = Color.White
        End If
        Using bgBrush As New SolidBrush(bg)
            e.Graphics.FillRectangle(bgBrush, btn.ClientRectangle)
        End Using
        TextRenderer.DrawText(e.Graphics, btn.Text, btn.Font, btn.ClientRectangle, fg,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        Using pen As New Pen(ControlPaint.Dark(bg))
            Dim r As Rectangle = btn.ClientRectangle
            ' DrawRectangle draws one pixel beyond the rectangle's width and height, so shrinking
            ' by one keeps the border inside the button.
            r.Width -= 1
            r.Height -= 1
            e.Graphics.DrawRectangle(pen, r)
        End Using
    End Sub

    ''' <summary>
    ''' Turns the button into a progress bar: a track, a fill proportional to progress clamped to
    ''' 0-100, and a border. The text is drawn twice, the second time clipped to the filled part in
    ''' a contrasting colour, so it stays readable across the edge of the fill. A 126-wide button at
    ''' 40% gets a fill 50 pixels wide, since CInt(50.4) is 50.
    ''' </summary>
    Private Shared Sub PaintButtonProgress(btn As Button, g As Graphics, progress As Integer)
        Dim t = ThemeManager.Current
        Dim trackColor As Color = If(Dark, t.SurfaceAlt, Color.FromArgb(224, 228, 233))
        Dim fillColor As Color = If(Dark, t.Accent, CalsarexBlue)
        Dim borderColor As Color = If(Dark, t.Border, Color.FromArgb(150, 155, 162))
        Dim textColor As Color = If(Dark, t.TextPrimary, Color.FromArgb(45, 45, 45))
        Dim textOverFill As Color = If(Dark, t.AccentText, Color.White)

        Dim r As Rectangle = btn.ClientRectangle
        Dim pct As Integer = Math.Min(100, Math.Max(0, progress))
        Dim filledWidth As Integer = CInt(r.Width * pct / 100.0)

        Using trackBrush As New SolidBrush(trackColor)
            g.FillRectangle(trackBrush, r)
        End Using

        Using fillBrush As New SolidBrush(fillColor)
            g.FillRectangle(fillBrush, New Rectangle(r.X, r.Y, filledWidth, r.Height))
        End Using

        Using borderPen As New Pen(borderColor)
            g.DrawRectangle(borderPen, r.X, r.Y, r.Width - 1, r.Height - 1)
        End Using

        Using sf As New StringFormat() With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Center
        }
            Dim rectF As New RectangleF(r.X, r.Y, r.Width, r.Height)
            Using normalText As New SolidBrush(textColor)
                g.DrawString(btn.Text, btn.Font, normalText, rectF, sf)
            End Using
            g.SetClip(New RectangleF(r.X, r.Y, filledWidth, r.Height))
            Using invertedText As New SolidBrush(textOverFill)
                g.DrawString(btn.Text, btn.Font, invertedText, rectF, sf)
            End Using
            g.ResetClip()
        End Using
    End Sub

    ''' <summary>
    ''' Builds one row panel for an item and records it in the row dictionaries. The width-10 label
    ''' bounds are placeholders that ResizeRows replaces. The verb button's click handler runs a
    ''' single download and install, using local variables that its closures share.
    ''' </summary>
    Private Function BuildRow(item As SoftwareUpdaterService.SoftwareItem) As Panel
        Dim row As New Panel With {
            .Height = LogicalToDeviceUnits(60),
            .Margin = New Padding(0, 0, 0, LogicalToDeviceUnits(6)),
            .BorderStyle = BorderStyle.FixedSingle,
            .BackColor = RowBackColor(),
            .Tag = "theme:static"
        }

        ' Only items that are not DetectOnly can be checked, and rows start checked only when an
        ' update is available.
        Dim check As New CheckBox With {
            .Size = New Size(LogicalToDeviceUnits(20), LogicalToDeviceUnits(20)),
            .BackColor = Color.Transparent,
            .AutoSize = False,
            .Enabled = Not item.DetectOnly,
            .Checked = Not item.DetectOnly AndAlso item.Status = SoftwareUpdaterService.UpdateStatus.UpdateAvailable
        }
        check.SetBounds(14, 20, 20, 20)
        check.Tag = "theme:static"
        AddHandler check.CheckedChanged, Sub(s, e) UpdateInstallAllState()

        Dim badge As New SoftwareStatusBadge With {
            .Status = item.Status,
            .NeedsAttention = item.LeftoverCount > 0
        }
        badge.SetBounds(40, 15, 30, 30)
        badge.Tag = "theme:static"

        Dim name As New Label With {
            .Text = item.DisplayName,
            .ForeColor = NameTextColor(),
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 10.5F, FontStyle.Bold),
            .AutoSize = False
        }
        name.SetBounds(78, 10, 10, 22)
        name.Tag = "theme:static"

        Dim version As New Label With {
            .Text = VersionText(item),
            .ForeColor = VersionColor(item),
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 9.5F),
            .AutoSize = False
        }
        version.SetBounds(78, 32, 10, 18)
        version.Tag = "theme:static"

        Dim verb As New Button With {
            .Text = ButtonText(item.Status)
        }
        verb.Size = ButtonSize(verb, 126)
        verb.Tag = "theme:static"
        StyleActionButton(verb)

        ' DetectOnly rows keep a hidden verb button, so it stays in _rowParts and ResizeRows can
        ' still lay it out.
        verb.Visible = Not item.DetectOnly

        ' Progress value shared by the paint handler, the click handler and the _rowProgress
        ' action. -1 leaves the normal button look; 0 to 100 paints the progress bar over it.
        Dim progressPct As Integer = -1

        AddHandler verb.Paint,
            Sub(s, e)
                If progressPct >= 0 Then PaintButtonProgress(verb, e.Graphics, progressPct)
            End Sub

        ' Lets InstallAll show progress on this row's button without reaching into the row's local
        ' variables.
        _rowProgress(item.Key) = Sub(p)
                                     progressPct = p
                                     verb.Invalidate()
                                 End Sub

        ' cts is non-Nothing only while this row's download runs, and a second click then cancels
        ' it. isStopping drops progress reports that arrive after a cancel. installing makes
        ' clicks do nothing during the install phase, which cannot be cancelled.
        Dim cts As Threading.CancellationTokenSource = Nothing
        Dim isStopping As Boolean = False
        Dim installing As Boolean = False

        AddHandler verb.Click,
            Async Sub(s, e)
                If installing Then Return
                ' Cancels and restores the button at once. The awaiting code below still finishes
                ' through its Catch and Finally blocks, which dispose and clear cts.
                If cts IsNot Nothing Then
                    isStopping = True
                    cts.Cancel()
                    progressPct = -1
                    verb.Text = ButtonText(item.Status)
                    verb.Invalidate()
                    Return
                End If
                If _busy Then Return
                _busy = True
                isStopping = False
                ' Passing this item's key keeps only this verb enabled, so it can serve as the
                ' Cancel button.
                SetBusyUi(True, item.Key, keepInstallAll:=False)
                cts = New Threading.CancellationTokenSource()
                verb.Text = "Cancel"
                progressPct = 0
                verb.Invalidate()
                _status.Text = item.DisplayName & ": downloading…"
                ' The Progress object is created on the UI thread, so each report runs there and
                ' can repaint the button directly.
                Dim report As New Progress(Of Integer)(
                    Sub(p)
                        If isStopping Then Return
                        progressPct = p
                        verb.Invalidate()
                    End Sub)
                Dim downloadOk As Boolean = False
                Dim keptElsewhere As Boolean = False
                Try
                    Dim downloadedPath As String = Await SoftwareUpdaterService.DownloadAsync(item, report, cts.Token)
                    ' The installer may be about to replace something that is running,
                    ' so end it first and keep its files free for the installer.
                    installing = True
                    progressPct = -1
                    verb.Text = "Installing…"
                    verb.Invalidate()

                    ' Called without a key this time, so the verb is disabled too while the
                    ' installer runs.
                    SetBusyUi(busy:=True)

                    ' The flag holds whether EndTaskBeforeInstall reported closing running
                    ' instances of the app; only then is the app started again after the installer
                    ' exits.
                    Dim installWasElevated As Boolean = Await EndTaskBeforeInstall(item)
                    _status.Text = item.DisplayName & ": installing…"
                    Await SoftwareUpdaterService.RunInstallerAndWaitAsync(downloadedPath)
                    If installWasElevated Then ReopenAfterInstall(item)
                    downloadOk = True
                    ' When the downloads could not be kept on the Desktop, say where they went instead.
                    Dim savedTo As String = SoftwareUpdaterService.DownloadFolder
                    ' Compares the parent of the download folder with the desktop path, ignoring
                    ' case. For example, a folder directly on the desktop counts as kept in place;
                    ' any other location triggers the longer message.
                    keptElsewhere = Not String.Equals(IO.Path.GetDirectoryName(savedTo), AppPaths.ShellDesktop(), StringComparison.OrdinalIgnoreCase)
                    If keptElsewhere Then
                        _status.Text = item.DisplayName & ": installed — files kept in " & savedTo & "  (" & DesktopTrouble.ShortExplanation() & ")"
                    End If
                Catch ex As OperationCanceledException
                    _status.Text = item.DisplayName & ": cancelled"
                Catch ex As Exception
                    ' Any failure other than a cancel, whether it came from the download or from
                    ' the install steps, is logged with the URL and folder and shown as a failed
                    ' download.
                    CrashLog.RecordHandled("Download failed: " & item.DisplayName &
                        " · url=" & item.EffectiveUrl &
                        " · folder=" & SoftwareUpdaterService.DownloadFolder, ex)
                    _status.Text = item.DisplayName & ": download failed — " & ex.Message
                Finally
                    ' Resetting these lets the next click start a new download instead of acting
                    ' as a cancel.
                    cts.Dispose()
                    cts = Nothing
                    installing = False
                End Try
                ' _busy is cleared before PopulateList and SetBusyUi, so UpdateInstallAllState can
                ' run again afterwards.
                _busy = False
                If downloadOk Then
                    If Not keptElsewhere Then _status.Text = item.DisplayName & ": done — re-checking versions…"
                    ' On success, the whole list is rebuilt to show the new versions, which
                    ' disposes this row. SetBusyUi below then acts on the new rows.
                    PopulateList()
                Else
                    progressPct = -1
                    verb.Text = ButtonText(item.Status)
                    verb.Invalidate()
                End If
                SetBusyUi(busy:=False)
            End Sub

        ' The leftover button appears only for items with leftover folders. It asks for
        ' confirmation, with No as the default, then reports full, partial or no removal. The list
        ' is rebuilt only when something was removed.
        If item.LeftoverCount > 0 Then
            Dim leftover As New Button With {.Text = "Remove Leftover…"}
            leftover.Size = ButtonSize(leftover, 126)
            leftover.Tag = "theme:static"
            StyleActionButton(leftover)
            AddHandler leftover.Click,
                Sub(s, e)
                    If _busy Then Return
                    Dim folders As List(Of String) = item.LeftoverFolders
                    If folders.Count = 0 Then Return
                    Dim answer As DialogResult = MessageBox.Show(Me,
                        item.DisplayName & " has files left behind by an earlier version." &
                        vbCrLf & vbCrLf & String.Join(vbCrLf, folders) & vbCrLf & vbCrLf &
                        "Nothing in the registry points at " & If(folders.Count = 1, "this folder", "these folders") &
                        ", so Windows will not remove " & If(folders.Count = 1, "it", "them") & "." &
                        vbCrLf & vbCrLf & "Delete permanently?",
                        "BriroVel", MessageBoxButtons.YesNo,
                        MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                    If answer <> DialogResult.Yes Then Return
                    Dim removed As List(Of String) = SoftwareUpdaterService.RemoveLeftovers(item)
                    ' For example, three folders with two removed gives "removed 2 of 3 — the rest
                    ' are in use".
                    If removed.Count = folders.Count Then
                        _status.Text = item.DisplayName & ": removed " & removed.Count.ToString() &
                            If(removed.Count = 1, " leftover folder.", " leftover folders.")
                    ElseIf removed.Count > 0 Then
                        _status.Text = item.DisplayName & ": removed " & removed.Count.ToString() &
                            " of " & folders.Count.ToString() & " — the rest are in use."
                    Else
                        MessageBox.Show(Me,
                            "The leftover files could not be removed. A program may still be using them, or " &
                            "they may need a restart before Windows will let them go.",
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If
                    PopulateList()
                End Sub
            row.Controls.Add(leftover)
            _rowLeftover(row) = leftover
        End If

        ' Launch failures are reported only in the status text.
        If item.CanRun Then
            Dim runBtn As New Button With {.Text = "Run"}
            runBtn.Size = ButtonSize(runBtn, 76)
            runBtn.Tag = "theme:static"
            StyleActionButton(runBtn)
            AddHandler runBtn.Click,
                Sub(s, e)
                    If Not SoftwareUpdaterService.LaunchInstalledApp(item) Then
                        _status.Text = item.DisplayName & ": could not be opened"
                    End If
                End Sub
            row.Controls.Add(runBtn)
            _rowRun(row) = runBtn
        End If

        ' Offered only for items with several versions whose copies can be removed. The picker
        ' dialog starts the uninstaller, and this form waits for that process to exit, then
        ' rebuilds the list.
        If item.HasMultipleVersions AndAlso item.CanRemoveCopies Then
            Dim remove As New Button With {.Text = "Uninstall…"}
            remove.Size = ButtonSize(remove, 106)
            remove.Tag = "theme:static"
            StyleActionButton(remove)
            AddHandler remove.Click,
                Async Sub(s, e)
                    If _busy Then Return
                    Dim picker As Process = Nothing
                    Using dialog As New UninstallPickerForm(item.DisplayName, item.Installs)
                        ' Cancelling the dialog returns before _busy is set, so nothing changes.
                        If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                        picker = dialog.StartedProcess
                    End Using
                    _busy = True
                    SetBusyUi(busy:=True)
                    _status.Text = item.DisplayName & ": uninstalling…"
                    Try
                        ' Errors while waiting are ignored; the Finally block still clears the
                        ' busy state and disposes the process.
                        If picker IsNot Nothing Then Await picker.WaitForExitAsync()
                    Catch ex As Exception

                    Finally
                        _busy = False
                        SetBusyUi(busy:=False)
                        If picker IsNot Nothing Then picker.Dispose()
                    End Try
                    ' The form may have been disposed during the wait, because only user-initiated
                    ' closes are refused while busy.
                    If IsDisposed Then Return
                    _status.Text = item.DisplayName & ": re-checking versions…"
                    PopulateList()
                End Sub
            row.Controls.Add(remove)
            _rowRemove(row) = remove
        End If

        row.Controls.Add(check)
        row.Controls.Add(badge)
        row.Controls.Add(name)
        row.Controls.Add(version)
        row.Controls.Add(verb)

        ' This index order (name, version, verb, badge) is what every other method expects.
        _rowParts(row) = New Control() {name, version, verb, badge}
        _rowItems(row) = item
        _rowChecks(row) = check

        Return row
    End Function

    ''' <summary>
    ''' Leftover folders take priority and colour the version text as a warning, whatever the
    ''' status.
    ''' </summary>
    Private Shared Function VersionColor(item As SoftwareUpdaterService.SoftwareItem) As Color
        If item.LeftoverCount > 0 Then Return If(Dark, ThemeManager.Current.WarningText, UpdateAmber)
        Return VersionColor(item.Status)
    End Function

    Private Shared Function VersionColor(status As SoftwareUpdaterService.UpdateStatus) As Color
        Dim t = ThemeManager.Current
        Select Case status
            Case SoftwareUpdaterService.UpdateStatus.UpdateAvailable : Return If(Dark, t.WarningText, UpdateAmber)
            Case SoftwareUpdaterService.UpdateStatus.NotInstalled : Return If(Dark, t.TextMuted, MissingGray)
            Case SoftwareUpdaterService.UpdateStatus.Unknown : Return If(Dark, t.TextMuted, MissingGray)
            Case Else : Return If(Dark, t.TextSecondary, VersionPurple)
        End Select
    End Function

    ''' <summary>
    ''' Builds the version line, for example "Installed v1.2  •  Update to v1.3", or "Not installed
    ''' •  latest v2.0". Unknown status has three cases: DetectOnly items, items with no published
    ''' version, and items whose published version could not be read. In VB, comparing a Nothing
    ''' string with "" gives True, so a missing version is treated as empty here.
    ''' </summary>
    Private Shared Function VersionText(item As SoftwareUpdaterService.SoftwareItem) As String
        Select Case item.Status
            Case SoftwareUpdaterService.UpdateStatus.NotInstalled
                Return "Not installed" & If(item.CurrentVersion <> "", "  •  latest v" & item.CurrentVersion, "")
            Case SoftwareUpdaterService.UpdateStatus.Unknown
                If item.DetectOnly Then _
                    Return If(item.InstalledVersion <> "", "Installed v" & item.InstalledVersion, "Installed") &
                           "  •  updates through its own updater" & MultipleVersionsNote(item)
                Return If(item.InstalledVersion <> "", "Installed v" & item.InstalledVersion, "Installed") &
                       "  •  " & If(item.CurrentVersion = "", "no version published — check IXRORIOData.ini",
                                       "published version unreadable: " & item.CurrentVersion) &
                       MultipleVersionsNote(item)
            Case SoftwareUpdaterService.UpdateStatus.UpdateAvailable
                Return "Installed v" & item.InstalledVersion & "  •  Update to v" & item.CurrentVersion &
                       MultipleVersionsNote(item)
            Case Else
                If item.IsAheadOfDatabase Then
                    Return "Installed v" & item.InstalledVersion & "  •  newer than the database (v" & item.CurrentVersion & ")" &
                           MultipleVersionsNote(item)
                End If
                Return If(item.InstalledVersion <> "", "Installed v" & item.InstalledVersion, "Installed") &
                       MultipleVersionsNote(item)
        End Select
    End Function

    ''' <summary>
    ''' Adds a note for items with several versions. It lists the versions when more than one is
    ''' known, otherwise it gives the copy count, and it appends the leftover count when above zero.
    ''' Versions {"1.0", "2.0"} with one leftover give "  •  2 versions installed: v1.0, v2.0 (1
    ''' leftover)".
    ''' </summary>
    Private Shared Function MultipleVersionsNote(item As SoftwareUpdaterService.SoftwareItem) As String
        If Not item.HasMultipleVersions Then Return ""
        Dim countText As String
        If item.InstalledVersions IsNot Nothing AndAlso item.InstalledVersions.Count > 1 Then
            countText = item.InstalledVersions.Count.ToString() & " versions installed: v" &
                        String.Join(", v", item.InstalledVersions)
        Else
            countText = item.CopyCount.ToString() & " copies installed"
        End If
        Select Case item.LeftoverCount
            Case 1 : countText &= " (1 leftover)"
            Case Is > 1 : countText &= " (" & item.LeftoverCount.ToString() & " leftover)"
        End Select
        Return "  •  " & countText
    End Function

    ''' <summary>
    ''' Any status other than NotInstalled and UpdateAvailable, Unknown included, shows "Reinstall".
    ''' </summary>
    Private Shared Function ButtonText(status As SoftwareUpdaterService.UpdateStatus) As String
        Select Case status
            Case SoftwareUpdaterService.UpdateStatus.NotInstalled : Return "Install"
            Case SoftwareUpdaterService.UpdateStatus.UpdateAvailable : Return "Update"
            Case Else : Return "Reinstall"
        End Select
    End Function

    ''' <summary>
    ''' Restarts an app that was closed for its install; whether the launch succeeds is not checked.
    ''' </summary>
    Private Sub ReopenAfterInstall(item As SoftwareUpdaterService.SoftwareItem, Optional prefix As String = "")
        _status.Text = prefix & item.DisplayName & ": reopening…"
        SoftwareUpdaterService.LaunchInstalledApp(item)
    End Sub

    ''' <summary>
    ''' Scrolls to the first row whose item key matches, ignoring case; a failed scroll is ignored.
    ''' </summary>
    Private Sub ScrollRowIntoView(item As SoftwareUpdaterService.SoftwareItem)
        If item Is Nothing Then Return
        For Each kv In _rowItems
            If kv.Value Is Nothing Then Continue For
            If Not String.Equals(kv.Value.Key, item.Key, StringComparison.OrdinalIgnoreCase) Then Continue For
            Try
                _list.ScrollControlIntoView(kv.Key)
            Catch ex As Exception

            End Try
            Return
        Next
    End Sub

    ''' <summary>
    ''' When the list's scrollbar is hidden, its width is still subtracted, so rows keep the same
    ''' width whether or not it appears. For example, a client width of 624 with 16 of padding and a
    ''' 17-pixel scrollbar gives rows 591 wide. Controls that are not panels, such as the empty-list
    ''' message, only get the width.
    ''' </summary>
    Private Sub ResizeRows()
        Dim splW As Integer = If(_list.VerticalScroll.Visible, 0, SystemInformation.VerticalScrollBarWidth)
        Dim rowWidth As Integer = Math.Max(200, _list.ClientSize.Width - _list.Padding.Horizontal - splW)
        For Each ctl As Control In _list.Controls
            Dim row = TryCast(ctl, Panel)
            If row Is Nothing Then
                ctl.Width = rowWidth
                Continue For
            End If
            row.Width = rowWidth

            Dim parts As Control() = Nothing
            If Not _rowParts.TryGetValue(row, parts) Then Continue For
            Dim nameCol As Control = parts(0)
            Dim versionCol As Control = parts(1)
            Dim verb As Control = parts(2)
            Dim badgeCol As Control = parts(3)
            Dim textX As Integer = LogicalToDeviceUnits(78)
            Dim pad As Integer = LogicalToDeviceUnits(10)
            Dim gap As Integer = LogicalToDeviceUnits(2)
            Dim vpad As Integer = LogicalToDeviceUnits(10)
            Dim rightPad As Integer = LogicalToDeviceUnits(20)
            Dim buttonGap As Integer = LogicalToDeviceUnits(8)

            Dim removeCol As Button = Nothing
            _rowRemove.TryGetValue(row, removeCol)
            Dim runCol As Button = Nothing
            _rowRun.TryGetValue(row, runCol)
            Dim leftoverCol As Button = Nothing
            _rowLeftover.TryGetValue(row, leftoverCol)
            Dim removeW As Integer = If(removeCol Is Nothing, 0, removeCol.Width + buttonGap)
            Dim runW As Integer = If(runCol Is Nothing, 0, runCol.Width + buttonGap)
            Dim leftoverW As Integer = If(leftoverCol Is Nothing, 0, leftoverCol.Width + buttonGap)
            Dim buttonW As Integer = verb.Width + removeW + runW + leftoverW
            ' Example at 96 DPI: with rowWidth 591 and a 126 verb plus an 84 Run slot, 591 - 210 -
            ' 78 - 20 = 283, which is at least 180, so everything stays on one line and the text
            ' is 283 wide. With rowWidth 400 the result is 92, so the buttons wrap.
            Dim wrapToOwnRow As Boolean = rowWidth - buttonW - textX - rightPad < MinimumTextWidth
            Dim textW As Integer = Math.Max(LogicalToDeviceUnits(80), rowWidth - textX - rightPad - If(wrapToOwnRow, 0, buttonW))

            Dim nameOnLine As Integer = MeasuredTextHeight(nameCol, textW, LogicalToDeviceUnits(22))
            Dim versionOnLine As Integer = MeasuredTextHeight(versionCol, textW, LogicalToDeviceUnits(18))
            nameCol.SetBounds(textX, pad, textW, nameOnLine)
            versionCol.SetBounds(textX, pad + nameOnLine + gap, textW, versionOnLine)
            Dim textBottom As Integer = pad + nameOnLine + gap + versionOnLine

            ' A wrapped row stacks the buttons under the text. Otherwise the row is at least 60
            ' logical pixels tall; one-line text gives 10 + 22 + 2 + 18 + 10 = 62.
            row.Height = If(wrapToOwnRow, textBottom + buttonGap + verb.Height + vpad,
                            Math.Max(LogicalToDeviceUnits(60), textBottom + vpad))

            Dim check As CheckBox = Nothing
            If _rowChecks.TryGetValue(row, check) Then
                check.Location = New Point(LogicalToDeviceUnits(14), (row.Height - check.Height) \ 2)
            End If
            badgeCol.Location = New Point(LogicalToDeviceUnits(40),
                                          If(wrapToOwnRow, pad + (nameOnLine - badgeCol.Height) \ 2,
                                                           (row.Height - badgeCol.Height) \ 2))
            Dim buttonTop As Integer = textBottom + buttonGap
            verb.Location = New Point(rowWidth - verb.Width - LogicalToDeviceUnits(10),
                                      If(wrapToOwnRow, buttonTop, (row.Height - verb.Height) \ 2))
            ' Extra buttons are placed from right to left after the verb: uninstall, then
            ' leftover, then Run.
            Dim nextRight As Integer = verb.Left
            If removeCol IsNot Nothing Then
                removeCol.Location = New Point(nextRight - removeCol.Width - buttonGap,
                                               If(wrapToOwnRow, buttonTop, (row.Height - removeCol.Height) \ 2))
                nextRight = removeCol.Left
            End If
            If leftoverCol IsNot Nothing Then
                leftoverCol.Location = New Point(nextRight - leftoverCol.Width - buttonGap,
                                                 If(wrapToOwnRow, buttonTop, (row.Height - leftoverCol.Height) \ 2))
                nextRight = leftoverCol.Left
            End If
            If runCol IsNot Nothing Then
                runCol.Location = New Point(nextRight - runCol.Width - buttonGap,
                                            If(wrapToOwnRow, buttonTop, (row.Height - runCol.Height) \ 2))
            End If
        Next
        ' Runs after the rows are laid out, because the alignment depends on whether the list's
        ' scrollbar is now visible.
        AlignActionButtons()
    End Sub

    ''' <summary>
    ''' Takes the larger of the logical width and the text width plus 24, and a height of at least
    ''' 30 or the text height plus 12, all scaled for DPI. Text 140 wide with a 126 logical width at
    ''' 96 DPI gives 164.
    ''' </summary>
    Private Function ButtonSize(target As Button, logicalWidth As Integer) As Size
        Dim textSize As Size = TextRenderer.MeasureText(target.Text, target.Font)
        Return New Size(Math.Max(LogicalToDeviceUnits(logicalWidth), textSize.Width + LogicalToDeviceUnits(24)),
                       Math.Max(LogicalToDeviceUnits(30), textSize.Height + LogicalToDeviceUnits(12)))
    End Function

    ''' <summary>
    ''' Measures the text wrapped at the given width (at least 1) and adds 2 pixels. Empty text, or
    ''' text shorter than minHeight, gives minHeight.
    ''' </summary>
    Private Shared Function MeasuredTextHeight(label As Control, width As Integer, minHeight As Integer) As Integer
        If String.IsNullOrEmpty(label.Text) Then Return minHeight
        Dim measuredWidth As Integer = Math.Max(1, width)
        Dim textSize As Size = TextRenderer.MeasureText(label.Text, label.Font, New Size(measuredWidth, Integer.MaxValue), TextFormatFlags.WordBreak)
        Return Math.Max(minHeight, textSize.Height + 2)
    End Function

    ''' <summary>
    ''' Right-aligns the install button and the bottom buttons to the list's right edge, less 18
    ''' pixels and the scrollbar allowance. The bottom buttons run right to left: Close, then the
    ''' downloads folder, then WinGet. With an 84-high bottom bar and a 30-high Close button, the
    ''' buttons sit at 42 and the status text at max(2, -16 + 36 \ 2) = 2.
    ''' </summary>
    Private Sub AlignActionButtons()
        Dim scrollBarWidth As Integer = If(_list.VerticalScroll.Visible, 0, SystemInformation.VerticalScrollBarWidth)
        Dim listRight As Integer = _list.Left + _list.ClientSize.Width - 18 - scrollBarWidth
        Dim headerButtonY As Integer = If(_subHeader IsNot Nothing,
                              Math.Max(6, (_subHeader.Height - _installAll.Height) \ 2),
                              15)
        _installAll.Location = New Point(Math.Max(8, listRight - _installAll.Width), headerButtonY)
        Dim bottomButtonY As Integer = If(_bottom IsNot Nothing, _bottom.Height - _closeButton.Height - 12, 42)
        Dim stripBottom As Integer = -16
        Dim statusY As Integer = Math.Max(2, stripBottom + (bottomButtonY - stripBottom - 22) \ 2)
        _status.SetBounds(20, statusY, Math.Max(80, listRight - 20), 22)
        _closeButton.Location = New Point(Math.Max(8, listRight - _closeButton.Width), bottomButtonY)
        _openFolder.Location = New Point(Math.Max(8, _closeButton.Left - _openFolder.Width - 8), bottomButtonY)
        If _winget.Visible Then
            _winget.Location = New Point(Math.Max(8, _openFolder.Left - _winget.Width - 8), bottomButtonY)
        End If
    End Sub

    Private Sub OpenWinGet()
        If _wingetForm IsNot Nothing AndAlso Not _wingetForm.IsDisposed Then
            If _wingetForm.WindowState = FormWindowState.Minimized Then _wingetForm.WindowState = FormWindowState.Normal
            _wingetForm.Show()
            _wingetForm.BringToFront()
            _wingetForm.Activate()
        Else
            _wingetForm = New WinGetUpdatesForm()
            AddHandler _wingetForm.FormClosed, Sub(s, e) _wingetForm = Nothing
            _wingetForm.StartPosition = FormStartPosition.Manual
            ' Centres the new window over this one; the offsets are clamped at zero, so a larger
            ' window starts at this window's top-left corner.
            _wingetForm.Location = New Point(Left + Math.Max(0, (Width - _wingetForm.Width) \ 2),
                                             Top + Math.Max(0, (Height - _wingetForm.Height) \ 2))
            _wingetForm.Show()
        End If
    End Sub

    Private Sub OpenDownloadsFolder()
        Try
            ' Creates the folder first so Explorer always opens an existing folder; any failure is
            ' only reported in the status text.
            IO.Directory.CreateDirectory(SoftwareUpdaterService.DownloadFolder)
            ProcessRunner.LaunchTool("explorer.exe", New String() {SoftwareUpdaterService.DownloadFolder})
        Catch ex As Exception
            _status.Text = "Couldn't open the downloads folder"
        End Try
    End Sub

    ''' <summary>
    ''' Refuses only user-initiated closes while busy; other close reasons go through. Removing the
    ''' handler from the shared ThemeChanged event stops a closed form from being kept alive and
    ''' restyled.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If _busy AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Return
        End If
        RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        _refreshTimer.Stop()
        _refreshTimer.Dispose()
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' Works only for items that can be run. It returns True when CloseRunningAppAsync reports more
    ''' than zero closed instances; errors give False so the install still goes ahead.
    ''' </summary>
    Private Async Function EndTaskBeforeInstall(item As SoftwareUpdaterService.SoftwareItem, Optional prefix As String = "") As Task(Of Boolean)
        If Not item.CanRun Then Return False
        _status.Text = prefix & item.DisplayName & ": closing it so it can be updated…"
        Try
            Return Await SoftwareUpdaterService.CloseRunningAppAsync(item) > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A click during a batch only cancels it. Otherwise the checked, non-DetectOnly rows are
    ''' installed one after another, in display order. The cancel token reaches only the download;
    ''' once an installer starts, the button reads "Stop After This" and a cancel only prevents the
    ''' next item. A download failure skips that item, while a cancel ends the batch. After the
    ''' loop, the list is rebuilt.
    ''' </summary>
    Private Async Sub InstallAll()
        If _installAllCts IsNot Nothing Then
            _installAllCts.Cancel()
            Return
        End If
        If _busy OrElse _items Is Nothing Then Return
        Dim selected As New List(Of SoftwareUpdaterService.SoftwareItem)()
        For Each ctl As Control In _list.Controls
            Dim row = TryCast(ctl, Panel)
            If row Is Nothing Then Continue For
            Dim rowItem As SoftwareUpdaterService.SoftwareItem = Nothing
            Dim check As CheckBox = Nothing
            If _rowItems.TryGetValue(row, rowItem) AndAlso _rowChecks.TryGetValue(row, check) AndAlso check.Checked AndAlso
               Not rowItem.DetectOnly Then selected.Add(rowItem)
        Next
        If selected.Count = 0 Then Return
        _busy = True
        SetBusyUi(busy:=True, keepInstallAll:=True)

        _installAllCts = New Threading.CancellationTokenSource()
        _installAll.Text = "Cancel"

        For i As Integer = 0 To selected.Count - 1
            If _installAllCts.IsCancellationRequested Then Exit For

            Dim item = selected(i)
            Dim rowProgress As Action(Of Integer) = Nothing
            _rowProgress.TryGetValue(item.Key, rowProgress)
            ScrollRowIntoView(item)
            _status.Text = $"({i + 1}/{selected.Count}) {item.DisplayName}: downloading…"
            If rowProgress IsNot Nothing Then rowProgress(0)

            ' Clamps each report to 0-100 before it reaches the row, so -1 is never sent by
            ' accident and the progress bar stays in range.
            Dim setProgress = Sub(p As Integer) If rowProgress IsNot Nothing Then rowProgress(Math.Min(100, Math.Max(0, p)))
            Dim report As New Progress(Of Integer)(setProgress)

            Try
                Dim downloadedPath As String = Await SoftwareUpdaterService.DownloadAsync(item, report, _installAllCts.Token)

                _installAll.Text = "Stop After This"
                _installAll.Invalidate()

                Dim installWasElevated As Boolean = Await EndTaskBeforeInstall(item, $"({i + 1}/{selected.Count}) ")
                _status.Text = $"({i + 1}/{selected.Count}) {item.DisplayName}: installing…"
                Await SoftwareUpdaterService.RunInstallerAndWaitAsync(downloadedPath)
                If installWasElevated Then ReopenAfterInstall(item, $"({i + 1}/{selected.Count}) ")
            Catch ex As OperationCanceledException
                _status.Text = "Cancelled."
                Exit For
            Catch ex As Exception
                _status.Text = item.DisplayName & ": skipped (" & ex.Message & ")"
            Finally
                ' -1 returns the row's button to normal painting, whatever the outcome.
                If rowProgress IsNot Nothing Then rowProgress(-1)
                ' Restores "Cancel" for the next download, unless a cancel is already pending.
                If _installAllCts IsNot Nothing AndAlso Not _installAllCts.IsCancellationRequested Then
                    _installAll.Text = "Cancel"
                    _installAll.Invalidate()
                End If
            End Try
            ' Updates rows in place rather than rebuilding, since rebuilding would create fresh,
            ' enabled row controls in the middle of the batch.
            RefreshRowStatuses()
        Next
        Dim wasCancelled As Boolean = _installAllCts.IsCancellationRequested
        _installAllCts.Dispose()
        _installAllCts = Nothing

        _installAll.Text = "Install Updates"
        _status.Text = If(wasCancelled, "Cancelled.", "Finished. Re-checking installed versions…")
        ' _busy is cleared before PopulateList and SetBusyUi, so the install button's state is
        ' recomputed from the new checkboxes.
        _busy = False
        PopulateList()
        SetBusyUi(busy:=False)
    End Sub

End Class
