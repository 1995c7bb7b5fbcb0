' Lets the user pick a fixed, ready drive and a defrag mode, previews the resulting defrag command
' line, and passes the drive letter and switches to SystemToolsService.RunDefragCommand. On load
' it fills the drive list, wraps the combo in a themed bordered panel and draws the first preview.
' Any drive or radio change rebuilds the preview. The preview and ButtonRun_Click both take their
' switches from SelectedSwitches, so the shown command matches what runs.
Option Strict On
Option Explicit On

Imports System.IO

Friend Class DefragForm
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub DefragForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThemeManager.Register(Me)
        WrapComboWithBorder()

        Try
            ' Errors are swallowed at two levels: a drive that throws is skipped, and a failed
            ' enumeration leaves the list empty.
            For Each di As DriveInfo In DriveInfo.GetDrives()
                Try
                    If di.DriveType = DriveType.Fixed AndAlso di.IsReady Then
                        ' A root name such as "C:\" is trimmed to "C:".
                        ComboDrive.Items.Add(di.Name.Substring(0, 2))
                    End If
                Catch
                End Try
            Next
        Catch
        End Try

        ' With no drives nothing is selected, so UpdatePreview shows the no-drive message.
        If ComboDrive.Items.Count > 0 Then ComboDrive.SelectedIndex = 0
        UpdatePreview()
    End Sub

    Private Sub WrapComboWithBorder()
        Dim borderPanel As New Panel() With {
            .Location = ComboDrive.Location,
            .Size = New Size(ComboDrive.Width + 2, ComboDrive.Height + 2),
            .Tag = "theme:static",
            .BackColor = ThemeManager.Current.SurfaceAlt
        }
        ' The combo is moved into a panel two pixels larger at offset (1,1), leaving a one-pixel
        ' frame for the Paint handler to draw.
        Me.Controls.Remove(ComboDrive)
        ComboDrive.Location = New Point(1, 1)
        borderPanel.Controls.Add(ComboDrive)
        AddHandler borderPanel.Paint, Sub(s As Object, e As PaintEventArgs)
                                          Using p As New Pen(ThemeManager.Current.Border)
                                              ' Width and height are reduced by one so the right
                                              ' and bottom edges fall inside the panel.
                                              e.Graphics.DrawRectangle(p, 0, 0, borderPanel.Width - 1, borderPanel.Height - 1)
                                          End Using
                                      End Sub
        Me.Controls.Add(borderPanel)
    End Sub

    Private Sub OnSelectionChanged(sender As Object, e As EventArgs) Handles ComboDrive.SelectedIndexChanged, RadioFull.CheckedChanged, RadioForce.CheckedChanged, RadioRetrim.CheckedChanged, RadioAnalyze.CheckedChanged, RadioBoot.CheckedChanged, RadioConsolidate.CheckedChanged
        UpdatePreview()
    End Sub

    Private Function SelectedSwitches() As String
        If RadioForce.Checked Then Return "/f /u"
        If RadioRetrim.Checked Then Return "/l"
        If RadioAnalyze.Checked Then Return "/a"
        If RadioBoot.Checked Then Return "/b"
        If RadioConsolidate.Checked Then Return "/x"
        ' Used when none of the five other radios is checked.
        Return "/w /u"
    End Function

    Private Sub UpdatePreview()
        Dim drive As String = TryCast(ComboDrive.SelectedItem, String)
        If String.IsNullOrEmpty(drive) Then
            LabelCommandPreview.Text = "No fixed drive found."
            Return
        End If

        LabelCommandPreview.Text = "defrag " & drive & " " & SelectedSwitches()
    End Sub

    Private Sub ButtonRun_Click(sender As Object, e As EventArgs) Handles ButtonRun.Click
        Dim drive As String = TryCast(ComboDrive.SelectedItem, String)
        If String.IsNullOrEmpty(drive) Then Return
        ' Only the letter is passed, e.g. 'C' from "C:".
        SystemToolsService.RunDefragCommand(drive(0), SelectedSwitches())
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class
