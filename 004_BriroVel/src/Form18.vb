' Gives a guided helper for manually resizing the recovery partition. Most buttons put one fixed
' command string on the clipboard and show it in Label3, so the user can paste it into the
' elevated command prompt that Button9 opens. Other buttons open a support article or Disk
' Management, and Button5 copies whatever Label4 currently holds. Loading the form focuses
' Button8, and closing it restores Form1 to its normal window state.
Imports BriroVel
Public Class Form18
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Any error from Process.Start, such as no handler for the link, is silently skipped, so
        ' the click then does nothing instead of raising.
        On Error Resume Next
        Dim url1 As String = "https://support.microsoft.com/en-us/topic/kb5028997-instructions-to-manually-resize-your-partition-to-install-the-winre-update-400faa27-9343-461c-ada9-24c8229763bf"
        Process.Start(url1)
        Exit Sub
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Clearing first makes sure the clipboard holds only this command; each copy button
        ' repeats this clear, set and show pattern.
        Clipboard.Clear()
        Clipboard.SetText("reagentc /disable")
        Label3.Text = "Command:" & vbCrLf & "reagentc /disable"
    End Sub

    Private Sub Form18_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Form1 is reached through its My.Forms default instance and is brought back from a
        ' minimized state when this form closes.
        My.Forms.Form1.WindowState = FormWindowState.Normal
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Clipboard.Clear()
        Clipboard.SetText("create partition primary id=27")
        Label3.Text = "Command:" & vbCrLf & "create partition primary id=27"
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Clipboard.Clear()
        Clipboard.SetText("gpt attributes = 0x8000000000000001")
        Label3.Text = "Command:" & vbCrLf & "gpt attributes = 0x8000000000000001"
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Clipboard.Clear()
        Clipboard.SetText(Label4.Text)
        ' Unlike the fixed-command buttons, this one shows the text after a space on the same line
        ' instead of on a new line.
        Label3.Text = "Command: " & Label4.Text
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Clipboard.Clear()
        Clipboard.SetText("reagentc /enable")
        Label3.Text = "Command:" & vbCrLf & "reagentc /enable"
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Clipboard.Clear()
        Clipboard.SetText("reagentc /info")
        Label3.Text = "Command:" & vbCrLf & "reagentc /info"
    End Sub

    Private Sub Form18_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Focus starts on the Disk Management button, so pressing Enter opens it first.
        Button8.Select()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            Dim path As String = "diskmgmt.msc"
            ' The shell resolves the .msc name, so a launch failure only shows a message box.
            Process.Start(path)
        Catch ex As Exception
            MessageBox.Show("Problem opening Disk Management.", "ValdeTia Support")
        End Try
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Dim adminCmdProcess As Process = New Process()
            adminCmdProcess.StartInfo.FileName = "c:\windows\system32\cmd.exe "
            ' The runas verb together with UseShellExecute = True asks Windows for elevation;
            ' declining the UAC prompt throws, which lands in the Catch.
            adminCmdProcess.StartInfo.Verb = "runas"
            adminCmdProcess.StartInfo.UseShellExecute = True
            adminCmdProcess.Start()
        Catch ex As Exception
            MessageBox.Show("Problem opening Admin CMD.", "ValdeTia Support")
        End Try
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Clipboard.Clear()
        Clipboard.SetText("delete partition override")
        Label3.Text = "Command:" & vbCrLf & "delete partition override"
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Clipboard.Clear()
        Clipboard.SetText("create partition primary id=de94bba4-06d1-4d40-a16a-bfd50179d6ac")
        Label3.Text = "Command:" & vbCrLf & "create partition primary id=de94bba4-06d1-4d40-a16a-bfd50179d6ac"
    End Sub
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Clipboard.Clear()
        ' This copies the same id value that Button3 uses, here as a set command for a partition
        ' that already exists instead of at creation.
        Clipboard.SetText("set id=27")
        Label3.Text = "Command:" & vbCrLf & "set id=27"
    End Sub


End Class
