' Lists drives in a Windows Forms dialog, lets the user tick some, and overwrites their free space
' one drive at a time. Load builds one checkbox per drive and stores the drive descriptor in the
' checkbox's Tag. Start reads the ticked boxes, asks for confirmation, and then awaits each wipe
' in turn with a single new cancellation source. The Start, Cancel and FormClosing handlers share
' _running and _cancellation. After each await, the code checks IsDisposed before it touches any
' control.
Imports System.Threading

Friend Class DriveCleanerForm

    Private _cancellation As CancellationTokenSource
    ''' <summary>
    ''' Set only after the user confirms and cleared in Finally, so a second Start click during a
    ''' run returns at once.
    ''' </summary>
    Private _running As Boolean

    Public Sub New()

        InitializeComponent()

    End Sub

#Region "Helpers"

    Private Function SelectedDrives() As List(Of DriveWipeService.DriveDescriptor)

        Dim drives As New List(Of DriveWipeService.DriveDescriptor)

        ' Only CheckBox children count, and each Tag must hold the descriptor that Load stored
        ' there.
        For Each ctrl As Control In FlowPanelDrives.Controls

            If TypeOf ctrl Is CheckBox Then

                Dim box = CType(ctrl, CheckBox)

                If box.Checked Then
                    drives.Add(CType(box.Tag, DriveWipeService.DriveDescriptor))
                End If

            End If

        Next

        Return drives

    End Function

    Private Shared Function FormatGb(bytes As Long) As String
        ' Uses floating-point division, so 1610612736 bytes gives 1.5 and shows as "1.5 GB".
        Return (bytes / (1024 * 1024 * 1024)).ToString("0.0") & " GB"
    End Function

#End Region

#Region "Event Handlers"

    Private Sub ButtonCancelClean_Click(sender As Object, e As EventArgs) Handles ButtonCancelClean.Click
        ' Does nothing before the first run creates a source.
        _cancellation?.Cancel()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    Private Sub DriveCleanerForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If _running Then
            ' Only requests cancellation; the form still closes, and the running handler later
            ' finds IsDisposed true.
            _cancellation?.Cancel()
        End If

    End Sub

    Private Async Sub DriveCleanerForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ThemeManager.Register(Me)

        LabelWipeStatus.Text = "Detecting drives…"

        Try

            Dim drives = Await DriveWipeService.GetDrivesAsync()

            ' The form may have closed while the drive list was loading.
            If IsDisposed Then
                Return
            End If

            For Each drive In drives

                Dim box As New CheckBox With {
                    .AutoSize = True,
                    .Font = New Font("Segoe UI", 9.75!),
                    .Margin = New Padding(6, 4, 6, 4),
                    .Name = "CheckDrive" & drive.RootPath.Substring(0, 1),
                    .Tag = drive,
                    .Text = drive.ToString()
                }

                FlowPanelDrives.Controls.Add(box)

            Next

            ' An empty string clears the "Detecting" text.
            LabelWipeStatus.Text = If(drives.Count > 0, "", "No drives were found.")

        Catch ex As Exception

            If Not IsDisposed Then
                LabelWipeStatus.Text = "Unable to read the drive list."
            End If

        End Try

    End Sub

    Private Async Sub ButtonStartClean_Click(sender As Object, e As EventArgs) Handles ButtonStartClean.Click

        If _running Then
            Return
        End If

        Dim drives As List(Of DriveWipeService.DriveDescriptor) = SelectedDrives()

        If drives.Count = 0 Then
            MessageBox.Show(Me, "Select at least one drive.", "Drive Cleaner",
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim result As DialogResult = MessageBox.Show(Me,
            "Overwrite the free space on the selected drive(s) with random data? This can take a long time on large drives and cannot recover files once complete.",
            "Drive Cleaner", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If result <> DialogResult.Yes Then
            Return
        End If

        _running = True
        ButtonStartClean.Enabled = False
        FlowPanelDrives.Enabled = False
        ButtonCancelClean.Enabled = True
        _cancellation = New CancellationTokenSource()

        Try

            For Each drive In drives

                Dim targetDrive As DriveWipeService.DriveDescriptor = drive

                ' This Progress is created on the UI thread, so its callback can update controls
                ' directly.
                Dim progress As New Progress(Of DriveWipeService.WipeProgress)(
                    Sub(update)
                        ' Clamps the value so the setter cannot throw; 104 becomes 100 and -3
                        ' becomes 0.
                        ProgressWipe.Value = Math.Min(100, Math.Max(0, update.PercentComplete))
                        LabelWipeStatus.Text = $"Cleaning {targetDrive.RootPath} — {FormatGb(update.BytesWritten)} of {FormatGb(update.BytesTotal)}"
                    End Sub)

                LabelWipeStatus.Text = "Cleaning " & targetDrive.RootPath & "…"

                ' Drives are wiped in order, and a cancellation exception skips every remaining
                ' drive.
                Await DriveWipeService.WipeFreeSpaceAsync(targetDrive.RootPath, progress, _cancellation.Token)

                If IsDisposed Then
                    Return
                End If

            Next

            LabelWipeStatus.Text = "Free-space cleaning complete."

        Catch ex As OperationCanceledException

            ' Reached from the Cancel button or from closing the form mid-run.
            If Not IsDisposed Then
                LabelWipeStatus.Text = "Cancelled."
            End If

        Catch ex As Exception

            If Not IsDisposed Then
                LabelWipeStatus.Text = "Cleaning failed: " & ex.Message
            End If

        Finally

            ' Also runs after the early Return inside the loop, so the flag never stays set.
            _running = False

            If Not IsDisposed Then

                ProgressWipe.Value = 0
                ButtonStartClean.Enabled = True
                FlowPanelDrives.Enabled = True
                ButtonCancelClean.Enabled = False

            End If

        End Try

    End Sub

#End Region

End Class
