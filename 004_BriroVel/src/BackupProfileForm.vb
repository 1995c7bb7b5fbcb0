''' <summary>
''' Backup Your Data: keeps the backup profiles (a name, where to back up to, the folders with a
''' tick each, and the extras to save) and runs one in BackupRunForm. The profiles are saved by
''' BackupProfileStore before a run and when the window closes.
''' </summary>
Friend Class BackupProfileForm
    Inherits Form

    Private ReadOnly _profiles As List(Of BackupProfile) = BackupProfileStore.LoadAll()
    ' The index of the profile in the fields; -1 when none is.
    Private _shown As Integer = -1
    Private _loading As Boolean

    Private ReadOnly _list As New ListBox With {.Location = New Point(18, 80), .Size = New Size(170, 300), .IntegralHeight = False}
    Private ReadOnly _name As New TextBox With {.Location = New Point(204, 100), .Size = New Size(418, 26)}
    Private ReadOnly _destination As New TextBox With {.Location = New Point(204, 152), .Size = New Size(320, 26)}
    Private ReadOnly _folders As New CheckedListBox With {.Location = New Point(204, 206), .Size = New Size(320, 120), .IntegralHeight = False, .CheckOnClick = True}
    ' Verify, drivers, recovery key, product key and Wi-Fi, in BackupProfile's order.
    Private ReadOnly _options As CheckBox() = {
        New CheckBox With {.Text = "Verify every copied file", .Location = New Point(204, 334), .AutoSize = True},
        New CheckBox With {.Text = "System drivers", .Location = New Point(420, 334), .AutoSize = True},
        New CheckBox With {.Text = "Encryption recovery key", .Location = New Point(204, 358), .AutoSize = True},
        New CheckBox With {.Text = "Windows product key", .Location = New Point(420, 358), .AutoSize = True},
        New CheckBox With {.Text = "Known Wi-Fi networks", .Location = New Point(204, 382), .AutoSize = True}}
    Private ReadOnly _editors As New List(Of Control)

    Public Sub New()
        Text = "IXRORIO | Backup Your Data"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(640, 480)
        Font = New Font("Segoe UI", 9.75F)
        Try
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        Controls.Add(New Label With {.Text = "Backup Your Data", .Font = New Font("Segoe UI", 12.0F, FontStyle.Bold),
                                     .Location = New Point(18, 16), .Size = New Size(604, 26), .Tag = "theme:heading"})
        Controls.Add(New Label With {.Text = "A profile names the folders to copy and where to. Changes are kept when a backup starts or this window closes.",
                                     .Location = New Point(18, 44), .Size = New Size(604, 34), .Tag = "theme:muted"})
        Controls.Add(New Label With {.Text = "Name", .Location = New Point(204, 80), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Back up to", .Location = New Point(204, 132), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Folders (ticked ones are copied)", .Location = New Point(204, 186), .AutoSize = True})
        Controls.AddRange({_list, _name, _destination, _folders})
        Controls.AddRange(_options)
        _editors.AddRange({_name, _destination, _folders})
        _editors.AddRange(_options)

        AddButton("New", 18, 388, 82, Sub() AddProfile())
        AddButton("Delete", 106, 388, 82, Sub() DeleteProfile())
        _editors.Add(AddButton("Browse…", 530, 150, 92, Sub() PickFolder(Sub(path) _destination.Text = path)))
        _editors.Add(AddButton("Add Folder…", 530, 206, 92, Sub() PickFolder(Sub(path) _folders.Items.Add(path, True))))
        _editors.Add(AddButton("Remove", 530, 240, 92, Sub() If _folders.SelectedIndex >= 0 Then _folders.Items.RemoveAt(_folders.SelectedIndex)))
        Dim runButton = AddButton("Back Up Now", ClientSize.Width - 18 - 110 - 8 - 130, 432, 130, Sub() RunShown())
        runButton.Tag = "theme:accent"
        _editors.Add(runButton)
        Dim closeButton = AddButton("Close", ClientSize.Width - 18 - 110, 432, 110, Nothing)
        closeButton.DialogResult = DialogResult.Cancel
        CancelButton = closeButton

        AddHandler _list.SelectedIndexChanged, Sub() ShowChosen()
        For Each profile In _profiles
            _list.Items.Add(DisplayName(profile))
        Next
        If _profiles.Count = 0 Then AddProfile() Else _list.SelectedIndex = 0
        ShowChosen()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        Store()
        BackupProfileStore.SaveAll(_profiles)
    End Sub

    Private Function AddButton(text As String, x As Integer, y As Integer, width As Integer, click As Action) As Button
        Dim button As New Button With {.Text = text, .Location = New Point(x, y), .Size = New Size(width, If(y >= 432, 34, 30))}
        If click IsNot Nothing Then AddHandler button.Click, Sub() click()
        Controls.Add(button)
        Return button
    End Function

    Private Shared Function DisplayName(profile As BackupProfile) As String
        Return If(profile.Name.Length > 0, profile.Name, "(no name)")
    End Function

    ''' <summary>Puts the fields into the shown profile, and its name into the list.</summary>
    Private Sub Store()
        If _shown < 0 Then Return
        Dim profile = _profiles(_shown)
        profile.Name = _name.Text.Trim()
        profile.Destination = _destination.Text.Trim()
        profile.Folders.Clear()
        For i = 0 To _folders.Items.Count - 1
            profile.Folders.Add(New BackupFolder With {.Path = CStr(_folders.Items(i)), .Included = _folders.GetItemChecked(i)})
        Next
        profile.VerifyBackup = _options(0).Checked
        profile.IncludeDrivers = _options(1).Checked
        profile.IncludeRecoveryKey = _options(2).Checked
        profile.IncludeProductKey = _options(3).Checked
        profile.IncludeWifi = _options(4).Checked
        _loading = True
        _list.Items(_shown) = DisplayName(profile)
        _loading = False
    End Sub

    ''' <summary>Keeps the fields of the profile shown before, then shows the one chosen in the list.</summary>
    Private Sub ShowChosen()
        If _loading Then Return
        Store()
        _shown = _list.SelectedIndex
        Dim profile = If(_shown >= 0, _profiles(_shown), New BackupProfile)
        _name.Text = profile.Name
        _destination.Text = profile.Destination
        _folders.Items.Clear()
        For Each folder In profile.Folders
            _folders.Items.Add(folder.Path, folder.Included)
        Next
        _options(0).Checked = profile.VerifyBackup
        _options(1).Checked = profile.IncludeDrivers
        _options(2).Checked = profile.IncludeRecoveryKey
        _options(3).Checked = profile.IncludeProductKey
        _options(4).Checked = profile.IncludeWifi
        For Each editor In _editors
            editor.Enabled = _shown >= 0
        Next
    End Sub

    ''' <summary>A new profile starts with this account's name and its Desktop, Documents and Pictures ticked.</summary>
    Private Sub AddProfile()
        Dim profile As New BackupProfile With {.Name = Environment.UserName}
        For Each folder In {Environment.SpecialFolder.DesktopDirectory, Environment.SpecialFolder.MyDocuments, Environment.SpecialFolder.MyPictures}
            profile.Folders.Add(New BackupFolder With {.Path = Environment.GetFolderPath(folder)})
        Next
        _profiles.Add(profile)
        _list.Items.Add(DisplayName(profile))
        _list.SelectedIndex = _profiles.Count - 1
    End Sub

    Private Sub DeleteProfile()
        If _shown < 0 Then Return
        If MessageBox.Show(Me, "Delete the profile """ & DisplayName(_profiles(_shown)) & """? The backups it made are kept.",
                           "Backup Your Data", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        Dim index = _shown
        ' Nothing is shown while the row goes, so the removed profile isn't stored back.
        _shown = -1
        _profiles.RemoveAt(index)
        _list.Items.RemoveAt(index)
        _list.SelectedIndex = Math.Min(index, _profiles.Count - 1)
        ShowChosen()
    End Sub

    Private Sub PickFolder(chosen As Action(Of String))
        Using dialog As New FolderBrowserDialog
            If dialog.ShowDialog(Me) = DialogResult.OK Then chosen(dialog.SelectedPath)
        End Using
    End Sub

    Private Sub RunShown()
        Store()
        BackupProfileStore.SaveAll(_profiles)
        Using run As New BackupRunForm(_profiles(_shown))
            run.ShowDialog(Me)
        End Using
    End Sub

End Class
