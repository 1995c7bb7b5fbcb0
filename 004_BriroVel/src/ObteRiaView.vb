' User-control page that starts a remote-support session and tracks whether it is still running.
' The open-remote button checks for an internet connection, asks which technician to use, and
' launches the matching client executable; if that executable is missing, it offers Quick Assist
' instead. Either launch path shows the privacy warning first and sets the launch flags. A
' 3-second timer, together with each launch or end, calls UpdateSessionUi, which decides whether
' the End Session button and status label appear. LayoutRemoteCard then resizes the buttons and
' the card row to fit the control's width.
Partial Friend Class ObteRiaView
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        InitializeComponent()
        ResponsiveLayout.Attach(Me, RootLayout, 0)
        ThemeManager.SetStatus(LabelSessionStatus, ThemeManager.StatusKind.Success)
        ' The tick handler is attached here, but the timer only starts in OnLoad, so polling
        ' begins once the control is loaded; disposing the control also disposes the timer.
        AddHandler _sessionTimer.Tick, Sub() UpdateSessionUi()
        AddHandler Disposed, Sub() _sessionTimer.Dispose()
    End Sub

    ' Remote support website and the end-user privacy warning shared by the remote buttons.
    Private Const RemoteSupportUrl As String = "https://www.helpdesk-shop.example/#remote"
    Private Const PrivacyWarning As String =
        "Please do not share any sensitive information (e.g. credit card, SSN) during this remote session. You can stop the remote session at any time with End Session."

    ' Poll session status so the "End Session" button stays current even if the remote client is closed.
    Private ReadOnly _sessionTimer As New System.Windows.Forms.Timer With {.Interval = 3000}
    ''' <summary>
    ''' Last active state applied to the UI; UpdateSessionUi compares against it to skip work when
    ''' nothing changed.
    ''' </summary>
    Private _sessionActive As Boolean
    ' True once this user control launched the current remote session. Only sessions it launched can be ended.
    Private _launchedSession As Boolean
    ' True when the launched client is a chooser-selected SOS exe.
    Private _sosSession As Boolean
    ''' <summary>
    ''' Buttons named here get the fixed 146x35 or stacked sizing; any other control in the flow
    ''' panel only has its width adjusted.
    ''' </summary>
    Private Shared ReadOnly RestoreSizedButtons As String() = {"ButtonOpenRemote", "ButtonRemoteWebsite", "ButtonQuickAssist", "ButtonEndSession"}

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        UpdateSessionUi()
        _sessionTimer.Start()
        ' Layout runs after UpdateSessionUi so the status label's visibility is already settled
        ' when the card height is computed.
        LayoutRemoteCard()
    End Sub

    Private Sub ObteRiaView_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        LayoutRemoteCard()
    End Sub

    ''' <summary>
    ''' Returns the client file name for the chosen technician, or Nothing when the dialog is
    ''' cancelled or closed (AllowCancel is set). The choice is matched by reference against the two
    ''' button instances.
    ''' </summary>
    Private Function PickTechnicianExe() As String
        Dim tech1 As New TaskDialogButton("Alex (Tech 1)", True)
        Dim tech2 As New TaskDialogButton(ObteRiaService.GetTech2Name() & " (Tech 2)", True)
        Dim page As New TaskDialogPage() With {
            .Caption = "BriroVel",
            .Heading = "Which technician are you working with?",
            .Text = "Choose your technician to start the correct ObteRia client.",
            .Icon = TaskDialogIcon.Shield,
            .AllowCancel = True
        }
        page.Buttons.Add(tech1)
        page.Buttons.Add(tech2)
        page.Buttons.Add(TaskDialogButton.Cancel)

        Dim choice = TaskDialog.ShowDialog(Me, page)
        If choice Is tech1 Then Return "ObteRia SOS.exe"
        If choice Is tech2 Then Return "ObteRia SOS_T.exe"
        Return Nothing
    End Function

    Private Sub ButtonRemoteWebsite_Click(sender As Object, e As EventArgs) Handles ButtonRemoteWebsite.Click
        ProcessRunner.OpenUrl(RemoteSupportUrl)
    End Sub

    ' Launch Microsoft Quick Assist after a privacy warning.
    Private Sub ButtonQuickAssist_Click(sender As Object, e As EventArgs) Handles ButtonQuickAssist.Click
        StartQuickAssist()
    End Sub

    Private Sub StartQuickAssist()
        MessageBox.Show(Me, PrivacyWarning, "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ObteRiaService.LaunchQuickAssist()
        ' The flags are set before UpdateSessionUi so the session can show as active immediately.
        ' With _sosSession False, the auto-end check for a closed SOS client never applies to
        ' Quick Assist.
        _launchedSession = True
        _sosSession = False
        UpdateSessionUi()
    End Sub

    ' End the current remote session — closes the remote-control software.
    Private Sub ButtonEndSession_Click(sender As Object, e As EventArgs) Handles ButtonEndSession.Click
        Dim confirm = MessageBox.Show(Me,
            "End the current remote session? This closes the remote-control software.",
            "BriroVel",
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If confirm <> DialogResult.Yes Then Return

        ObteRiaService.EndSession()
        ' Clearing the flag makes the computed active state False even if IsSessionActive still
        ' reports a running client.
        _launchedSession = False
        UpdateSessionUi()
    End Sub

    Private Sub UpdateSessionUi()
        ' When this control launched an SOS client that was active and has since exited, the
        ' session is ended for it and ownership is dropped. This runs on every timer tick.
        If _sessionActive AndAlso _sosSession AndAlso _launchedSession AndAlso Not ObteRiaService.IsSosClientRunning() Then
            ObteRiaService.EndSession()
            _launchedSession = False
        End If

        ' A session is active only if this control launched it and a remote client is still running.
        Dim active = _launchedSession AndAlso ObteRiaService.IsSessionActive()
        ' Returns early only when both the stored state and the button's visibility already match.
        ' The visibility check keeps the button in sync even if it started out visible.
        If active = _sessionActive AndAlso ButtonEndSession.Visible = active Then Return
        _sessionActive = active

        ButtonEndSession.Visible = active
        LabelSessionStatus.Visible = active
        LayoutRemoteCard()
    End Sub

    Private Sub LayoutRemoteCard()
        ' Skips layout before the label has a width or before the root layout has the card row
        ' (index 1).
        If LabelExplanation.Width <= 0 OrElse RootLayout.RowStyles.Count < 2 Then Return

        LabelRemoteCardTitle.Left = 20

        Dim explanationHeight = TextRenderer.MeasureText( _
            Me.LabelExplanation.Text,
            Me.LabelExplanation.Font,
            New System.Drawing.Size(Me.LabelExplanation.Width, Integer.MaxValue),
            TextFormatFlags.WordBreak).Height
        ' The label is at least 68 pixels tall. For example, a measured height of 90 gives a
        ' height of 90 and a gap of 13, while 50 gives 68 and a gap of 12.
        Me.LabelExplanation.Height = Math.Max(68, explanationHeight)
        Dim explanationGap = If(explanationHeight > 68, 13, 12)
        Me.FlowRemoteButtons.Top = Me.LabelExplanation.Bottom + explanationGap

        ' The widths set three modes: 760 and above keeps the buttons in a row; 504 to 759 is
        ' wide, so each restore-sized button is 146x35 and centred, e.g. width 600 gives a left
        ' margin of (600-146)\2 = 227; below 504 is stacked.
        Dim makeWide = Me.FlowRemoteButtons.Width < 760
        Dim makeStacked = Me.FlowRemoteButtons.Width < 504
        ' Stacked width is StackedButtonWidth, capped by the panel width minus 20 and never below
        ' 60. For example, a 400-pixel panel allows up to 380.
        Dim stretchedWidth = Math.Min(StackedButtonWidth, Math.Max(60, Me.FlowRemoteButtons.Width - 20))
        Dim firstVisibleButton = True
        For Each button As Control In Me.FlowRemoteButtons.Controls
            If Array.IndexOf(RestoreSizedButtons, button.Name) >= 0 Then
                If makeWide AndAlso makeStacked Then
                    button.Size = New Size(stretchedWidth, StackedButtonHeight)
                    button.Margin = New Padding(Math.Max(0, (Me.FlowRemoteButtons.Width - stretchedWidth) \ 2), 3, 0, 3)
                ElseIf makeWide Then
                    button.Size = New Size(146, 35)
                    button.Margin = New Padding(Math.Max(0, (Me.FlowRemoteButtons.Width - 146) \ 2), 3, 0, 3)
                Else
                    button.Size = New Size(146, 35)
                    ' In row mode, only the first restore-sized button is offset so that its left
                    ' edge lines up with x=20 in the card; later buttons use the 3-pixel spacing.
                    Dim leftMargin = If(firstVisibleButton, Math.Max(0, 20 - Me.FlowRemoteButtons.Left), 3)
                    button.Margin = New Padding(leftMargin, 3, 3, 3)
                    firstVisibleButton = False
                End If
            ElseIf makeWide AndAlso makeStacked Then
                button.Size = New Size(stretchedWidth, 34)
                button.Margin = New Padding(Math.Max(0, (Me.FlowRemoteButtons.Width - stretchedWidth) \ 2), 3, 0, 3)
            ElseIf makeWide Then
                button.Width = Math.Max(140, Me.FlowRemoteButtons.Width - 12)
            Else
                button.Width = 200
            End If
        Next
        ' Forces the flow panel to reposition the children now, so the Bottom values read below
        ' reflect the new sizes.
        Me.FlowRemoteButtons.PerformLayout()

        Dim contentBottom = 0
        For Each button As Control In Me.FlowRemoteButtons.Controls
            If button.Visible Then
                contentBottom = Math.Max(contentBottom, button.Bottom + button.Margin.Bottom)
            End If
        Next
        ' Hidden buttons are ignored, so the panel shrinks when End Session is hidden, but never
        ' below 50 pixels.
        Me.FlowRemoteButtons.Height = Math.Max(50, contentBottom)

        Dim sectionBottom = Me.FlowRemoteButtons.Top + Me.FlowRemoteButtons.Height
        If Me.LabelSessionStatus.Visible Then
            Me.LabelSessionStatus.Location = New Point(15, sectionBottom + 14)
            sectionBottom = Me.LabelSessionStatus.Bottom
        End If

        Dim requiredBodyHeight = sectionBottom + 12
        ' The card height is the content bottom plus 12 pixels of padding and the card's vertical
        ' margin.
        Dim requiredCardHeight = requiredBodyHeight + Me.CardRemote.Margin.Vertical
        Dim current = CInt(Me.RootLayout.RowStyles(1).Height)
        Dim delta = requiredCardHeight - current
        If delta = 0 Then Return

        Me.RootLayout.RowStyles(1).Height = requiredCardHeight
        With Me.RootLayout
            ' The root layout grows or shrinks by the same delta as the row, so the other rows
            ' keep their heights.
            .Height += delta
        End With
    End Sub

    Private Async Sub ButtonOpenRemote_Click(sender As Object, e As EventArgs) Handles ButtonOpenRemote.Click
        ' The Finally block re-enables the button on every exit path, including the early returns
        ' and any exception.
        ButtonOpenRemote.Enabled = False  ' block double-clicks while the picker is open
        Try
            If Not Await ObteRiaService.IsOnlineAsync() Then
                MessageBox.Show(Me, "ObteRia requires an internet connection.", "BriroVel",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' The picker runs only after the online check passes, so offline users are never asked
            ' to choose a technician.
            Dim chosenTechnician = PickTechnicianExe()
            If chosenTechnician Is Nothing Then
                Return
            End If

            Dim clientExe = ObteRiaService.FindClientExe(chosenTechnician)
            ' A missing client ends this flow; Quick Assist is started only if the user answers
            ' Yes, and it shows its own privacy warning.
            If clientExe Is Nothing Then
                Dim answer = MessageBox.Show(Me,
                    chosenTechnician & " was not found on this computer." & Environment.NewLine &
                    "Launch Windows Quick Assist instead?",
                    "BriroVel", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If answer = DialogResult.Yes Then
                    StartQuickAssist()
                End If
                Return
            End If

            MessageBox.Show(Me, PrivacyWarning, "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ProcessRunner.LaunchTool(clientExe, New String() {})
            ' Marks the session as launched here and as an SOS client, which lets UpdateSessionUi
            ' end it automatically once the client process stops running.
            _launchedSession = True
            _sosSession = True
            UpdateSessionUi()
        Finally
            ButtonOpenRemote.Enabled = True
        End Try
    End Sub
End Class
