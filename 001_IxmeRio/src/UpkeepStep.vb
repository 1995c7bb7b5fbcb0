''' <summary>
''' "System Upkeep" step: which core maintenance programs to open.
''' Pre-fills, scans for, and stores the tool locations.
''' </summary>
Friend Class UpkeepStep
    Inherits WizardStep

    ''' <summary>
    ''' The three path fields are loaded from stored settings when the step is shown, replaced live
    ''' by a scan, and written back to settings in OnStepLeaving.
    ''' </summary>
    Private ReadOnly _diskBox, _defragBox, _securityBox As TextBox
    Private ReadOnly _defaults As Button
    Private ReadOnly _scan As ProgressButton
    Private ReadOnly _status As Label
    ''' <summary>
    ''' Pairs each field with its clear button, one pair per AddField call, so AlignClearButtons can
    ''' move every button back inside its field's current bounds.
    ''' </summary>
    Private ReadOnly _clearButtons As New List(Of (Box As TextBox, Clear As ClearFieldButton))
    ''' <summary>
    ''' True from the start of ScanAsync until the scan ends or fails; while set it blocks a second
    ''' scan, lets OnScanUpdate apply results and keeps CanContinue false.
    ''' </summary>
    Private _scanning As Boolean
    ''' <summary>
    ''' Holds the disk cleaners found after the first one; each disk result of a scan replaces it,
    ''' and it is announced once the scan completes.
    ''' </summary>
    Private _extraCleaners As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Column grid for each row: the caption spans 77 to 197, the box 207 to 527 and the browse
    ''' button 537 to 627, leaving 10 pixels between columns.
    ''' </summary>
    Private Const CaptionLeft As Integer = 77
    Private Const CaptionWidth As Integer = 120
    Private Const BoxLeft As Integer = 207
    Private Const BoxWidth As Integer = 320
    Private Const BrowseLeft As Integer = 537
    Private Const BrowseWidth As Integer = 90
    ''' <summary>
    ''' Rows are 52 pixels apart, so the three fields start at 208, 260 and 312.
    ''' </summary>
    Private Const RowTop As Integer = 208
    Private Const RowGap As Integer = 52
    Private Const StatusWidth As Integer = 420

    ''' <summary>
    ''' The fields are built top to bottom, so _securityBox is the lowest row, and the status label
    ''' and button row below are placed from its Bottom.
    ''' </summary>
    Public Sub New()
        NewCard(DefaultCardWidth)
        AddIcon(ServiceIcon.ServiceGlyph.Repair)
        AddHeadline("Which tools should System Upkeep open?", 104)
        AddBody("System Upkeep brings your Windows maintenance tools together in one place.", 152, 24, BodyWidth)

        _diskBox = AddField("Disk cleanup", RowTop)
        _defragBox = AddField("Defragment", RowTop + RowGap)
        _securityBox = AddField("Security", RowTop + RowGap * 2)

        _defaults = New Button With {.Text = "Set Defaults",
            .Font = New Font("Segoe UI", 9.75!), .Size = New Size(160, 38)}
        AddHandler _defaults.Click, Sub(sender, e) ApplyDefaults()
        _scan = New ProgressButton With {.Text = "Scan for Apps",
            .Font = New Font("Segoe UI", 9.75!), .Size = New Size(160, 38),
            .Tag = "theme:accent"}
        AddHandler _scan.Click, Sub(sender, e) ScanAsync()

        ' Centred on the surface 6 pixels under the last field; UseMnemonic is off so an ampersand
        ' in a scanned path shows as text rather than an access key.
        _status = New Label With {
            .Text = "", .Font = New Font("Segoe UI", 9.0!), .Location = New Point((Surface().Width - StatusWidth) \ 2, _securityBox.Bottom + 6),
            .Size = New Size(StatusWidth, 20), .TextAlign = ContentAlignment.MiddleCenter,
            .AutoSize = False, .UseMnemonic = False, .AutoEllipsis = True,
            .Tag = "theme:muted"}
        Surface().Controls.Add(_status)
        ' The button row starts 34 pixels under the last field, leaving room for the 20-pixel
        ' status label that begins at +6.
        CenterRow(_securityBox.Bottom + 34, 16, _defaults, _scan)
        CenterContent()
    End Sub

    ''' <summary>Adds a labelled path field with its clear and browse buttons.</summary>
    Private Function AddField(caption As String, top As Integer) As TextBox
        Dim box As New TextBox With {
            .Location = New Point(BoxLeft, top), .Width = BoxWidth,
            .Font = New Font("Segoe UI", 9.75!)}
        Surface().Controls.Add(box)
        ' The box's height, set by its font, is the row height that the caption, clear button and
        ' browse button are centred against.
        Dim rowHeight = box.Height

        Surface().Controls.Add(New Label With {
            .Text = caption, .Font = New Font("Segoe UI", 9.75!, FontStyle.Bold),
            .Location = New Point(CaptionLeft, top), .Size = New Size(CaptionWidth, rowHeight),
            .TextAlign = ContentAlignment.MiddleRight, .Tag = "theme:heading"})

        ' This position is only a starting point; AlignClearButtons sets the real bounds on every
        ' layout pass and when the step is shown.
        Dim clear As New ClearFieldButton With {
            .Location = New Point(500, top + (rowHeight - 18) \ 2),
            .Size = New Size(18, 18)}
        ' The lambda captures this row's box, so each clear button empties and focuses only its
        ' own field.
        AddHandler clear.Click, Sub(sender, e)
                                    box.Text = ""
                                    box.Focus()
                                End Sub
        Surface().Controls.Add(clear)
        ' Brought to the front because it sits over the right end of the text box.
        clear.BringToFront()
        _clearButtons.Add((box, clear))

        Dim browse As New Button With {
            .Text = "Browse…", .Font = New Font("Segoe UI", 9.0!),
            .Location = New Point(BrowseLeft, top + (rowHeight - 28) \ 2),
            .Size = New Size(BrowseWidth, 28)}
        AddHandler browse.Click, Sub(sender, e) BrowseFor(box, caption)
        Surface().Controls.Add(browse)
        Return box
    End Function

    ''' <summary>Opens a file chooser so the field can be set by location.</summary>
    Private Sub BrowseFor(box As TextBox, caption As String)
        Using dialog As New OpenFileDialog
            dialog.Title = "Choose the program for " & caption
            dialog.Filter = "Programs (*.exe)|*.exe|All files (*.*)|*.*"
            dialog.CheckFileExists = True
            Try
                Dim current = box.Text.Trim()
                ' Only a path to an existing file pre-selects the dialog's folder and name; an
                ' empty or missing path leaves the dialog's own starting point.
                If current.Length > 0 AndAlso IO.File.Exists(current) Then
                    dialog.InitialDirectory = IO.Path.GetDirectoryName(current)
                    dialog.FileName = IO.Path.GetFileName(current)
                End If
            Catch ex As Exception
                ' Keep the defaults if the location is unreadable.
            End Try
            ' The field changes only when the user confirms a file; cancelling keeps the old text.
            If dialog.ShowDialog(Me) = DialogResult.OK Then box.Text = dialog.FileName
        End Using
    End Sub

    Protected Overrides Sub OnLayout(e As LayoutEventArgs)
        MyBase.OnLayout(e)
        ' Re-placed after every layout because the fields' bounds may have moved.
        AlignClearButtons()
    End Sub

    Friend Overrides Sub OnStepShown()
        AlignClearButtons()
        ' Settings are loaded only when the disk field is empty, so coming back to the step keeps
        ' edits and scan results; if the user cleared the disk field, all three fields are
        ' reloaded.
        If _diskBox.Text.Length = 0 Then
            _diskBox.Text = SetupSettings.Read(SetupSettings.DiskUtilityKey, SetupSettings.DefaultDiskUtility)
            _defragBox.Text = SetupSettings.Read(SetupSettings.DefragKey, SetupSettings.DefaultDefrag)
            _securityBox.Text = SetupSettings.Read(SetupSettings.SecurityKey, SetupSettings.DefaultSecurity)
        End If
    End Sub

    ''' <summary>Applies one live result from the app scan to its field.</summary>
    Private Sub OnScanUpdate(update As AppScanService.ScanUpdate)
        ' Progress callbacks are posted and can arrive after the scan has finished or the step is
        ' disposed; those late updates are dropped.
        If IsDisposed OrElse Not _scanning Then Return
        ' Each core field moves the button's progress a third of the way (33, 66, 100); any other
        ' field is treated as a notice of the path being searched.
        Select Case update.Field
            Case AppScanService.ScanField.DiskUtility
                ' The field takes the first disk cleaner found; the rest are kept aside.
                _diskBox.Text = update.Value
                KeepExtraCleaners(update.Found)
                _scan.ReportProgress(33)
            Case AppScanService.ScanField.Defrag
                _defragBox.Text = update.Value
                _scan.ReportProgress(66)
            Case AppScanService.ScanField.Security
                _securityBox.Text = update.Value
                _scan.ReportProgress(100)
            Case Else
                _status.Text = FitStatusText(ShortenPath(update.CurrentPath))
        End Select
    End Sub

    ''' <summary>Clips a status line to the label's width, keeping the end of
    ''' the path (the drive and what is being looked through) visible.</summary>
    Private Function FitStatusText(text As String) As String
        If String.IsNullOrEmpty(text) Then Return ""
        ' The text must fit in 412 pixels, 8 fewer than the label's width.
        Dim limit = StatusWidth - 8
        If TextRenderer.MeasureText(text, _status.Font).Width <= limit Then Return text
        ' Leading characters are dropped one at a time until the ellipsis plus the rest fits, so
        ' the end of the path survives; if even one character will not fit, only the ellipsis is
        ' returned.
        Dim kept = text
        While kept.Length > 1
            kept = kept.Substring(1)
            If TextRenderer.MeasureText("…" & kept, _status.Font).Width <= limit Then
                Return "…" & kept
            End If
        End While
        Return "…"
    End Function

    ''' <summary>Keeps the start of a long path out of the way.</summary>
    Private Shared Function ShortenPath(path As String) As String
        If String.IsNullOrEmpty(path) Then Return ""
        ' For example, "C:\Program Files\Tool\bin" splits into four parts and becomes
        ' "…\Tool\bin"; a path with three parts or fewer is returned unchanged.
        Dim parts = path.Split(IO.Path.DirectorySeparatorChar)
        If parts.Length <= 3 Then Return path
        Return "…" & IO.Path.DirectorySeparatorChar & parts(parts.Length - 2) &
               IO.Path.DirectorySeparatorChar & parts(parts.Length - 1)
    End Function

    ''' <summary>Centres each clear button on its field, clear of the border.</summary>
    Private Sub AlignClearButtons()
        ' The list can still be Nothing when a layout event runs during the base constructor,
        ' because field initializers run only after it.
        If _clearButtons Is Nothing OrElse IsDisposed Then Return
        For Each pair In _clearButtons
            ' The side is the box height minus 6, but never under 12; a 25-pixel box gives a
            ' 19-pixel square, 3 pixels below the box top and 8 pixels in from its right edge.
            Dim side = Math.Max(12, pair.Box.Height - 6)
            pair.Clear.SetBounds(pair.Box.Right - side - 8, pair.Box.Top + 3, side, side)
            pair.Clear.BringToFront()
        Next
    End Sub

    ''' <summary>
    ''' Each field is asked about separately; answering No leaves that field as it is.
    ''' </summary>
    Private Sub ApplyDefaults()
        If AskDefault("Set Disk Utility Default Location?") Then _diskBox.Text = SetupSettings.DefaultDiskUtility
        If AskDefault("Set Disk Defragment Default Location?") Then _defragBox.Text = SetupSettings.DefaultDefrag
        If AskDefault("Set Security Location Default Location?") Then _securityBox.Text = SetupSettings.DefaultSecurity
    End Sub

    Private Function AskDefault(prompt As String) As Boolean
        Return MessageBox.Show(Me, prompt, "ValdeTia Support",
            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
    End Function

    ''' <summary>Holds and stores the rest of a multi-cleaner scan - the
    ''' wizard field takes only the first.</summary>
    Private Sub KeepExtraCleaners(found As List(Of String))
        ' The first entry is skipped because it already fills the disk field, and blank entries
        ' are dropped; a Nothing list clears the extras. They are stored joined by "|", so an
        ' empty list stores an empty string.
        _extraCleaners = If(found, New List(Of String)).Skip(1).
            Where(Function(entry) Not String.IsNullOrWhiteSpace(entry)).ToList()
        SetupSettings.Write(SetupSettings.DiskUtilityAlternatesKey, String.Join("|", _extraCleaners))
    End Sub

    ''' <summary>Explains what the other disk cleaners are for.</summary>
    Private Sub AnnounceExtraCleaners()
        ' An empty message means there is nothing to announce.
        Dim message = AppScanService.MultipleCleanersMessage(_extraCleaners)
        If message.Length = 0 Then Return
        MessageBox.Show(Me, message, "ValdeTia Support",
            MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' All three fields are saved trimmed, even when empty, and leaving is never blocked.
    ''' </summary>
    Friend Overrides Function OnStepLeaving() As Boolean
        SetupSettings.Write(SetupSettings.DiskUtilityKey, _diskBox.Text.Trim())
        SetupSettings.Write(SetupSettings.DefragKey, _defragBox.Text.Trim())
        SetupSettings.Write(SetupSettings.SecurityKey, _securityBox.Text.Trim())
        Return True
    End Function

    ''' <summary>Holds the wizard on this screen while a scan is running.</summary>
    Friend Overrides ReadOnly Property CanContinue As Boolean
        Get
            Return Not _scanning
        End Get
    End Property

    Friend Overrides ReadOnly Property Heading As String
        Get
            Return "System Upkeep Setup"
        End Get
    End Property

    Friend Overrides ReadOnly Property Subheading As String
        Get
            Return "Choose the tools System Upkeep should open."
        End Get
    End Property

    ''' <summary>Searches the computer for the core maintenance programs,
    ''' reporting each find into its field as it goes.</summary>
    Private Async Sub ScanAsync()
        ' Guards against a second scan in addition to disabling the button.
        If _scanning Then Return
        _scanning = True
        _scan.Enabled = False
        _defaults.Enabled = False
        _status.Text = ""
        ' The fields are cleared so that only this scan's results show; the stored settings stay
        ' unchanged until the step is left.
        _diskBox.Text = ""
        _defragBox.Text = ""
        _securityBox.Text = ""
        _scan.BeginProgress("Scanning…")
        ' Lets the wizard re-read CanContinue, which is now false.
        RaiseCanContinueChanged()
        ' A Progress created on the UI thread posts OnScanUpdate back to that thread, so the
        ' callback can update controls directly.
        Dim progress As New Progress(Of AppScanService.ScanUpdate)(AddressOf OnScanUpdate)
        Dim completed As Boolean
        Try
            Await AppScanService.ScanAsync(progress)
            ' Cleared before the disposed check so a scan that outlives the step still ends as not
            ' scanning; Finally clears it again on every path.
            _scanning = False
            ' Returning here still runs Finally, which then skips the control updates, and
            ' completed stays False, so nothing is announced.
            If IsDisposed Then Return
            _status.Text = ""
            completed = True
        Catch ex As Exception
            ' On failure, the fields keep whatever partial results had already arrived.
            If Not IsDisposed Then _status.Text = "The scan could not be completed."
        Finally
            _scanning = False
            If Not IsDisposed Then
                _scan.EndProgress()
                _scan.Enabled = True
                _defaults.Enabled = True
                RaiseCanContinueChanged()
            End If
        End Try
        ' Tell the user about any disk cleaners beyond the one that filled
        ' the wizard's field, so they know what a secondary one is for.
        If completed AndAlso Not IsDisposed Then AnnounceExtraCleaners()
    End Sub

End Class
