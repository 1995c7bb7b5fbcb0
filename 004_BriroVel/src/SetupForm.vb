Imports System.IO

''' <summary>
''' The System Upkeep Setup card. Builds itself at runtime straight off the theme palette,
''' so DUL/DSL/AVL are edited with themed text boxes, Browse buttons and a clear ✕ per row.
''' Every value is written to FolderDefaults.ini the instant it changes ("saved on the
''' spot") and reads the same file the tools read at startup. Scan for Apps fills the
''' three paths in from the system and reports which row it is on through the button's
''' progress bar and the status line under AVL; multi-cleaner knowledge found on the way
''' is kept safe in FolderDefaults.ini for the System Upkeep menu.
''' </summary>
Friend Class SetupForm
    Inherits Form

    ''' <summary>FolderDefaults.ini, the one store shared with System Upkeep.</summary>
    Private ReadOnly _ini As New IniFile(AppPaths.ConfigFile)

    ''' <summary>The card drawn inside the form.</summary>
    Private ReadOnly _card As New CardPanel()

    ''' <summary>The three editable path entries the card is built around.</summary>
    Private ReadOnly _dul As New TextBox()
    Private ReadOnly _dsl As New TextBox()
    Private ReadOnly _avl As New TextBox()
    Private ReadOnly _status As New Label()
    Private WithEvents _scanButton As New ProgressButton()
    Private WithEvents _defaultsButton As New Button()

    ''' <summary>Every control that belongs to the entry rows—the group a scan switches off
    ''' while it runs and switches back on when it is done.</summary>
    Private ReadOnly _rowControls As New List(Of Control)()

    ''' <summary>One clear ✕ per entry, repositioned whenever the card lays out.</summary>
    Private ReadOnly _clearButtons As New List(Of (Field As TextBox, Button As ClearFieldButton))()

    ''' <summary>True while a scan is running, so a repeat click or a late progress report
    ''' can be ignored.</summary>
    Private _scanning As Boolean

    Private Const CardWidth As Integer = 664
    Private Const CaptionLeft As Integer = 24
    Private Const CaptionWidth As Integer = 176   ' the label column
    Private Const BoxLeft As Integer = 210        ' the path text box
    Private Const BoxWidth As Integer = 320
    Private Const BrowseLeft As Integer = 540     ' the Browse button
    Private Const BrowseWidth As Integer = 90
    Private Const StatusWidth As Integer = 420    ' the status line under AVL
    Private Const FirstRowTop As Integer = 196

    ''' <summary>Vertical distance between one entry row and the next.</summary>
    Private Const RowGap As Integer = 52

    ''' <summary>The secondary cleaners the scan found. Saved to FolderDefaults.ini as the
    ''' Disk Utility list as the scan turns them up, and the source the scan's closing
    ''' announcement works from.</summary>
    Private _foundCleaners As New List(Of String)()

    Public Sub New()
        BuildLayout()
    End Sub

    Private Sub BuildLayout()
        Text = "IXRORIO | Setup System Upkeep"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = True
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(712, 508)
        Font = New Font("Segoe UI", 9.75!)
        Try
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        ' The card behind every control, with the card padding the app uses everywhere;
        ' a wrench up top.
        _card.SetBounds(CaptionLeft, CaptionLeft, CardWidth, 424)
        _card.Padding = New Padding(18)
        Controls.Add(_card)
        Dim wrench As New ServiceIcon() With {
            .Size = New Size(52, 52),
            .Location = New Point(306, 30),
            .Glyph = ServiceIcon.ServiceGlyph.Repair
        }
        _card.Controls.Add(wrench)

        ' Card caption, capped at the same width as the entry area so the text and the
        ' entries share the centre of the card.
        _card.Controls.Add(New Label() With {
            .Text = "Which tools should System Upkeep open?",
            .Font = New Font("Segoe UI", 12.0!, FontStyle.Bold),
            .Location = New Point(CaptionLeft, 104),
            .Size = New Size(CardWidth - 48, 30),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:heading"
        })
        _card.Controls.Add(New Label() With {
            .Text = "Every change here is saved as you make it.",
            .Font = New Font("Segoe UI", 10.0!),
            .Location = New Point(CaptionLeft, 140),
            .Size = New Size(CardWidth - 48, 24),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"
        })

        ' Three entries, each a captioned text box with its clear and Browse buttons.
        AddRow("Disk Utility Location", _dul, "DUL2", FirstRowTop)
        AddRow("Disk Defragment Location", _dsl, "DSL2", FirstRowTop + RowGap)
        AddRow("Security Location", _avl, "AVL2", FirstRowTop + RowGap * 2)

        ' Centred under the AVL box: (664 - 420) \ 2 = 122 from the card's left edge, 6 pixels
        ' below the box.
        _status.SetBounds((CardWidth - StatusWidth) \ 2, _avl.Bottom + 6, StatusWidth, 20)
        _status.Font = New Font("Segoe UI", 9.0!)
        _status.TextAlign = ContentAlignment.MiddleCenter
        _status.AutoSize = False
        _status.UseMnemonic = False
        _status.AutoEllipsis = True
        _status.Tag = "theme:muted"
        _card.Controls.Add(_status)

        ' Set Defaults leftmost and Scan for Apps with the accent tag; the pair is centred
        ' in the card beneath the status label.
        _defaultsButton.Text = "Set Defaults"
        _defaultsButton.Size = New Size(160, 38)
        _scanButton.Text = "Scan for Apps"
        _scanButton.Size = New Size(160, 38)
        _scanButton.Tag = "theme:accent"
        _card.Controls.Add(_defaultsButton)
        _card.Controls.Add(_scanButton)
        PositionButtons()

        Dim closeBtn As New Button() With {
            .Text = "Close",
            .Size = New Size(110, 34),
            .Location = New Point(ClientSize.Width - 134, 458),
            .DialogResult = DialogResult.Cancel
        }
        Controls.Add(closeBtn)
        CancelButton = closeBtn
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Theme the form and pin the clear buttons to the themed layout.
        ThemeManager.Register(Me)
        AlignClearButtons()
    End Sub

    Protected Overrides Sub OnLayout(e As LayoutEventArgs)
        MyBase.OnLayout(e)
        AlignClearButtons()
    End Sub

    ''' <summary>Creates one captioned, clearable entry row and the Browse button beside
    ''' it, all of it themed.</summary>
    Private Sub AddRow(labelText As String, box As TextBox, key As String, top As Integer)
        _card.Controls.Add(New Label() With {
            .Text = labelText,
            .Font = New Font("Segoe UI", 9.75!, FontStyle.Bold),
            .Location = New Point(CaptionLeft, top),
            .Size = New Size(CaptionWidth, CaptionLeft),
            .TextAlign = ContentAlignment.MiddleRight,
            .Tag = "theme:heading"
        })

        box.SetBounds(BoxLeft, top, BoxWidth, 26)
        box.Font = New Font("Segoe UI", 9.75!)
        ' The stored value is loaded before the TextChanged handler is attached, so opening the
        ' form does not write the file back.
        box.Text = _ini.ReadValue("MAIN", key, "")
        ' Every change is saved trimmed, including changes made by code: Set Defaults, the scan,
        ' the clear ✕ and Browse all save through this handler.
        AddHandler box.TextChanged, Sub(s, e) SaveKey(key, box.Text)
        _card.Controls.Add(box)

        Dim clear As New ClearFieldButton()
        AddHandler clear.Click, Sub()
                                    box.Text = ""
                                    box.Focus()
                                End Sub
        _card.Controls.Add(clear)
        ' Kept in front of the text box so the ✕ is drawn over the box's right edge, not under it.
        clear.BringToFront()
        _clearButtons.Add((box, clear))

        Dim browse As New Button() With {
            .Text = "Browse…",
            .Font = New Font("Segoe UI", 9.0!),
            .Location = New Point(BrowseLeft, top - 1),
            .Size = New Size(BrowseWidth, 28)
        }
        AddHandler browse.Click, Sub(s, e) BrowseFor(box)
        _card.Controls.Add(browse)

        ' Grouped together so they are disabled and enabled as a scan runs and stops.
        _rowControls.Add(box)
        _rowControls.Add(clear)
        _rowControls.Add(browse)
    End Sub

    ''' <summary>Puts every clear ✕ at the right edge of its entry, just inside the box.</summary>
    Private Sub AlignClearButtons()
        ' Layout can arrive before this list exists or after the form is disposed; both cases are
        ' skipped.
        If _clearButtons Is Nothing OrElse IsDisposed Then Return
        For Each pair In _clearButtons
            ' For a 26-pixel box this gives a 20-pixel square at x = 530 - 28 = 502 and y = top +
            ' 3. The minimum of 12 keeps the ✕ clickable on short boxes.
            Dim size = Math.Max(12, pair.Field.Height - 6)
            pair.Button.SetBounds(pair.Field.Right - size - 8, pair.Field.Top + 3, size, size)
            pair.Button.BringToFront()
        Next
    End Sub

    ''' <summary>Seats the button pair in the middle of the card below the status label.</summary>
    Private Sub PositionButtons()
        ' With two 160-wide buttons and a 16 gap the pair is 336 wide, so it starts at (664 - 336)
        ' \ 2 = 164. With the AVL box at 300..326, the top is 360, just under the status line at
        ' 332..352.
        Dim pairWidth As Integer = _defaultsButton.Width + 16 + _scanButton.Width
        Dim left As Integer = (CardWidth - pairWidth) \ 2
        Dim top As Integer = _avl.Bottom + 34
        _defaultsButton.Location = New Point(left, top)
        _scanButton.Location = New Point(left + _defaultsButton.Width + 16, top)
    End Sub

    ''' <summary>Writes one value into FolderDefaults.ini at once.</summary>
    Private Sub SaveKey(key As String, value As String)
        Try
            ' A failed write is swallowed, so the entry keeps its text even though the file does
            ' not.
            _ini.WriteValue("MAIN", key, value.Trim())
        Catch
        End Try
    End Sub

    ''' <summary>Opens the common dialog for a path, started in the folder the text box
    ''' already points into, and writes the pick straight into the entry (which saves it
    ''' in turn).</summary>
    Private Sub BrowseFor(box As TextBox)
        Using dlg As New OpenFileDialog()
            dlg.RestoreDirectory = True
            dlg.Title = "Select a program"
            dlg.Filter = "Programs (*.exe)|*.exe|All files (*.*)|*.*"
            Try
                Dim current = box.Text.Trim()
                ' Only an existing file seeds the dialog. A value such as
                ' "ms-settings:storagesense" or "windowsdefender:" fails File.Exists, and the
                ' dialog opens in its default place.
                If current.Length > 0 AndAlso File.Exists(current) Then
                    dlg.InitialDirectory = Path.GetDirectoryName(current)
                    dlg.FileName = Path.GetFileName(current)
                End If
            Catch
            End Try
            ' Setting the text saves the pick through the entry's TextChanged handler.
            If dlg.ShowDialog(Me) = DialogResult.OK Then box.Text = dlg.FileName
        End Using
    End Sub

    ''' <summary>Fills the common defaults in behind a yes/no, one entry at a time.</summary>
    Private Sub OnSetDefaults(sender As Object, e As EventArgs) Handles _defaultsButton.Click
        ' Each question stands alone. A yes writes that entry, and so saves it, at once, even if a
        ' later question is answered no.
        If AskDefault("Set Disk Utility Default Location?") Then _dul.Text = "ms-settings:storagesense"
        If AskDefault("Set Disk Defragment Default Location?") Then _dsl.Text = "dfrgui.exe"
        If AskDefault("Set Security Location Default Location?") Then _avl.Text = "windowsdefender:"
    End Sub

    Private Function AskDefault(prompt As String) As Boolean
        Return MessageBox.Show(Me, prompt, "BriroVel",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
    End Function

    ''' <summary>Lands one step of a scan on the form: a path value onto its entry—which the
    ''' entry's own TextChanged hands on to FolderDefaults.ini on the spot—with the button's
    ''' progress stepped up behind it, while the card's status line shows the single file now
    ''' being scanned; the cleaners found with the Disk Utility step are saved as they turn up.</summary>
    Private Sub OnScanUpdate(update As AppScanService.ScanUpdate)
        ' Progress(Of T) posts each report to the UI thread, so reports can land after the scan
        ' ended or the form closed. These late reports are dropped here.
        If IsDisposed OrElse Not _scanning Then Return
        Select Case update.Field
            Case AppScanService.ScanField.DiskUtility
                _dul.Text = update.Value
                ' The cleaner list is saved before the progress step, so it is in
                ' FolderDefaults.ini by the time the bar shows 33.
                SaveExtraCleaners(update.Found)
                _scanButton.ReportProgress(33)
            Case AppScanService.ScanField.Defrag
                _dsl.Text = update.Value
                _scanButton.ReportProgress(66)
            Case AppScanService.ScanField.Security
                _avl.Text = update.Value
                _scanButton.ReportProgress(100)
            ' Any update that is not one of the three fields only names the file being scanned
            ' right now.
            Case Else
                _status.Text = FitStatusText(ShortenPath(update.CurrentPath))
        End Select
    End Sub

    ''' <summary>Files the secondary cleaners a pass has turned up under the Disk Utility
    ''' secondaries of FolderDefaults.ini, and keeps them aside for the scan's closing
    ''' announcement.</summary>
    Private Sub SaveExtraCleaners(found As List(Of String))
        ' A null list counts as empty, and blank names are dropped. An empty result writes an
        ' empty DUL2ALT, which clears any earlier list.
        _foundCleaners = If(found, New List(Of String)()).Where(
            Function(entry) Not String.IsNullOrWhiteSpace(entry)).ToList()
        SaveKey("DUL2ALT", String.Join("|", _foundCleaners))
    End Sub

    ''' <summary>Shows a single message naming every extra cleaner; names the Disk Utility
    ''' entry already holds are left out, and a single-cleaner scan announces nothing.</summary>
    Private Sub AnnounceExtraCleaners()
        ' Names already held by the Disk Utility entry are taken out, so a cleaner that is already
        ' chosen is not announced again.
        Dim extras = SystemToolsService.AlternatesExcluding(_dul.Text, _foundCleaners)
        Dim message = AppScanService.MultipleCleanersMessage(extras)
        If message.Length = 0 Then Return
        MessageBox.Show(Me, message, "BriroVel",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>Makes sure a step reads on one line: when a file name is too wide for the
    ''' card's status line it keeps the end of the name behind an ellipsis.</summary>
    Private Function FitStatusText(text As String) As String
        If String.IsNullOrEmpty(text) Then Return ""
        ' An 8-pixel margin, so the text must fit in 412 pixels.
        Const fitWidth As Integer = StatusWidth - 8
        If TextRenderer.MeasureText(text, _status.Font).Width <= fitWidth Then Return text
        Dim clipped = text
        ' One leading character is dropped per pass until "…" plus the remaining tail fits. If not
        ' even one character fits, only "…" is shown.
        While clipped.Length > 1
            clipped = clipped.Substring(1)
            If TextRenderer.MeasureText("…" & clipped, _status.Font).Width <= fitWidth Then
                Return "…" & clipped
            End If
        End While
        Return "…"
    End Function

    ''' <summary>Shortens a full file path to the last folder and the file name, behind
    ''' an ellipsis, for the status line. A short path is returned as it is.</summary>
    Private Shared Function ShortenPath(fullPath As String) As String
        If String.IsNullOrEmpty(fullPath) Then Return ""
        Dim separator = Path.DirectorySeparatorChar
        Dim parts = fullPath.Split(separator)
        ' "C:\Tools\a.exe" splits into 3 parts and is kept whole. "C:\A\B\C\a.exe" becomes
        ' "…\C\a.exe".
        If parts.Length <= 3 Then Return fullPath
        Return "…" & separator & parts(parts.Length - 2) & separator & parts(parts.Length - 1)
    End Function

    ''' <summary>Switches the entry/button group—the three rows and the Set Defaults and
    ''' Scan for Apps buttons—on or off, so no row is edited or wiped mid-scan.</summary>
    Private Sub SetControlsEnabled(enabled As Boolean)
        _scanButton.Enabled = enabled
        _defaultsButton.Enabled = enabled
        For Each ctrl In _rowControls
            ctrl.Enabled = enabled
        Next
    End Sub

    ''' <summary>Scans for apps, filling the three paths in from the system one step at a
    ''' time and working off the button's own progress bar.</summary>
    Private Async Sub OnScan(sender As Object, e As EventArgs) Handles _scanButton.Click
        ' This guards against re-entry before the button's disabled state takes effect.
        If _scanning Then Return
        _scanning = True
        SetControlsEnabled(False)
        _status.Text = ""
        ' Each path is kept aside so a row the scan leaves empty gets its earlier value back.
        Dim previousDul = _dul.Text
        Dim previousDsl = _dsl.Text
        Dim previousAvl = _avl.Text
        ' A repeated scan starts each path clean.
        _dul.Text = ""
        _dsl.Text = ""
        _avl.Text = ""

        _scanButton.BeginProgress("Scanning…")
        Dim progress As New Progress(Of AppScanService.ScanUpdate)(AddressOf OnScanUpdate)
        Dim finished As Boolean = False
        Try
            Await AppScanService.ScanAsync(progress)
            ' This is cleared before the disposal check, so reports still queued after the scan
            ' are ignored even if the method returns here.
            _scanning = False
            If IsDisposed Then Return
            ' The scan is over, so the status line is left empty.
            _status.Text = ""
            finished = True
        Catch ex As Exception
            ' On failure the announcement is skipped because finished stays False.
            If Not IsDisposed Then _status.Text = "The scan could not be completed."
        Finally
            _scanning = False
            RestoreIfBlank(_dul, "DUL2", previousDul)
            RestoreIfBlank(_dsl, "DSL2", previousDsl)
            RestoreIfBlank(_avl, "AVL2", previousAvl)
            If Not IsDisposed Then
                _scanButton.EndProgress()
                SetControlsEnabled(True)
            End If
        End Try
        ' The announcement runs only after the Finally block, so the bar has ended and the rows
        ' are enabled again before the modal message opens.
        If finished AndAlso Not IsDisposed Then AnnounceExtraCleaners()
    End Sub

    ''' <summary>Puts a path back when the scan left its row empty; once the form is closed
    ''' the stored value is put back instead.</summary>
    Private Sub RestoreIfBlank(box As TextBox, key As String, previous As String)
        If Not IsDisposed Then
            If box.Text.Trim().Length = 0 Then box.Text = previous
        ElseIf _ini.ReadValue("MAIN", key, "").Trim().Length = 0 Then
            SaveKey(key, previous)
        End If
    End Sub
End Class
