' Shows an About page with four caption/value fact rows, a row of action buttons and a legal text
' card, and re-lays them out whenever size, DPI or content changes. The constructor builds the
' labels and buttons, fills the values, then calls LayoutAbout. LayoutAbout drives ArrangeAbout,
' which places rows side by side or stacked, sizes the buttons, and writes the resulting card
' heights into RootLayout's row styles; SyncRootHeight then sums those rows. The _laying and
' _pending flags stop nested layout calls from recursing and turn them into extra passes instead.
' The buttons open settings files, toggle product-key hiding, and run Pre-Set asynchronously,
' refreshing the facts afterwards.
Imports System.IO

Partial Friend Class AboutView
    Inherits UserControl

    ''' <summary>
    ''' Order matters: ShowLocalFacts fills _values by index, so index 0 is the product, 1 the
    ''' version, 2 the install date and 3 (RuntimeRow) the runtime.
    ''' </summary>
    Private Shared ReadOnly Captions As String() = {
        "Product",
        "Version",
        "Install Date",
        ".NET Requirements"
    }

    Private Const RuntimeRequirement As String = ".NET 10"

    ''' <summary>
    ''' Must stay equal to the index of the fourth caption, because ShowLocalFacts writes the
    ''' runtime text through it.
    ''' </summary>
    Private Const RuntimeRow As Integer = 3

    Private Const CaptionLeft As Integer = 20

    Private Const CaptionWidth As Integer = 150

    Private Const ValueLeft As Integer = 180

    Private Const FirstRow As Integer = 62

    Private Const RowGap As Integer = 30

    Private Const ActionWidth As Integer = 146

    Private Const ActionHeight As Integer = 35

    Private Const ActionGap As Integer = 10

    Private Const StackedActionWidth As Integer = 180

    Private Const StackedActionHeight As Integer = 34

    ''' <summary>
    ''' Compared against the card's outer width with a strict less-than, so a 429-pixel card stacks
    ''' and a 430-pixel card keeps captions and values side by side.
    ''' </summary>
    Private Const StackedBelow As Integer = 430

    Private Const StackedRowHeight As Integer = 22

    Private Const StackedRowSpacing As Integer = 12

    Private Const CardBottomPad As Integer = 18

    ''' <summary>
    ''' Parallel to _values: item i of each list forms one row, and ArrangeAbout refuses to lay out
    ''' if the counts differ.
    ''' </summary>
    Private ReadOnly _captionLabels As New List(Of Label)

    Private ReadOnly _values As New List(Of Label)

    Private ReadOnly _configTips As New ToolTip

    ''' <summary>
    ''' Set while a layout pass runs; a nested LayoutAbout call only sets _pending so the running
    ''' loop does another pass.
    ''' </summary>
    Private _laying As Boolean

    Private _pending As Boolean

    ''' <summary>
    ''' Created once in BuildActions and reused if BuildActions runs again, so its Click handler and
    ''' tooltip are attached only once.
    ''' </summary>
    Private _preSet As Button

    Private ReadOnly _actionTips As New ToolTip

    Public Sub New()
        InitializeComponent()
        ResponsiveLayout.Attach(Me, RootLayout, 0)
        ' Resizing RootLayout changes the card widths, so text has to be re-measured and rows
        ' re-placed.
        AddHandler RootLayout.SizeChanged, Sub() LayoutAbout()
        BuildRows()
        BuildActions()
        LayoutAbout()
        ShowLocalFacts()
        LabelCopyright.Text = "Copyright © 2000-2026 ValdeTia, LLC.  All Rights Reserved." & vbCrLf & vbCrLf & "Warning: This product is protected by U.S. and international copyright and intellectual property laws. All other marks and names mentioned herein may be trademarks of their respective companies."
        LayoutAbout()
    End Sub


    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ApplyDividerColour()
        ShowConfigState()
        ' Subscribed after the handle exists and removed on Disposed, so theme changes stop
        ' reaching this control once it is gone.
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        AddHandler Disposed, Sub() RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
    End Sub

    Private Sub OnThemeChanged()
        ApplyDividerColour()
    End Sub

    Private Sub ApplyDividerColour()
        ' A theme change can arrive after disposal but before the handler is removed.
        If IsDisposed Then Return
        DividerAbout.BackColor = ThemeManager.Current.Border
    End Sub

    Private Sub BuildRows()
        ' These starting positions are only provisional; ArrangeAbout recomputes every row's
        ' bounds.
        Dim y As Integer = FirstRow
        For Each caption As String In Captions
            Dim captionLabel As Label = New Label With {
                .Text = caption & ":",
                .Font = New Font("Segoe UI", 9.75F, FontStyle.Bold),
                .Location = New Point(CaptionLeft, y),
                .Size = New Size(CaptionWidth, 24),
                .TextAlign = ContentAlignment.MiddleLeft,
                .Tag = "theme:heading"
            }
            CardAbout.Controls.Add(captionLabel)
            _captionLabels.Add(captionLabel)

            Dim valueLabel As Label = New Label With {
                .Text = "",
                .Font = New Font("Segoe UI", 9.75F),
                .Location = New Point(ValueLeft, y),
                .Size = New Size(660, 24),
                .TextAlign = ContentAlignment.MiddleLeft,
                .AutoEllipsis = True,
                .Tag = "theme:muted"
            }
            CardAbout.Controls.Add(valueLabel)
            _values.Add(valueLabel)
            y += RowGap
        Next
    End Sub

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        LayoutAbout()
    End Sub

    Private Sub LayoutAbout()
        ' PerformLayout and the height change in SyncRootHeight can raise SizeChanged and call
        ' back in here; recording the request instead of recursing keeps the pass flat.
        If _laying Then
            _pending = True
            Return
        End If

        _laying = True
        Try
            Dim passes As Integer = 0
            ' Runs at most three passes. For example, pass 1 changes RootLayout's height,
            ' SizeChanged sets _pending, and pass 2 runs; if pass 3 still triggers a request, the
            ' loop stops anyway so it cannot cycle forever.
            Do
                _pending = False
                passes += 1
                ArrangeAbout()
                RootLayout.PerformLayout()
                SyncRootHeight()
            Loop While _pending AndAlso passes < 3
        Finally
            ' Cleared in Finally so an exception inside ArrangeAbout cannot leave layout
            ' permanently blocked.
            _laying = False
        End Try
    End Sub

    Private Sub SyncRootHeight()
        ' Row 0 holds the title, so its height comes from the title label; rows 1 onward use the
        ' heights that ArrangeAbout stored through SetRowHeight.
        Dim h As Integer = RootLayout.Padding.Vertical + (LabelTitle.Height + LabelTitle.Margin.Vertical)
        For r As Integer = 1 To RootLayout.RowStyles.Count - 1
            h += CInt(RootLayout.RowStyles(r).Height)
        Next
        If RootLayout.Height <> h Then RootLayout.Height = h
    End Sub

    Private Sub ArrangeAbout()
        ' Guards against running before BuildRows has created matching caption and value labels.
        If _values.Count = 0 OrElse _captionLabels.Count <> _values.Count Then Return

        Dim outerWidth As Integer = CardWidth(CardAbout)
        ' 40 pixels are taken off the card width for its inner padding, and the divider spans the
        ' rest.
        Dim cardInner As Integer = outerWidth - 40
        If cardInner < 80 Then Return

        Dim stack As Boolean = outerWidth < StackedBelow

        DividerAbout.Width = cardInner

        Dim y As Integer = FirstRow
        For i As Integer = 0 To _values.Count - 1
            Dim value As Label = _values(i)

            ' In stacked mode the caption gets its own 22-pixel line across the full width and the
            ' value wraps underneath. A value measuring 17 pixels becomes 22 high, so y advances
            ' by 22 + 22 + 12 = 56.
            If stack Then
                value.AutoEllipsis = False
                value.TextAlign = ContentAlignment.TopLeft
                Dim h As Integer = TextRenderer.MeasureText(value.Text, value.Font, New Size(cardInner, Integer.MaxValue), TextFormatFlags.WordBreak).Height
                Dim valueH As Integer = Math.Max(StackedRowHeight, h)
                _captionLabels(i).SetBounds(CaptionLeft, y, cardInner, StackedRowHeight)
                value.SetBounds(CaptionLeft, y + StackedRowHeight, cardInner, valueH)
                y += StackedRowHeight + valueH + StackedRowSpacing
            Else
                ' In wide mode the text is measured without wrapping, so only explicit line breaks
                ' add height. Two 17-pixel lines give h = 34, top alignment and a y step of
                ' max(30, 40) = 40; one line gives h = 24 and a 30-pixel step.
                Dim naturalHeight As Integer = TextRenderer.MeasureText(value.Text, value.Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPrefix).Height
                Dim h As Integer = Math.Max(24, naturalHeight)
                value.AutoEllipsis = True
                value.TextAlign = If(h > 24, ContentAlignment.TopLeft, ContentAlignment.MiddleLeft)
                _captionLabels(i).SetBounds(CaptionLeft, y, CaptionWidth, 24)
                ' The value width is the inner width minus the 160-pixel gap between CaptionLeft
                ' and ValueLeft, and never less than 80 pixels.
                value.SetBounds(ValueLeft, y, Math.Max(80, cardInner - 160), h)
                y += Math.Max(RowGap, h + 6)
            End If
        Next

        ' Buttons are resized before PreferredSize is read, so the flow's height matches the
        ' current mode.
        LayoutActions(stack)
        Dim ideal As Size = FlowAboutLinks.PreferredSize
        FlowAboutLinks.Top = y + StackedRowSpacing
        FlowAboutLinks.Left = If(stack, Math.Max(CaptionLeft, (outerWidth - ideal.Width) \ 2), CaptionLeft)
        ' Card 1's row height runs to the bottom of the buttons plus padding and margin;
        ' SyncRootHeight later adds it to the total.
        SetRowHeight(1, FlowAboutLinks.Top + ideal.Height + CardBottomPad + CardAbout.Margin.Vertical)

        LabelCopyright.Width = Math.Max(80, CardWidth(CardLegal) - CardLegal.Padding.Horizontal)
        ' The legal text is measured with wrapping at the card's inner width, so a narrower window
        ' gives a taller legal card.
        LabelCopyright.Height = TextRenderer.MeasureText(LabelCopyright.Text, LabelCopyright.Font, New Size(LabelCopyright.Width, Integer.MaxValue), TextFormatFlags.WordBreak).Height
        SetRowHeight(2, LabelCopyright.Bottom + CardLegal.Padding.Bottom + CardLegal.Margin.Vertical)
    End Sub

    Private Sub LayoutActions(stacked As Boolean)
        ' Stacked buttons are at most 180 and at least 60 pixels wide, otherwise the inner width
        ' minus 20. For an inner width of 150 they are 130 wide.
        Dim buttonWidth As Integer = If(stacked, Math.Min(StackedActionWidth, Math.Max(60, InnerWidth() - CaptionLeft)), ActionWidth)
        Dim buttonHeight As Integer = If(stacked, StackedActionHeight, ActionHeight)
        Dim ctrls As Control.ControlCollection = FlowAboutLinks.Controls
        For i As Integer = 0 To ctrls.Count - 1
            Dim last As Boolean = (i = ctrls.Count - 1)
            ctrls(i).Size = New Size(buttonWidth, buttonHeight)
            ' The gap is placed only between buttons (below them when stacked, to the right
            ' otherwise), so the last button leaves no trailing space.
            ctrls(i).Margin = If(stacked, New Padding(0, 0, 0, If(last, 0, ActionGap)), New Padding(0, 0, If(last, 0, ActionGap), 0))
        Next

        FlowAboutLinks.WrapContents = True
        ' When stacked, a maximum width of one button forces one button per line; otherwise the
        ' inner width lets them wrap only when they do not fit. A height of 0 means no height
        ' limit.
        FlowAboutLinks.MaximumSize = New Size(If(stacked, buttonWidth, Math.Max(buttonWidth, InnerWidth())), 0)
        FlowAboutLinks.PerformLayout()
    End Sub

    Private Function InnerWidth() As Integer
        Return CardWidth(CardAbout) - 40
    End Function

    Private Function CardWidth(card As Control) As Integer
        ' Floors at 120 pixels, so InnerWidth and cardInner are never below 80.
        Return Math.Max(120, RootLayout.ClientSize.Width - RootLayout.Padding.Horizontal - card.Margin.Horizontal)
    End Function

    Private Sub SetRowHeight(row As Integer, rowHeight As Single)
        If row >= RootLayout.RowStyles.Count Then Return
        ' Changes under one pixel are ignored, so float rounding does not keep reassigning the
        ' style and setting off more table layouts.
        If Math.Abs(RootLayout.RowStyles(row).Height - rowHeight) < 1.0F Then Return
        RootLayout.RowStyles(row).Height = rowHeight
    End Sub

    Private Sub BuildActions()
        ' This button is left out of the flow row below, so it never appears among the actions.
        ButtonCheckUpdates.Visible = False

        If _preSet Is Nothing Then
            _preSet = New Button With {.Text = "Pre-Set", .Font = New Font("Segoe UI", 9.0F)}
            AddHandler _preSet.Click, AddressOf PreSet_Click
            _actionTips.SetToolTip(_preSet,
                "Forget the shop Wi-Fi, mark maintenance done today, restart the install date and uptime counters, start BriroVel Active, open System Protection, and set IXRORIO OOBE to open at the next start")
        End If

        Dim row As Button() = {ButtonOpenConfig, ButtonOpenData, ButtonReleaseNotes, ButtonConfigKeys, _preSet}
        ' The flow is cleared before the buttons are added, so calling this again does not add
        ' duplicates; TabIndex follows the display order.
        FlowAboutLinks.Controls.Clear()
        FlowAboutLinks.WrapContents = False
        FlowAboutLinks.AutoSize = True
        FlowAboutLinks.AutoSizeMode = AutoSizeMode.GrowAndShrink
        For i As Integer = 0 To row.Length - 1
            Dim b As Button = row(i)
            b.AutoSize = False
            b.TabIndex = i
            b.Visible = True
            FlowAboutLinks.Controls.Add(b)
            ThemeManager.Apply(b)
        Next

        ButtonOpenConfig.Text = "Open IXRORIOConfig"
        ButtonOpenData.Text = "Open IXRORIOData"
        ButtonReleaseNotes.Text = "Release Notes"
        ButtonCheckUpdates.Text = "Check for Updates"
    End Sub

    Private Sub ShowLocalFacts()
        _values(0).Text = "BriroVel"
        _values(1).Text = VersionDisplay()
        _values(2).Text = InstalledOn()
        _values(RuntimeRow).Text = RuntimeRequirement
    End Sub

    Private Shared Function VersionDisplay() As String
        ' The literal has no "|", so only the "Version " prefix is removed. A value such as
        ' "Version 1.0 | Beta" would become "1.0" and "Beta" on two lines.
        Dim version As String = "Version 23.00.0826 (Build: 08.21.2026.10.27a) (32) RTW".Trim()
        If version.StartsWith("Version ", StringComparison.OrdinalIgnoreCase) Then
            version = version.Substring("Version ".Length).TrimStart()
        End If

        Dim sep As Integer = version.LastIndexOf("|"c)
        If sep < 0 Then Return version
        Return $"{version.Substring(0, sep).TrimEnd()}{vbCrLf}{version.Substring(sep + 1).Trim()}"
    End Function

    Private Shared Function InstalledOn() As String
        ' Formatted as a short date in the current culture.
        Return AppSettings.EnsureInstallDate().ToShortDateString()
    End Function

    Private Sub ShowConfigState()
        Dim hidden As Boolean
        ' If the setting cannot be read, keys are treated as shown and the button reads "Config
        ' Off".
        Try
            hidden = AppSettings.HideProductKeys
        Catch ex As Exception
            hidden = False
        End Try
        ButtonConfigKeys.Text = If(hidden, "Config On", "Config Off")
        _configTips.SetToolTip(ButtonConfigKeys,
            If(hidden,
               "Product keys are hidden on the Windows Info page. Click to show them.",
               "Product keys are shown on the Windows Info page. Click to hide them."))
    End Sub

    Private Sub ButtonConfigKeys_Click(sender As Object, e As EventArgs) _
        Handles ButtonConfigKeys.Click
        Try
            ' If saving fails, the method returns before ShowConfigState, so the caption and
            ' tooltip keep showing the old state.
            AppSettings.HideProductKeys = Not AppSettings.HideProductKeys
        Catch ex As Exception
            MessageBox.Show(Me, "The setting could not be saved.", "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try

        ShowConfigState()
        ' Refreshes the Windows Info page only when the host form is a MainForm; otherwise nothing
        ' happens.
        TryCast(FindForm(), MainForm)?.RefreshWindowsInfoKeys()
    End Sub

    Private Sub ButtonOpenConfig_Click(sender As Object, e As EventArgs) _
        Handles ButtonOpenConfig.Click
        OpenSettingsFile(AppPaths.ConfigFile, "IXRORIOConfig.ini")
    End Sub

    Private Sub ButtonOpenData_Click(sender As Object, e As EventArgs) _
        Handles ButtonOpenData.Click
        OpenSettingsFile(AppPaths.ServerDataFile, "IXRORIOData.ini")
    End Sub

    Private Sub OpenSettingsFile(path As String, fileName As String)
        ' A missing file gets an informational message, which keeps it apart from a file that
        ' exists but fails to open.
        If Not File.Exists(path) Then
            MessageBox.Show(Me,
            $"{fileName} has not been created on this PC yet.",
                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Try
            ProcessRunner.OpenTextFile(path)
        Catch ex As Exception
            MessageBox.Show(Me, $"{fileName} could not be opened.", "BriroVel",
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub ButtonReleaseNotes_Click(sender As Object, e As EventArgs) _
        Handles ButtonReleaseNotes.Click
        ProcessRunner.OpenUrl("https://www.vendor.example/download/ixrorio/releasenotes.htm")
    End Sub

    Private Sub ButtonCheckUpdates_Click(sender As Object, e As EventArgs) _
        Handles ButtonCheckUpdates.Click
        Using dialog As New UpdateForm
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' A DPI change alters the measured text sizes, so every row and the card heights are
        ' recomputed.
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        LayoutAbout()
    End Sub

    Private Async Sub PreSet_Click(sender As Object, e As EventArgs)
        ' Disabling the button prevents a second run from starting while the first is still
        ' awaited.
        _preSet.Enabled = False
        _preSet.Text = "Working…"

        Dim result As PreSetService.PreSetResult
        Try
            result = Await PreSetService.RunAsync()
            ' The control may have been disposed while awaiting, and showing a dialog owned by it
            ' would then be wrong.
            If IsDisposed Then Return

            Dim lines As New List(Of String)
            If result.Failed Then
                lines.Add("Pre-Set finished with errors.")
            Else
                lines.Add("Pre-Set done.")
            End If
            lines.Add($"{result.TasksStamped} maintenance tasks marked run today.")
            lines.Add($"{result.NetworksForgotten} shop network(s) forgotten.")
            lines.Add(If(result.ActiveStarted,
                "BriroVel Active started.",
                "BriroVel Active was not found."))
            lines.Add(If(result.ActiveAutorun,
                "Active set to start for every account on this PC.",
                "Active could not be set to start for every account."))
            lines.Add(If(result.OobeArmed,
                "IXRORIO OOBE will open the next time this app starts.",
                "IXRORIO OOBE could not be set to open at the next start."))
            Dim summary As String = String.Join(vbCrLf, lines)
            MessageBox.Show(Me, summary, "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The facts are reloaded and laid out again so the install date row reflects whatever
            ' the run changed.
            ShowLocalFacts()
            LayoutAbout()

        Catch ex As Exception
            If Not IsDisposed Then
                MessageBox.Show(Me, "Pre-Set could not be completed.", "BriroVel",
                           MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Finally
            ' Also runs after the early return on disposal, hence the guard before touching the
            ' button.
            If Not IsDisposed Then
                _preSet.Enabled = True
                _preSet.Text = "Pre-Set"
            End If
        End Try
    End Sub

End Class
