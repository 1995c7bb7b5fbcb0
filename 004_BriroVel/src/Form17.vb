''' <summary>
''' Runs the system file checker, either right away in an elevated command window or by setting
''' Form1.Label288 to "1" and restarting the machine. It can also start a helper program from the
''' startup folder and suspend BitLocker protection on drive C: for one reboot. When the form
''' closes, Label2 decides whether Form16 opens or Form1's window is restored.
''' </summary>
Public Class Form17
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Form1.Label288.Text = "1"
            ' The helper is started only when Form1.Label306 reads "Off".
            If Form1.Label306.Text = "Off" Then
                Process.Start(Application.StartupPath & "\IXRORIO_RAA_4.exe")
            End If
            MessageBox.Show("BriroVel will restart your device and reopen BriroVel to start the SFC Command", "BriroVel")
            ' "-r -t 00" restarts at once; if anything in the Try fails, the flag is put back to
            ' "0".
            Process.Start("shutdown", "-r -t 00")
        Catch ex As Exception
            Form1.Label288.Text = "0"
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Process.Start(Application.StartupPath & "\IXRORIO_RAA_4.exe")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Button142_Click(sender As Object, e As EventArgs) Handles Button142.Click
        Try
            Dim proc As New Process()
            proc.StartInfo.FileName = "C:\Windows\System32\cmd.exe"
            ' /k keeps the console open after the scan so its results stay readable.
            proc.StartInfo.Arguments = "/k sfc.exe /scannow"
            ' "runas" needs UseShellExecute to be True; declining the elevation prompt throws,
            ' which the Catch reports.
            proc.StartInfo.Verb = "runas"
            proc.StartInfo.UseShellExecute = True
            proc.Start()
        Catch ex As Exception
            MessageBox.Show("Error running SFC", "BriroVel")
        End Try
    End Sub
    Private Sub Form17_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Only Button1 sets Label2 to "1", so any other way of closing restores Form1 instead.
        If Label2.Text = "1" Then
            Form16.Show()
        Else
            Form1.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub Form17_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Button142.Select()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Label2.Text = "1"
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            Dim psi As New ProcessStartInfo()
            psi.FileName = "C:\Windows\System32\WindowsPowerShell\v1.0\powershell.exe"
            ' The doubled quotes pass one quoted command to PowerShell; "-RebootCount 1" suspends
            ' the protectors until the next restart only.
            psi.Arguments = "-Command ""Start-Process manage-bde -ArgumentList '-protectors -disable C: -RebootCount 1'"""
            psi.UseShellExecute = True
            psi.Verb = "runas"
            psi.CreateNoWindow = True
            psi.WindowStyle = ProcessWindowStyle.Hidden

            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
End Class
