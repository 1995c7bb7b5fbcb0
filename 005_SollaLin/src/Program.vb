' Starts the main support executable from this program's own folder with the contact argument, or
' shows a warning dialog if it is missing or fails to start.
Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms

Module Program

    Private Const MainExeName As String = "Calsarex Computers Support.exe"

    Private Const ContactUsArgument As String = "/contact"

    <STAThread>
    Friend Sub Main()
        Dim mainExe = MainExePath()

        ' An empty path means MainExePath failed, and Main handles it the same way as a missing
        ' file.
        If mainExe.Length = 0 OrElse Not File.Exists(mainExe) Then
            ' Visual styles are turned on only just before a dialog, because no form is ever run.
            Application.EnableVisualStyles()
            MessageBox.Show(
                "Calsarex Computers Support could not be found." & vbCrLf & vbCrLf &
                "It should be installed alongside this shortcut. " &
                "Reinstalling Calsarex Computers Support will put it back.",
                "Help from Calsarex Computers",
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Try
            ' The working directory is set to the exe's folder, so relative paths in the launched
            ' app resolve beside it.
            Dim startInfo As New ProcessStartInfo(mainExe) With {
                .UseShellExecute = True,
                .WorkingDirectory = Path.GetDirectoryName(mainExe)
            }
            startInfo.Arguments = ContactUsArgument
            Process.Start(startInfo)
        Catch ex As Exception
            Application.EnableVisualStyles()
            MessageBox.Show(
                "Calsarex Computers Support could not be opened." & vbCrLf & vbCrLf &
                ex.Message,
                "Help from Calsarex Computers",
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>Full path to the main app's exe, beside this one.</summary>
    Private Function MainExePath() As String
        Try
            Return Path.Combine(AppContext.BaseDirectory, MainExeName)
        Catch
            ' An empty path tells Main the lookup failed.
            Return ""
        End Try
    End Function

End Module
