' Alerts entry point: the state line shows whether a new alert has been posted
' (checked off the UI thread and cached); the button opens the alerts page in the
' browser and marks the post seen.
Friend Class AlertsView
    Implements IRefreshableView

    ' Marker of the latest published alert, fetched off the UI thread.
    Private _publishedMarker As String = ""
    Private _checked As Boolean
    Private _laying As Boolean

    Public Sub New()
        InitializeComponent()
        ResponsiveLayout.Attach(Me, RootLayout, 0)

        IconAlerts.Glyph = ServiceIcon.ServiceGlyph.Document
        ' Re-lay the card whenever the root layout is resized.
        AddHandler RootLayout.SizeChanged, Sub() SyncLayout()
        SyncLayout()
    End Sub

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        SyncLayout()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        ' Dp values change with the DPI, so the card is laid out again.
        SyncLayout()
    End Sub

    Private Function Dp(value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

    Private Sub SyncLayout()
        ' Setting bounds, row heights and PerformLayout below raise RootLayout.SizeChanged, which
        ' calls back here; the flag stops that re-entry. A card with no width yet has nothing to
        ' measure.
        If (_laying OrElse IsDisposed) OrElse CardAlerts.ClientSize.Width <= 0 Then Return

        _laying = True

        Try
            Dim padding = Dp(14)
            Dim iconSize = Dp(40)
            Dim gap = Dp(12)
            ' Both widths have floors for very narrow cards. At 96 DPI, a 200 px card gives
            ' contentWidth 172 and textWidth 120.
            Dim contentWidth = Math.Max(Dp(120), CardAlerts.ClientSize.Width - (padding * 2))
            Dim textLeft = padding + iconSize + gap
            Dim textWidth = Math.Max(Dp(80), contentWidth - iconSize - gap)

            ' The heading and the state line wrap independently, so their heights (and
            ' the button after them) must be measured, never carried over or assumed.
            LabelAlertsHeading.AutoSize = False
            Dim headingHeight = Measure(LabelAlertsHeading, textWidth)
            Dim entryHeight = Math.Max(iconSize, headingHeight)

            ' Icon and heading are centred in the taller of the two. A 20 px heading beside a 40
            ' px icon sits 10 px lower.
            IconAlerts.SetBounds(padding, padding + ((entryHeight - iconSize) \ 2), iconSize, iconSize)
            LabelAlertsHeading.SetBounds(textLeft, padding + ((entryHeight - headingHeight) \ 2), textWidth, headingHeight)

            Dim entryTop = padding + entryHeight + gap
            Dim descriptionHeight = Measure(LabelAlertsInfo, contentWidth)
            LabelAlertsInfo.SetBounds(padding, entryTop, contentWidth, descriptionHeight)

            Dim stateHeight = Measure(LabelAlertsState, contentWidth)
            LabelAlertsState.SetBounds(padding, LabelAlertsInfo.Bottom + Dp(12), contentWidth, stateHeight)

            Dim buttonTop = LabelAlertsState.Bottom + Dp(8)
            Dim buttonWidth As Integer
            Dim buttonHeight As Integer
            Dim buttonLeft As Integer
            ' Narrow cards get a larger, centred button.
            If CardAlerts.ClientSize.Width < Dp(520) Then
                buttonWidth = Math.Min(Dp(180), contentWidth)
                buttonHeight = Dp(34)
                buttonLeft = padding + Math.Max(0, (contentWidth - buttonWidth) \ 2)
            Else
                buttonWidth = Math.Min(Dp(146), contentWidth)
                buttonHeight = Dp(35)
                buttonLeft = padding
            End If

            ButtonReadAlerts.SetBounds(buttonLeft, buttonTop, buttonWidth, buttonHeight)

            ' The absolute row height covers the card's margin as well, so it is added here. At 96
            ' DPI, a button bottom of 150 gives 150 + 14 + 12 = 176.
            Dim cardHeight = ButtonReadAlerts.Bottom + padding + CardAlerts.Margin.Vertical

            ' The card row has an absolute height; size it to the measured content so
            ' wrapped text is neither clipped nor followed by a large gap.
            If RootLayout.RowStyles.Count > 1 AndAlso Math.Abs(RootLayout.RowStyles(1).Height - cardHeight) >= 1 Then _
                RootLayout.RowStyles(1).Height = cardHeight

            RootLayout.PerformLayout()
            SyncRootHeight()
        Finally
            _laying = False
        End Try
    End Sub

    Private Shared Function Measure(line As Label, width As Integer) As Integer
        ' Measure the real pixel height: rows and the button below size to it.
        line.AutoEllipsis = False
        ' Only the width constrains wrapping, so the height is unbounded.
        Return TextRenderer.MeasureText(line.Text, line.Font, New Size(Math.Max(40, width), Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix).Height
    End Function

    ' The root height is composed from padding, title and row heights, so it
    ' follows the measured card row rather than a fixed design-time height.
    Private Sub SyncRootHeight()
        Dim height = RootLayout.Padding.Vertical
        height += LabelTitle.Height + LabelTitle.Margin.Vertical
        For row = 1 To RootLayout.RowStyles.Count - 1
            height += CInt(RootLayout.RowStyles(row).Height)
        Next
        If RootLayout.Height <> height Then RootLayout.Height = height
    End Sub

    Friend Sub RefreshView() Implements IRefreshableView.RefreshView
        If _checked Then
            ShowState()
        Else
            CheckForAlertAsync()
        End If
    End Sub

    ' Force a fresh fetch of the published marker when none was obtained yet,
    ' otherwise show the current state.
    Friend Sub RefreshAlertState()
        If IsDisposed Then Return

        ' An empty marker means no fetch has succeeded yet; clearing the flag lets
        ' CheckForAlertAsync run again.
        If _publishedMarker.Length = 0 Then
            _checked = False
            CheckForAlertAsync()
        Else
            ShowState()
        End If
    End Sub

    Private Sub ShowState()
        If AlertsService.IsNew(_publishedMarker) Then
            LabelAlertsState.Text = "A new alert has been posted."
            LabelAlertsState.Tag = "theme:textdanger"
        Else
            LabelAlertsState.Text =
                If(_publishedMarker.Length = 0, "Alerts could not be checked right now.", "No new alerts.")
            LabelAlertsState.Tag = "theme:muted"
        End If

        ThemeManager.Apply(LabelAlertsState)
        SyncLayout()
    End Sub

    Private Sub ButtonReadAlerts_Click(sender As Object, e As EventArgs) Handles ButtonReadAlerts.Click
        Try
            ProcessRunner.OpenUrl("https://www.support-portal.example/download/ixrorio/alerts.html")
        Catch ex As Exception
            LabelAlertsState.Text = "The alerts page could not be opened."
            LabelAlertsState.Tag = "theme:muted"
            ThemeManager.Apply(LabelAlertsState)
            Return
        End Try

        ' This is reached only when the page opened, so a failed open leaves the alert unread.
        AlertsService.MarkSeen(_publishedMarker)
        ShowState()

        ' This does nothing when the view is not hosted in MainForm.
        TryCast(FindForm(), MainForm)?.RefreshAlertHighlight()
    End Sub

    Private Async Sub CheckForAlertAsync()
        ' The flag is set before the await so that repeated refreshes during a pending fetch never
        ' start a second one. It is not cleared on failure, so only RefreshAlertState retries.
        If _checked Then Return
        _checked = True
        Try
            _publishedMarker = Await AlertsService.GetPublishedMarkerAsync()
            ' The control may be disposed while the fetch is pending, so no labels are touched
            ' after that.
            If IsDisposed Then Return
            ShowState()
        Catch ex As Exception
            If IsDisposed Then Return
            LabelAlertsState.Text = "Alerts could not be checked right now."
            SyncLayout()
        End Try
    End Sub
End Class
