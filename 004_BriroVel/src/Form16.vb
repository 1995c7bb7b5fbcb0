' Offers Windows repair actions from button clicks: DISM image repair in an elevated console, an
' immediate restart that first sets a flag on Form1, and suspending BitLocker on C: for one
' reboot. Label2 records whether the user chose to continue, and the closing handler reads it to
' open Form17 or restore Form1.
Imports System.ComponentModel

Public Class Form16

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' The flag goes back to "0" in the Catch, so a failed launch or shutdown call leaves
            ' it unset.
            Form1.Label311.Text = "1"
            If Form1.Label306.Text = "Off" Then
                Process.Start(Application.StartupPath + "\IXRORIO_RAA_4.exe")
            End If
            MessageBox.Show("BriroVel will restart your device and reopen BriroVel to start the DISM Command", "BriroVel")
            ' "-t 00" means zero delay before the restart.
            Process.Start("shutdown", "-r -t 00")
        Catch ex As Exception
            Form1.Label311.Text = "0"
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Process.Start(Application.StartupPath + "\IXRORIO_RAA_4.exe")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button142_Click(sender As Object, e As EventArgs) Handles Button142.Click
        Try
            Dim proc As New Process()
            proc.StartInfo.FileName = "C:\Windows\System32\cmd.exe"
            ' /k keeps the console open after DISM finishes; the runas verb with UseShellExecute
            ' asks for elevation, which /online needs.
            proc.StartInfo.Arguments = "/k Dism.exe /online /cleanup-image /restorehealth"
            proc.StartInfo.Verb = "runas"
            proc.StartInfo.UseShellExecute = True
            proc.Start()
        Catch ex As Exception
            MessageBox.Show("Error running DISM", "BriroVel")
        End Try
    End Sub

    Private Sub Form16_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If Label2.Text = "1" Then
            Form17.Show()
        Else
            Form1.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub Form16_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Button142.Select()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Closing reads this "1" to open Form17 instead of restoring Form1.
        Label2.Text = "1"
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            Dim proc As New ProcessStartInfo()
            proc.FileName = "C:\Windows\System32\WindowsPowerShell\v1.0\powershell.exe"
            ' RebootCount 1 suspends protectors only until the next restart.
            proc.Arguments = "-Command ""Start-Process manage-bde -ArgumentList '-protectors -disable C: -RebootCount 1'"""
            proc.UseShellExecute = True
            proc.Verb = "runas"
            proc.CreateNoWindow = True
            proc.WindowStyle = ProcessWindowStyle.Hidden
            Process.Start(proc)
        Catch ex As Exception
            MessageBox.Show("Error: " + ex.Message)
        End Try
    End Sub

End Class
