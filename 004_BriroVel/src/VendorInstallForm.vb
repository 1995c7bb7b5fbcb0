''' <summary>
''' Modal progress dialog that runs VendorToolsService.InstallAppAsync for one maker once it is
''' shown, and passes the service's percent and phase callbacks back onto the UI thread. The bar
''' starts as a marquee and becomes a 0–100 bar at the first percent report. When the install
''' returns or throws, the result is stored in Outcome and the form closes with DialogResult.OK, so
''' callers read Outcome, not the dialog result, to learn what happened.
''' </summary>
Friend Class VendorInstallForm
    Inherits Form

    Private ReadOnly _maker As VendorToolsService.Maker
    Private ReadOnly _bar As ProgressBar
    Private ReadOnly _status As Label
    Friend Outcome As VendorToolsService.InstallOutcome = VendorToolsService.InstallOutcome.Failed

    Public Sub New(maker As VendorToolsService.Maker)
        _maker = maker
        Text = "IXRORIO | Installing"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ControlBox = False
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(440, 124)
        Font = New Font("Segoe UI", 9.0F)

        Dim title As New Label() With {
            .AutoSize = False,
            .Location = New Point(20, 16),
            .Size = New Size(400, 20),
            .Font = New Font("Segoe UI", 9.75F, FontStyle.Bold),
            .Text = "Installing " & maker.AppName & "…",
            .Tag = "theme:heading"}
        _status = New Label() With {
            .AutoSize = False,
            .Location = New Point(20, 40),
            .Size = New Size(400, 20),
            .Text = "Starting…",
            .Tag = "theme:muted"}
        _bar = New ProgressBar() With {
            .Location = New Point(20, 68),
            .Size = New Size(400, 20),
            .Style = ProgressBarStyle.Marquee,
            .MarqueeAnimationSpeed = 30}

        Controls.Add(title)
        Controls.Add(_status)
        Controls.Add(_bar)
    End Sub

    ''' <summary>
    ''' The install starts here, not in the constructor, so the dialog is already visible and themed
    ''' before any callback arrives.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        ThemeManager.Register(Me)
        RunInstallAsync()
    End Sub

    Private Sub ShowPercent(percent As Integer)
        ' Clamping keeps _bar.Value in range: 130 becomes 100 and -5 becomes 0.
        Dim value = Math.Max(0, Math.Min(100, percent))
        ' The first report switches the marquee to a continuous bar; later reports skip this
        ' block.
        If _bar.Style <> ProgressBarStyle.Continuous Then
            _bar.Style = ProgressBarStyle.Continuous
            _bar.MarqueeAnimationSpeed = 0
            _bar.Maximum = 100
        End If
        _bar.Value = value
        _status.Text = "Downloading and installing… " & value.ToString() & "%"
    End Sub

    Private Async Sub RunInstallAsync()
        Dim onPercent As Action(Of Integer) =
            Sub(percent)
                ' IsDisposed is checked before posting and again on the UI thread, because the
                ' form can be disposed between the post and the run.
                If IsDisposed Then Return
                BeginInvoke(New Action(
                    Sub()
                        If IsDisposed Then Return
                        ShowPercent(percent)
                    End Sub))
            End Sub
        Dim onPhase As Action(Of String) =
            Sub(phase)
                If IsDisposed Then Return
                BeginInvoke(New Action(
                    Sub()
                        ' A blank phase is ignored, so the previous status text stays.
                        If Not IsDisposed AndAlso Not String.IsNullOrWhiteSpace(phase) Then
                            _status.Text = phase
                        End If
                    End Sub))
            End Sub
        Try
            Outcome = Await VendorToolsService.InstallAppAsync(_maker, onPercent, onPhase)
        Catch
            Outcome = VendorToolsService.InstallOutcome.Failed
        End Try
        If Not IsDisposed Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

End Class
