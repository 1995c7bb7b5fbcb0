''' <summary>
''' Shows a dialog that lists the browser policy settings returned by BrowserPolicyService.Scan,
''' lets the user untick any of them, and passes the ticked ones to BrowserPolicyService.Clear. The
''' constructor only builds a fixed-size layout. The first scan waits for OnLoad, which runs after
''' the theme is registered. Rescan replaces _findings and rebuilds the list from it, storing each
''' Finding in its item's Tag. ClearSelected reads those Tags back rather than _findings, so only
''' ticked rows are cleared. After a successful clear the form rescans before it reports, so the
''' list shows what is left.
''' </summary>
Friend Class BrowserHijackForm
    Inherits Form

    Private ReadOnly _list As ListView
    Private ReadOnly _status As Label
    Private ReadOnly _clearButton As Button
    Private ReadOnly _rescanButton As Button
    Private ReadOnly _hint As HintBox
    ''' <summary>
    ''' Replaced, never modified, by each Rescan. When the scan throws it becomes an empty list
    ''' rather than Nothing, so the Count checks further down still work.
    ''' </summary>
    Private _findings As New List(Of BrowserPolicyService.Finding)

    ''' <summary>
    ''' Shared top edge of the list and the hint box, so both columns start level 88 pixels down,
    ''' below the 34-pixel heading placed at y=16.
    ''' </summary>
    Private Const ContentTop As Integer = 88

    Private Const HintBody As String =
        "Browsers obey policies set in the registry, and a policy beats anything you can change in the browser's own settings." & vbCrLf & vbCrLf &
        "Malware writes these to take over the home page, search and new tab. No extension is involved, which is why the extensions list looks clean - and it is what puts ""Managed by your organisation"" in the browser menu." & vbCrLf & vbCrLf &
        "On a work PC some of these may be real settings from your workplace. Ask before clearing them." & vbCrLf & vbCrLf &
        "Close and reopen the browser afterwards - it reads these only when it starts."

    Public Sub New()
        Text = "IXRORIO | Browser Hijack Repair"
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(860, 556)
        Font = New Font("Segoe UI", 9.75F)

        Try
            ' Takes the executable's own icon for the title bar. If the extraction throws, the
            ' empty Catch keeps the default form icon.
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        Dim heading As New Label With {
            .Text = "Browser Hijack Repair",
            .Font = New Font("Segoe UI", 13.5F, FontStyle.Bold),
            .Location = New Point(16, 16),
            .Size = New Size(828, 34),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:heading"
        }

        ' The checkboxes carry the user's choice. Selection plays no part in what gets cleared.
        _list = New ListView() With {
            .Location = New Point(20, ContentTop),
            .Size = New Size(500, 356),
            .View = View.Details,
            .CheckBoxes = True,
            .FullRowSelect = True,
            .HideSelection = False,
            .MultiSelect = True
        }
        ' The three columns total 476 pixels, which fits inside the 500-pixel list.
        _list.Columns.Add("Browser", 120)
        _list.Columns.Add("Setting", 180)
        _list.Columns.Add("Set to", 176)

        _hint = New HintBox() With {
            .Location = New Point(536, ContentTop),
            .Width = 308,
            .MaximumSize = New Size(308, 356)
        }
        _hint.Body = HintBody
        ' Set after Body, so this height is the last one applied and the hint column ends level
        ' with the list at y=444.
        _hint.Height = _list.Height

        _status = New Label With {
            .Location = New Point(20, 456),
            .Size = New Size(820, 40),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"
        }

        ' The three 120-pixel buttons with 12-pixel gaps span x=238 to 622, which centres them on
        ' 430, half of the 860-pixel client width.
        _rescanButton = New Button() With {
            .Text = "Check again",
            .Location = New Point(238, 504),
            .Size = New Size(120, 32)
        }
        AddHandler _rescanButton.Click, Sub() Rescan()

        _clearButton = New Button() With {
            .Text = "Clear selected",
            .Location = New Point(370, 504),
            .Size = New Size(120, 32)
        }
        AddHandler _clearButton.Click, Sub() ClearSelected()

        Dim closeButton As New Button() With {
            .Text = "Close",
            .Location = New Point(502, 504),
            .Size = New Size(120, 32),
            .DialogResult = DialogResult.Cancel
        }

        Controls.AddRange({heading, _list, _hint, _status, _rescanButton, _clearButton, closeButton})
        ' Esc now triggers Close, whose DialogResult of Cancel ends the dialog without any extra
        ' handler.
        CancelButton = closeButton
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Called in OnLoad rather than the constructor, once AddRange has added every control.
        ThemeManager.Register(Me)
        Rescan()
    End Sub

    Private Sub Rescan()
        ' The old cursor is saved here and restored in Finally, so a scan that throws cannot leave
        ' the wait cursor on.
        Dim waitCursor = Cursor
        Cursor = Cursors.WaitCursor
        Dim scanFailed As Boolean = False
        Try
            _findings = BrowserPolicyService.Scan()
        Catch ex As Exception
            ' With an empty list, the rebuild below clears the old rows and Clear selected is
            ' disabled, instead of rows from the previous scan staying on screen.
            _findings = New List(Of BrowserPolicyService.Finding)
            _status.Text = "The registry could not be read: " & ex.Message
            scanFailed = True
        Finally
            Cursor = waitCursor
        End Try

        ' BeginUpdate and EndUpdate batch the rebuild into one repaint. Finally makes sure
        ' EndUpdate runs even if adding an item throws.
        _list.BeginUpdate()
        Try
            _list.Items.Clear()
            For Each finding In _findings
                Dim item As New ListViewItem(finding.Browser)
                ' "(all users)" marks machine-wide findings. These are the ones the summary after
                ' a clear says were left alone when NeedsAdministrator is set.
                item.SubItems.Add(finding.Setting & If(finding.MachineWide, " (all users)", ""))
                item.SubItems.Add(finding.Data)
                item.Tag = finding
                ' Every finding starts ticked, so clicking Clear selected without changing
                ' anything clears them all.
                item.Checked = True
                _list.Items.Add(item)
            Next
        Finally
            _list.EndUpdate()
        End Try

        _clearButton.Enabled = _findings.Count > 0

        If scanFailed Then
            ' The error text set in the Catch stays on show.
        ElseIf _findings.Count = 0 Then
            _status.Text = "Nothing found. No policy is controlling the home page, search engine or new tab on this PC."
        Else
            ' Pluralised by count: 1 gives "1 setting found", 3 gives "3 settings found".
            _status.Text = $"{_findings.Count} setting{If(_findings.Count = 1, "", "s")} found. Untick anything set by your workplace, then click Clear selected."
        End If
    End Sub

    Private Sub ClearSelected()
        Dim chosen As New List(Of BrowserPolicyService.Finding)
        For Each item As ListViewItem In _list.Items
            If Not item.Checked Then Continue For
            ' The TypeOf test skips any row whose Tag is not a Finding, instead of letting
            ' DirectCast throw.
            If TypeOf item.Tag Is BrowserPolicyService.Finding Then chosen.Add(DirectCast(item.Tag, BrowserPolicyService.Finding))
        Next

        ' When nothing is ticked, this is reported in the status line and the method returns
        ' before the confirmation box appears.
        If chosen.Count = 0 Then
            _status.Text = "Nothing is ticked, so nothing was changed."
            Return
        End If

        ' Button2 makes No the default, so pressing Enter on this warning changes nothing.
        Dim answer = MessageBox.Show(Me,
            $"Clear {chosen.Count} browser setting{If(chosen.Count = 1, "", "s")}?{Environment.NewLine}{Environment.NewLine}" &
            $"Your home page, search engine and new tab page go back to whatever the browser is set to on its own.{Environment.NewLine}{Environment.NewLine}" &
            $"If this PC is on a company network, anything your workplace set will be removed too.",
            "Browser Hijack Repair", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        If answer <> DialogResult.Yes Then Return

        Dim waitCursor = Cursor
        Cursor = Cursors.WaitCursor
        Dim result As BrowserPolicyService.ClearResult
        Try
            result = BrowserPolicyService.Clear(chosen)
        Catch ex As Exception
            ' Restored before the error box, because Finally runs only after this Catch body,
            ' modal box included, has finished.
            Cursor = waitCursor
            MessageBox.Show(Me, "The settings could not be cleared: " & ex.Message, "Browser Hijack Repair", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        Finally
            Cursor = waitCursor
        End Try

        ' Rescans before the summary box, so the list behind it already shows what remains. Result
        ' was captured first, so the counts below describe the clear and not the new scan.
        Rescan()

        ' Example: with Cleared 2, Failed 1 and NeedsAdministrator False, the box reads "2
        ' settings cleared.", then "1 could not be removed.", then the restart reminder.
        Dim detail = $"{result.Cleared} setting{If(result.Cleared = 1, "", "s")} cleared."
        If result.NeedsAdministrator Then
            detail &= $"{Environment.NewLine}{Environment.NewLine}" &
                "The settings that apply to all users were left alone because the administrator prompt was declined. Run this again and choose Yes to clear those."
        End If
        If result.Failed > 0 Then
            detail &= $"{Environment.NewLine}{Environment.NewLine}{result.Failed} could not be removed."
        End If
        detail &= $"{Environment.NewLine}{Environment.NewLine}Close and reopen your browser - it reads these settings when it starts."
        MessageBox.Show(Me, detail, "Browser Hijack Repair", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
