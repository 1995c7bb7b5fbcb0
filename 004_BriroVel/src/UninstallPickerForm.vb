' Lets the technician choose which copy of a runtime to uninstall when more
' than one is installed (almost always: an old version left behind by an
' update). Each row is removed through its own uninstaller.
Friend Class UninstallPickerForm
    Inherits Form

    ''' <summary>
    ''' Holds the copies in the same order as the list rows, so a row's SelectedIndex is also its
    ''' index here.
    ''' </summary>
    Private ReadOnly _copies As List(Of InstalledSoftware.Entry)
    Private ReadOnly _list As ListBox
    Private ReadOnly _removeButton As Button

    ' Set when the technician actually removes a copy.
    Friend Chosen As InstalledSoftware.Entry
    Friend StartedProcess As Process

    Public Sub New(programName As String, copies As List(Of InstalledSoftware.Entry))
        ' A null list becomes an empty one, which leaves the list box blank and the Uninstall
        ' button disabled.
        _copies = If(copies, New List(Of InstalledSoftware.Entry))
        Text = "IXRORIO | Uninstall a Copy"
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(520, 306)
        Font = New Font("Segoe UI", 9.75F)
        Try
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        Dim heading As New Label With {
            .Text = programName,
            .Font = New Font("Segoe UI", 12.0F, FontStyle.Bold),
            .Location = New Point(18, 16),
            .Size = New Size(484, 26),
            .Tag = "theme:heading"
        }
        Dim hint As New Label With {
            .Text = "More than one copy is installed. Choose the one to remove — usually the older version left behind by an update.",
            .Location = New Point(18, 46),
            .Size = New Size(484, 40),
            .Tag = "theme:muted"
        }

        _list = New ListBox With {
            .Location = New Point(18, 104),
            .Size = New Size(484, 140),
            .IntegralHeight = False
        }
        For i = 0 To _copies.Count - 1
            ' Only the first entry is tagged "(newest)", with no version comparison, so the
            ' caller's ordering decides which copy gets the label.
            _list.Items.Add(Describe(_copies(i), i = 0))
        Next
        ' The last row is preselected, the one furthest from the "(newest)" tag; with no rows,
        ' nothing is selected and SelectedIndex stays -1.
        If _list.Items.Count > 0 Then _list.SelectedIndex = _list.Items.Count - 1
        ' The handler is attached after the initial selection, so that selection does not reach
        ' UpdateButton; the explicit call at the end of the constructor covers it.
        AddHandler _list.SelectedIndexChanged, Sub() UpdateButton()

        ' Both buttons are right-aligned: with a 520 px client width, Close starts at 520 - 18 -
        ' 110 = 392 and Uninstall at 392 - 8 - 110 = 274.
        Dim closeX = ClientSize.Width - 18 - 110
        Dim removeX = closeX - 8 - 110

        _removeButton = New Button With {
            .Text = "Uninstall",
            .Location = New Point(removeX, 258),
            .Size = New Size(110, 34),
            .Tag = "theme:danger"
        }
        AddHandler _removeButton.Click, AddressOf OnRemoveClick

        Dim closeButton As New Button With {
            .Text = "Close",
            .Location = New Point(closeX, 258),
            .Size = New Size(110, 34),
            .DialogResult = System.Windows.Forms.DialogResult.Cancel
        }

        Controls.Add(heading)
        Controls.Add(hint)
        Controls.Add(_list)
        Controls.Add(_removeButton)
        Controls.Add(closeButton)

        UpdateButton()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
    End Sub

    ' One line per copy: name, version, and the newest/unremovable status.
    Private Shared Function Describe(entry As InstalledSoftware.Entry, isNewest As Boolean) As String
        Dim text = entry.DisplayName
        If Not String.IsNullOrWhiteSpace(entry.Version) Then text &= "   v" & entry.Version
        If isNewest Then text &= "   (newest)"
        ' Copies without an uninstaller still appear in the list but are flagged, and UpdateButton
        ' keeps Remove disabled for them.
        If Not UninstallService.CanUninstall(entry) Then text &= "   — no uninstaller registered"
        Return text
    End Function

    ' Remove stays disabled for a copy with no registered uninstaller.
    Private Sub UpdateButton()
        Dim index = _list.SelectedIndex
        _removeButton.Enabled = index >= 0 AndAlso index < _copies.Count AndAlso UninstallService.CanUninstall(_copies(index))
    End Sub

    Private Sub OnRemoveClick(sender As Object, e As EventArgs)
        Dim index = _list.SelectedIndex
        ' The same bounds check as UpdateButton, repeated here before indexing.
        If index < 0 OrElse index >= _copies.Count Then Return
        Dim entry = _copies(index)

        Dim confirm = MessageBox.Show(Me,
            "Uninstall this copy?" & vbCrLf & vbCrLf & entry.DisplayName &
            (If(String.IsNullOrWhiteSpace(entry.Version), "", "  v" & entry.Version)) & vbCrLf & vbCrLf &
            "Its own uninstaller will open. Nothing else on this PC is touched.",
            "BriroVel", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If confirm <> System.Windows.Forms.DialogResult.Yes Then Return

        Dim started = UninstallService.Start(entry)
        ' On failure the form stays open, so the technician can pick another copy or close.
        If started Is Nothing Then
            MessageBox.Show(Me, "That copy's uninstaller could not be started.", "Uninstall", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        StartedProcess = started
        Chosen = entry
        ' Setting DialogResult to OK is what tells the caller that Chosen and StartedProcess are
        ' filled in.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
