' Hosts a fixed sequence of wizard steps in one form. The constructor builds the heading labels,
' the page panel, the progress dots and the Back and Next buttons, then registers the steps in
' display order. ShowStep puts exactly one step into the panel, reapplies the theme and refreshes
' the buttons and dots. GoNext lets the current step refuse to leave, and on the last step it
' finishes instead of advancing. _index stays -1 until OnLoad shows step 0, so UpdateButtons does
' nothing during construction.
Imports System.IO
Imports System.Drawing.Drawing2D

Friend Class MainForm

    Private ReadOnly _steps As New List(Of WizardStep)()
    Private ReadOnly _finish As FinishStep
    Private _index As Integer = -1

    Friend Sub New()
        Text = "Calsarex Computers Support | Setup"
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(760, 650)
        Font = New Font("Segoe UI", 9.75!)
        ' If the icon cannot be extracted, the form keeps its default icon and construction
        ' carries on.
        Try
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        _heading = New Label With {
            .Font = New Font("Segoe UI", 16.0!, FontStyle.Bold),
            .Location = New Point(28, 24),
            .Size = New Size(704, 36),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:heading"}
        _subheading = New Label With {
            .Font = New Font("Segoe UI", 10.0!),
            .Location = New Point(28, 64),
            .Size = New Size(704, 24),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"}

        _page = New Panel With {
            .Location = New Point(28, 116),
            .Size = New Size(704, 458)}

        _dots = New Panel With {
            .Location = New Point(28, 596),
            .Size = New Size(300, 30)}
        AddHandler _dots.Paint, AddressOf Dots_Paint

        _back = New Button With {
            .Text = "Back",
            .Font = New Font("Segoe UI", 9.75!),
            .Location = New Point(508, 594),
            .Size = New Size(106, 36)}
        AddHandler _back.Click, Sub() GoBack()

        _next = New Button With {
            .Text = "Next",
            .Font = New Font("Segoe UI", 9.75!),
            .Location = New Point(626, 594),
            .Size = New Size(106, 36),
            .Tag = "theme:accent"}
        AddHandler _next.Click, Sub() GoNext()

        Controls.Add(_heading)
        Controls.Add(_subheading)
        Controls.Add(_page)
        Controls.Add(_dots)
        Controls.Add(_back)
        Controls.Add(_next)

        ' The finish step is created before it is added, so the instance shown last is the same
        ' one FinishSetup later reads OpenAppOnExit from.
        _finish = New FinishStep()
        AddStep(New WelcomeStep())
        AddStep(New WifiStep())
        AddStep(New WarrantyStep())
        AddStep(New UpkeepStep())
        AddStep(New DarkModeStep())
        AddStep(New PrinterStep())
        AddStep(_finish)
    End Sub

    Private Sub AddStep(item As WizardStep)
        ' Any step may raise this event, but UpdateButtons only reads the step currently shown, so
        ' events from hidden steps just re-apply the same state.
        AddHandler item.CanContinueChanged, Sub() UpdateButtons()
        _steps.Add(item)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        ShowStep(0)
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        MyBase.OnFormClosed(e)
    End Sub

    Private Sub OnThemeChanged()
        ' OnFormClosed removes this handler; a form disposed without being closed still has it.
        If IsDisposed Then Return
        _dots.Invalidate()
    End Sub

    Private Sub ShowStep(index As Integer)
        ' An out-of-range index is ignored and the current page stays as it is.
        If index < 0 OrElse index >= _steps.Count Then Return
        _index = index
        Dim step_ = _steps(index)

        _page.SuspendLayout()
        ' Clear only detaches the previous step and does not dispose it, so a step keeps its
        ' entered values when the user goes back to it.
        _page.Controls.Clear()
        _page.Controls.Add(step_)
        _page.ResumeLayout()

        _heading.Text = step_.Heading
        _subheading.Text = step_.Subheading
        ThemeManager.Apply(Me)
        ' OnStepShown runs after the step is in the panel and themed, so anything it changes is
        ' not overwritten by Apply.
        step_.OnStepShown()
        UpdateButtons()
        _dots.Invalidate()
    End Sub

    Private Sub GoNext()
        Dim current = _steps(_index)
        ' Only forward moves can be vetoed; GoBack never calls OnStepLeaving.
        If Not current.OnStepLeaving() Then Return
        If _index = _steps.Count - 1 Then
            FinishSetup()
        Else
            ShowStep(_index + 1)
        End If
    End Sub

    Private Sub GoBack()
        If _index = 0 Then Return
        ShowStep(_index - 1)
    End Sub

    Private Sub FinishSetup()
        If _finish.OpenAppOnExit Then LaunchSupportApp()
        Close()
    End Sub

    Private Sub LaunchSupportApp()
        Dim candidates As New List(Of String)()
        Try
            candidates.Add(Path.Combine(AppContext.BaseDirectory, "Calsarex Computers Support.exe"))
        Catch
        End Try
        ' Candidates are tried in order: the setup's own folder first, then both Program Files
        ' roots, each with two folder names. The first file that exists and starts wins.
        For Each root In {Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles),
                          Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)}
            If String.IsNullOrEmpty(root) Then Continue For
            candidates.Add(Path.Combine(root, "Calsarex Computers", "Calsarex Computers Support.exe"))
            candidates.Add(Path.Combine(root, "Calsarex Computers Support", "Calsarex Computers Support.exe"))
        Next

        For Each candidate In candidates
            If Not File.Exists(candidate) Then Continue For
            Try
                ' The "runas" verb asks Windows to start the app elevated, which needs
                ' UseShellExecute set to True.
                Process.Start(New ProcessStartInfo(candidate) With {.UseShellExecute = True, .Verb = "runas"})
                Return
            Catch ex As ComponentModel.Win32Exception When ex.NativeErrorCode = 1223
                ' User declined the UAC prompt: leave quietly.
                Return
            Catch
            End Try
        Next
    End Sub

    Private Sub UpdateButtons()
        If _index < 0 Then Return
        Dim current = _steps(_index)
        _back.Enabled = _index > 0
        _next.Enabled = current.CanContinue
        _next.Text = If(_index = _steps.Count - 1, "Finish", "Next")
    End Sub

    Private Sub Dots_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim palette = ThemeManager.Current
        Dim x = 0
        ' y centers the 8-pixel-high dots vertically in the panel.
        Dim y = (_dots.Height - 8) \ 2
        For i = 0 To _steps.Count - 1
            ' With 7 steps and _index 2, the widths are 8, 8, 22, 8, 8, 8, 8, with 8-pixel gaps.
            ' The dots start at x 0, 16, 32, 62, 78, 94 and 110, so the row ends at 118 and fits
            ' inside the 300-pixel panel.
            Dim dotWidth = If(i = _index, 22, 8)
            ' Dots up to and including the current step get the full accent color. Later steps get
            ' the accent blended with the window background.
            Dim dotColor = If(i <= _index, palette.Accent, ShapePainter.Blend(palette.Accent, palette.WindowBack, 0.25))
            Using fill As New SolidBrush(dotColor), shape = Pill(New Rectangle(x, y, dotWidth, 8))
                g.FillPath(fill, shape)
            End Using
            x += dotWidth + 8
        Next
    End Sub

    ''' <summary>
    ''' Two half-circle arcs with a diameter equal to the height are drawn at the ends, and
    ''' CloseFigure joins them with straight edges. An 8 by 8 rectangle therefore gives a circle,
    ''' and 22 by 8 gives a capsule.
    ''' </summary>
    Private Shared Function Pill(r As Rectangle) As GraphicsPath
        Dim shape As New GraphicsPath()
        Dim d = r.Height
        shape.AddArc(r.X, r.Y, d, d, 90, 180)
        shape.AddArc(r.Right - d, r.Y, d, d, 270, 180)
        shape.CloseFigure()
        Return shape
    End Function

End Class
