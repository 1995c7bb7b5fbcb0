Imports System.Management
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports System.ComponentModel

Public Class Form11
    Private cancelFlag As Boolean = False
    Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = New Size(514, 516)
        Me.CenterToScreen()

        ' Clear previous controls (if any)
        flpDrives.Controls.Clear()

        ' Get the drive type map (drive letter => drive type)
        Dim driveTypes = GetDriveTypeMap()

        ' Loop through the drives and add a CheckBox for each
        For Each drive In DriveInfo.GetDrives()
            ' IsReady skips empty removable or optical slots, where reading VolumeLabel would
            ' throw.
            If drive.IsReady AndAlso drive.DriveType <> DriveType.Network Then
                Dim driveName = If(String.IsNullOrWhiteSpace(drive.VolumeLabel), "Local Disk", drive.VolumeLabel)
                ' drive.Name is like "C:\". Trimming it to "C:" matches the Win32_LogicalDisk
                ' DeviceID keys of the map.
                Dim driveLetter = drive.Name.Substring(0, 2) ' e.g. C:
                Dim driveKind = If(driveTypes.ContainsKey(driveLetter), driveTypes(driveLetter), "Unknown")

                ' Create a CheckBox for the drive
                Dim cb As New CheckBox
                ' The label has the form "C:\ (Local Disk) (SSD)". The "(SSD)" warning and the
                ' "c:\" prefix checks both depend on this layout.
                cb.Text = $"{drive.Name} ({driveName}) ({driveKind})"
                cb.Tag = drive.Name
                cb.AutoSize = True

                AddHandler cb.CheckedChanged, AddressOf DriveCheckChanged

                ' Add the CheckBox to the FlowLayoutPanel
                flpDrives.Controls.Add(cb)
            End If
        Next

        ' Recalculate the FlowLayoutPanel height
        Dim totalHeight As Integer = 0
        For Each ctrl As Control In flpDrives.Controls
            totalHeight += ctrl.Height + ctrl.Margin.Top + ctrl.Margin.Bottom
        Next
        totalHeight += flpDrives.Padding.Top + flpDrives.Padding.Bottom ' Add padding

        ' Set the FlowLayoutPanel height to fit the content
        flpDrives.Height = totalHeight
        ResizeFlowPanelToFitContent(flpDrives)

        ' Position the Button on a new line
        Button166.Anchor = AnchorStyles.None
        Dim buttonLeft As Integer = flpDrives.Left + flpDrives.Width - Button167.Width
        Dim buttonTop As Integer = flpDrives.Top + flpDrives.Height + 10 ' Add some spacing below the panel

        Button166.Location = New Point(buttonLeft, buttonTop)

        StartDriveWatcher()
        RefreshDriveList()

    End Sub

    Private Sub DriveCheckChanged(sender As Object, e As EventArgs)
        Dim clickedCheckBox As CheckBox = DirectCast(sender, CheckBox)

        ' If the clicked CheckBox is checked, uncheck all CheckBoxes and check it again
        If clickedCheckBox.Checked Then
            For Each ctrl As Control In flpDrives.Controls
                If TypeOf ctrl Is CheckBox Then
                    Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                    ' Handlers are detached while unchecking so that setting Checked does not
                    ' re-enter this method. Every box is detached and then reattached, so each
                    ' keeps exactly one handler.
                    RemoveHandler cb.CheckedChanged, AddressOf DriveCheckChanged
                    cb.Checked = False
                End If
            Next
            ' The loop above also cleared the clicked box, so it is checked again here. This keeps
            ' at most one drive checked.
            clickedCheckBox.Checked = True
            ' Add the handler back for all CheckBoxes
            For Each ctrl As Control In flpDrives.Controls
                If TypeOf ctrl Is CheckBox Then
                    Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                    AddHandler cb.CheckedChanged, AddressOf DriveCheckChanged
                End If
            Next
        End If

        ' Collect selected drive names
        Dim selectedDrives As New List(Of String)
        For Each ctrl As Control In flpDrives.Controls
            If TypeOf ctrl Is CheckBox Then
                Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                If cb.Checked Then
                    selectedDrives.Add(cb.Tag.ToString())
                End If
            End If
        Next

        ' Update the label to display the selected drive names
        If selectedDrives.Count > 0 Then
            Label4.Text = String.Join(", ", selectedDrives)
            Button166.Enabled = True
        Else
            Label4.Text = "No drive selected"
            Button166.Enabled = False
        End If

        ' Collect selected drive types
        Dim selectedDriveTypes As New List(Of String)
        For Each ctrl As Control In flpDrives.Controls
            If TypeOf ctrl Is CheckBox Then
                Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                If cb.Checked Then
                    selectedDriveTypes.Add(cb.Text)
                End If
            End If
        Next

        ' Update the second label to display the selected drive types
        If selectedDriveTypes.Count > 0 Then
            Label3.Text = String.Join(" | ", selectedDriveTypes)
        Else
            Label3.Text = "No drive selected"
        End If

        'Show Warning to user if SSD is selected.
        If Label3.Text.Contains("(SSD)") Then
            MessageBox.Show("Secure cleaning of drive " & Label4.Text & " is NOT recommended. Drive " & Label4.Text & " is a SSD which can wear out faster when cleaned using this tool.", "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' The height is the padding plus each control's height and vertical margins, which assumes one
    ''' checkbox per row. For example, three boxes of 17 px with 3 px margins and no padding give
    ''' 69.
    ''' </summary>
    Private Sub ResizeFlowPanelToFitContent(fp As FlowLayoutPanel)
        Dim totalHeight As Integer = fp.Padding.Top + fp.Padding.Bottom

        For Each ctrl As Control In fp.Controls
            totalHeight += ctrl.Height + ctrl.Margin.Top + ctrl.Margin.Bottom
        Next

        fp.Height = totalHeight
    End Sub

    Private Function GetDriveTypeMap() As Dictionary(Of String, String)
        Dim driveTypeMap As New Dictionary(Of String, String)

        ' Query Win32_DiskDrive to get physical drives
        Dim diskDriveSearcher As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        For Each diskDrive As ManagementBaseObject In diskDriveSearcher.Get()
            Dim deviceID = diskDrive("DeviceID").ToString() ' e.g., \\.\PHYSICALDRIVE0
            ' WMI properties can be Nothing, so each one falls back to an empty string before
            ' ToString.
            Dim model = (If(diskDrive("Model"), "")).ToString().ToLower()
            Dim mediaType = (If(diskDrive("MediaType"), "")).ToString().ToLower()
            Dim interfaceType = (If(diskDrive("InterfaceType"), "")).ToString().ToLower()

            ' Determine the drive type based on Model, MediaType, InterfaceType
            Dim isSSD As Boolean = model.Contains("ssd") OrElse mediaType.Contains("ssd")
            Dim isUSB As Boolean = interfaceType = "usb"
            ' USB takes precedence over SSD, and SSD is detected only by "ssd" appearing in Model
            ' or MediaType. Everything else counts as HDD. Letters with no disk association show
            ' "Unknown" at lookup.
            Dim driveKind As String = If(isUSB, "USB", If(isSSD, "SSD", "HDD"))

            ' Now map the DeviceID to logical drives (i.e., drive letters)
            ' Query the partitions of the physical disk, then the logical disks of each partition
            Dim associatedPartitionsQuery As String = $"ASSOCIATORS OF {{Win32_DiskDrive.DeviceID='{deviceID}'}} WHERE AssocClass = Win32_DiskDriveToDiskPartition"
            Dim partitionSearcher As New ManagementObjectSearcher(associatedPartitionsQuery)

            For Each partition As ManagementObject In partitionSearcher.Get()
                Dim partitionDeviceID = partition("DeviceID").ToString()
                Dim logicalDisksQuery As String = $"ASSOCIATORS OF {{Win32_DiskPartition.DeviceID='{partitionDeviceID}'}} WHERE AssocClass = Win32_LogicalDiskToPartition"
                Dim logicalDiskSearcher As New ManagementObjectSearcher(logicalDisksQuery)

                ' For each logical disk, you will get the drive letter
                For Each logicalDisk As ManagementBaseObject In logicalDiskSearcher.Get()
                    Dim driveLetter = logicalDisk("DeviceID").ToString() ' Logical drive letter like "C:"
                    ' If the drive letter is not already in the dictionary, add it with the identified drive type
                    If Not driveTypeMap.ContainsKey(driveLetter) Then
                        driveTypeMap.Add(driveLetter, driveKind)
                    End If
                Next
            Next
        Next

        Return driveTypeMap
    End Function

    Private Sub PopulateDrives()
        ' Clear out the FlowLayoutPanel
        flpDrives.Controls.Clear()

        ' Get drive types (SSD, HDD, USB)
        Dim driveTypes = GetDriveTypeMap()

        ' Loop through the drives and add a CheckBox for each
        For Each drive As System.IO.DriveInfo In (From d As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives() Order By d.Name)
            If drive.IsReady AndAlso drive.DriveType <> System.IO.DriveType.Network AndAlso drive.DriveType <> System.IO.DriveType.CDRom Then
                Dim driveName = If(String.IsNullOrWhiteSpace(drive.VolumeLabel), "Local Disk", drive.VolumeLabel)
                Dim driveLetter = drive.Name.Substring(0, 2) ' e.g. C:
                Dim driveKind = If(driveTypes.ContainsKey(driveLetter), driveTypes(driveLetter), "Unknown")

                ' Create a CheckBox for the drive
                Dim cb As New CheckBox
                cb.Text = $"{drive.Name} ({driveName}) ({driveKind})"
                cb.Tag = drive.Name
                cb.AutoSize = True ' Ensure the CheckBox resizes with its content

                ' Add the CheckBox to the FlowLayoutPanel
                flpDrives.Controls.Add(cb)
            End If
        Next
    End Sub

    ''' <summary>
    ''' This only requests a stop, and the loop finishes its current chunk first. The panels switch
    ''' back right away.
    ''' </summary>
    Private Sub Button167_Click(sender As Object, e As EventArgs) Handles Button167.Click
        cancelFlag = True

        'Disable 'Clean' button while shredding
        Button166.Enabled = False
        'Disable 'Cancel' button while shredding
        Button167.Enabled = False

        'Change Status Text
        LabelStatus.Text = "Canceling..."

        Panel1.Visible = True
        Panel2.Visible = False
    End Sub

    Private Function IsRunningAsAdmin() As Boolean
        Dim identity = WindowsIdentity.GetCurrent()
        Dim principal As New WindowsPrincipal(identity)
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    Private Sub Button166_Click(sender As Object, e As EventArgs) Handles Button166.Click
        Panel1.Visible = False
        Panel2.Visible = True

        Button166.Enabled = False
        Button167.Enabled = True
        cancelFlag = False

        ' The combo is editable, so any text other than "Free Space Only" returns to the selection
        ' panel without writing anything.
        If ComboBox1.Text <> "Free Space Only" Then
            ' Ensure Panel1 is visible and Panel2 is hidden
            Panel1.Visible = True
            Panel2.Visible = False

            Button166.Enabled = True
            Button167.Enabled = False

            Return
        End If

        Dim selectedDrive As String = Nothing

        ' Loop through the FlowLayoutPanel to find checked drives
        For Each ctrl As Control In flpDrives.Controls
            If TypeOf ctrl Is CheckBox Then
                Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                If cb.Checked Then
                    ' Tag holds drive.Name such as "D:\", so the first two characters give "D:".
                    ' Only the first checked box is used.
                    selectedDrive = cb.Tag.ToString().Substring(0, 2) ' Example: "C:"
                    Exit For ' Exit after finding the first checked drive
                End If
            End If
        Next

        ' Validate drive selection
        If String.IsNullOrEmpty(selectedDrive) Then
            MessageBox.Show("Please select a drive to wipe.", "No Drive Selected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ResetUI()
            Return
        End If

        ' FAT32 holds no file of 4 GiB or more, so the fill is spread over numbered files.
        Dim fillFiles As New List(Of String)
        Try
            Dim drive As New DriveInfo(selectedDrive)
            ' The buffer runs from index 0 to chunkSize - 1, so its length equals chunkSize, which
            ' is what totalBytesWritten adds per write.
            Dim chunkSize As Integer = 1024 * 1024 ' 1 MB chunks
            ' 500 * 1024 * 1024 = 524,288,000 is computed as Integer before widening to Long. A
            ' reserve of 2048 MB or more would overflow that arithmetic.
            Dim minFreeSpace As Long = 500 * 1024 * 1024 ' Leave 500 MB free
            ' The fill file sits at the drive root, e.g. "D:\Calsarex_Cleaning.tmp".
            Dim tempFile As String = $"{selectedDrive}\Calsarex_Cleaning.tmp"
            fillFiles.Add(tempFile)
            Dim rng As New RNGCryptoServiceProvider()
            Dim randomBytes(chunkSize - 1) As Byte
            Dim startTime As DateTime = DateTime.Now
            Dim lastUpdateTime As DateTime = DateTime.Now
            Dim totalBytesWritten As Long = 0
            Dim initialFreeSpace As Long = Math.Max(drive.AvailableFreeSpace - minFreeSpace, 1)

            ' FileMode.Create truncates a fill file with the same name if one already exists.
            Dim fs As New FileStream(tempFile, FileMode.Create, FileAccess.Write)
            Try
                While True
                    ' cancelFlag is set by the Cancel button and by closing the form, and both
                    ' only reach here through DoEvents. Stopping lets the current chunk finish,
                    ' and the fill file is still deleted below.
                    If cancelFlag Then Exit While

                    ' Re-fetch the available free space dynamically
                    drive = New DriveInfo(selectedDrive)
                    ' The free space is re-read on every pass because the fill file keeps
                    ' consuming it. Writing stops once another chunk would cut into the reserve,
                    ' e.g. 1,048,576 + 524,288,000 = 525,336,576 bytes must still be free before
                    ' each write.
                    If drive.AvailableFreeSpace < chunkSize + minFreeSpace Then Exit While

                    ' Write random data
                    rng.GetBytes(randomBytes)
                    ' The next chunk goes to a new file, e.g. "D:\Calsarex_Cleaning1.tmp", once it
                    ' would take this one past FAT32's largest file.
                    If fs.Position + chunkSize > UInteger.MaxValue Then
                        fs.Dispose()
                        tempFile = $"{selectedDrive}\Calsarex_Cleaning{fillFiles.Count}.tmp"
                        fillFiles.Add(tempFile)
                        fs = New FileStream(tempFile, FileMode.Create, FileAccess.Write)
                    End If
                    fs.Write(randomBytes, 0, randomBytes.Length)
                    totalBytesWritten += chunkSize

                    ' Calculate progress
                    Dim freeSpace As Long = initialFreeSpace
                    ' For example, 200 MB written with 800 MB counted as free gives 25. The next
                    ' line caps the value at 100 because ProgressBar.Value throws above Maximum.
                    Dim progressPercent As Integer = CInt((totalBytesWritten / freeSpace) * 100)
                    ProgressBar18.Value = Math.Min(progressPercent, 100)

                    ' Calculate average throughput
                    Dim elapsedTime As TimeSpan = DateTime.Now - startTime
                    ' The elapsed time is floored at one second, so 3 MB written in 0.4 s counts
                    ' as 3 MB/s rather than 7.5 MB/s.
                    Dim averageThroughput As Double = totalBytesWritten / Math.Max(elapsedTime.TotalSeconds, 1)

                    ' Calculate remaining time
                    Dim remainingBytes As Long = Math.Max(freeSpace - totalBytesWritten, 0)
                    ' The throughput is floored at 1 byte per second so that the estimate never
                    ' divides by zero.
                    Dim remainingTime As TimeSpan = TimeSpan.FromSeconds(remainingBytes / Math.Max(averageThroughput, 1))

                    ' Update status every 500 milliseconds
                    If (DateTime.Now - lastUpdateTime).TotalMilliseconds > 500 Then
                        ' The colons are escaped because TimeSpan custom formats reject unescaped
                        ' literal characters.
                        LabelStatus.Text = $"Cleaning... {FormatBytes(totalBytesWritten)} written ({progressPercent}%) - Time Remaining: {remainingTime:hh\:mm\:ss}"
                        lastUpdateTime = DateTime.Now
                    End If

                    ' The loop runs on the UI thread, so DoEvents is what lets the status repaint
                    ' and lets a Cancel click or form close set cancelFlag before the next pass.
                    Application.DoEvents()
                End While
            Finally
                fs.Dispose()
            End Try

            ' Clean up
            For Each fillFile In fillFiles
                If File.Exists(fillFile) Then File.Delete(fillFile)
            Next

            ' Final status update
            If Not cancelFlag Then
                LabelStatus.Text = "Erase Complete"
                MessageBox.Show("Drive Erasing Complete", "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            Try
                For Each fillFile In fillFiles
                    If File.Exists(fillFile) Then File.Delete(fillFile)
                Next
            Catch
            End Try
            MessageBox.Show("Error Erasing Drive", "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Reset UI
            ResetUI()
        End Try
    End Sub

    Private Sub ResetUI()
        ' Reset UI regardless of success or failure
        ProgressBar18.Value = 0
        LabelStatus.Text = "Idle"
        Button166.Enabled = True
        Button167.Enabled = False

        Panel1.Visible = True
        Panel2.Visible = False
    End Sub

    ' Helper function to format bytes into human-readable format
    Private Function FormatBytes(bytes As Long) As String
        ' The thresholds are 2^40, 2^30 and 2^20 bytes. For example, 1,610,612,736 bytes gives
        ' "1.50 GB".
        If bytes >= 1099511627776 Then
            Return $"{CDbl(bytes) / 1099511627776:0.00} TB"
        ElseIf bytes >= 1073741824 Then
            Return $"{bytes / 1073741824:0.00} GB"
        ElseIf bytes >= 1048576 Then
            Return $"{bytes / 1048576:0.00} MB"
        Else
            Return $"{bytes} Bytes"
        End If
    End Function

    ''' <summary>
    ''' Setting cancelFlag lets a running fill loop exit on its next pass.
    ''' </summary>
    Private Sub Form11_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        cancelFlag = True
        If driveWatcher IsNot Nothing Then
            driveWatcher.Stop()
            driveWatcher.Dispose()
            driveWatcher = Nothing
        End If
        Form1.WindowState = FormWindowState.Normal
    End Sub

    Private WithEvents driveWatcher As ManagementEventWatcher

    Private Sub StartDriveWatcher()
        ' In Win32_VolumeChangeEvent, EventType 2 is device arrival and 3 is device removal.
        Dim query As New WqlEventQuery("SELECT * FROM Win32_VolumeChangeEvent WHERE EventType = 2 OR EventType = 3")
        driveWatcher = New ManagementEventWatcher(query)
        driveWatcher.Start()
    End Sub

    Private Sub driveWatcher_EventArrived(sender As Object, e As EventArrivedEventArgs) Handles driveWatcher.EventArrived
        ' EventArrived is raised on a WMI thread. Invoke runs the rebuild on the UI thread that
        ' owns the controls.
        Invoke(Sub()
                   RefreshDriveList()
               End Sub)
    End Sub

    Private Sub RefreshDriveList()
        ' Rebuilding creates new checkboxes, so any checked drive is dropped.
        flpDrives.Controls.Clear()
        Dim driveTypes = GetDriveTypeMap()

        For Each drive In DriveInfo.GetDrives()
            If drive.IsReady AndAlso drive.DriveType <> DriveType.Network Then
                Dim driveName = If(String.IsNullOrWhiteSpace(drive.VolumeLabel), "Local Disk", drive.VolumeLabel)
                Dim driveLetter = drive.Name.Substring(0, 2)
                Dim driveKind = If(driveTypes.ContainsKey(driveLetter), driveTypes(driveLetter), "Unknown")

                Dim cb As New CheckBox
                cb.Text = $"{drive.Name} ({driveName}) ({driveKind})"
                cb.Tag = drive.Name
                cb.AutoSize = True
                AddHandler cb.CheckedChanged, AddressOf DriveCheckChanged

                flpDrives.Controls.Add(cb)
            End If
        Next

        Dim totalHeight = 0
        For Each ctrl As Control In flpDrives.Controls
            totalHeight += ctrl.Height + ctrl.Margin.Top + ctrl.Margin.Bottom
        Next
        totalHeight += flpDrives.Padding.Top + flpDrives.Padding.Bottom
        flpDrives.Height = totalHeight

        ResizeFlowPanelToFitContent(flpDrives)

        Button166.Anchor = AnchorStyles.None
        ' The Clean button is placed 10 px below the panel and aligned to its right edge.
        Dim buttonLeft As Integer = flpDrives.Left + flpDrives.Width - Button166.Width
        Dim buttonTop As Integer = flpDrives.Top + flpDrives.Height + 10
        Button166.Location = New Point(buttonLeft, buttonTop)

        ' Disable C:\ drive checkbox if "Entire drive" is selected
        If ComboBox1.Text = "Entire Drive (All data will be erased)" Then
            For Each ctrl As Control In flpDrives.Controls
                If TypeOf ctrl Is CheckBox Then
                    Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                    If cb.Text.ToLower.StartsWith("c:\") Then
                        cb.Enabled = False
                    End If
                End If
            Next
        Else
            For Each ctrl As Control In flpDrives.Controls
                If TypeOf ctrl Is CheckBox Then
                    Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                    If cb.Text.ToLower.StartsWith("c:\") Then
                        cb.Enabled = True
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Disable C:\ drive checkbox if "Entire drive" is selected
        If ComboBox1.Text = "Entire Drive (All data will be erased)" Then
            For Each ctrl As Control In flpDrives.Controls
                If TypeOf ctrl Is CheckBox Then
                    Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                    If cb.Text.ToLower.StartsWith("c:\") Then
                        cb.Enabled = False
                    End If
                End If
            Next
        Else
            For Each ctrl As Control In flpDrives.Controls
                If TypeOf ctrl Is CheckBox Then
                    Dim cb As CheckBox = DirectCast(ctrl, CheckBox)
                    If cb.Text.ToLower.StartsWith("c:\") Then
                        cb.Enabled = True
                    End If
                End If
            Next
        End If
    End Sub
End Class
