''' <summary>
''' Dialog that lists WinGet command presets, previews the selected one, and lets the user run it,
''' copy it, open the WinGet documentation or restart the computer. On load the preset names fill
''' the list in the order of SystemToolsService.WinGetPresets. Each button finds its command through
''' SelectedCommand by list position, so the list and the preset collection must stay in the same
''' order.
''' </summary>
Friend Class WinGetForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub WinGetForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThemeManager.Register(Me)

        ' Keys are added in collection order, so a list index maps straight back to the same
        ' preset's Value.
        For Each pair In SystemToolsService.WinGetPresets
            ListPresets.Items.Add(pair.Key)
        Next
        ' Setting the first item raises SelectedIndexChanged, which fills the command preview.
        If ListPresets.Items.Count > 0 Then
            ListPresets.SelectedIndex = 0
        End If
    End Sub

    Private Function SelectedCommand() As String
        Dim index = ListPresets.SelectedIndex
        ' With nothing selected the index is -1, so this returns Nothing and the button handlers
        ' do nothing.
        If index >= 0 AndAlso index < SystemToolsService.WinGetPresets.Count Then
            Return SystemToolsService.WinGetPresets(index).Value
        End If
        Return Nothing
    End Function

    Private Sub ListPresets_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ListPresets.SelectedIndexChanged
        LabelCommandPreview.Text = If(SelectedCommand(), "")
        LabelStatus.Text = ""
    End Sub

    Private Sub ButtonRunWinGet_Click(sender As Object, e As EventArgs) Handles ButtonRunWinGet.Click
        Dim command = SelectedCommand()
        If command Is Nothing Then
            Return
        End If
        SystemToolsService.RunWinGetPreset(command)
    End Sub

    Private Sub ButtonCopyCommand_Click(sender As Object, e As EventArgs) Handles ButtonCopyCommand.Click
        Dim command = SelectedCommand()
        If command Is Nothing Then
            Return
        End If
        Try
            Clipboard.SetText(command)
            LabelStatus.Text = "Command copied"
        Catch ex As System.Runtime.InteropServices.ExternalException
            LabelStatus.Text = "Unable to copy — the clipboard is in use by another program."
        End Try
    End Sub

    Private Sub ButtonGetAppInstaller_Click(sender As Object, e As EventArgs) Handles ButtonGetAppInstaller.Click
        ProcessRunner.OpenUrl("https://learn.microsoft.com/en-us/windows/package-manager/winget/")
    End Sub

    Private Sub ButtonRestart_Click(sender As Object, e As EventArgs) Handles ButtonRestart.Click
        Dim choice = MessageBox.Show(Me,
            "Restart the computer now? Save your work in other programs first.",
            "Restart Your Computer",
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If choice = DialogResult.Yes Then
            ' Set before RestartComputer so the pending-reboot state is recorded ahead of the
            ' restart.
            AppSettings.WinGetRebootPending = True
            ProcessRunner.RestartComputer(0)
        End If
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

End Class
