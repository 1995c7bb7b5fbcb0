Imports System.IO
Imports System.Security.Cryptography

Module DriveWipeService

    ' Free space the wipe must leave behind on the volume. The temp file grows
    ' until the volume is down to this much; it is never allowed to fill the
    ' drive to zero, because a completely full disk breaks Windows in ways
    ' that have nothing to do with privacy.
    Private Const SafetyMarginBytes As Long = 500 * 1024 * 1024

    ' The buffer is refilled with fresh random bytes on every pass, so the file
    ' does not compress and cannot be filled cheaply with repeated data.
    Private Const BufferSize As Integer = 1024 * 1024

    ' FAT32 cannot hold a file of 4 GiB or more, so the fill is spread over
    ' temp files no larger than this.
    Private Const MaxFileBytes As Long = UInteger.MaxValue

    Friend NotInheritable Class WipeProgress
        Friend Property PercentComplete As Integer
        Friend Property BytesWritten As Long
        Friend Property BytesTotal As Long
    End Class

    ' One selectable drive. Carrying this through as display text only forces
    ' a caller to parse a label with Split - and a label formed as
    ' "Description (F:\)" cannot be split on its last backslash without taking
    ' the bracket and the drive letter along with the path.
    Friend NotInheritable Class DriveDescriptor
        Friend Property RootPath As String = ""
        Friend Property Label As String = ""
        Friend Property MediaKind As String = ""
        Friend Property IsSystemDrive As Boolean

        Public Overrides Function ToString() As String
            ' Example: "F:\ — Local Disk (HDD)" for an unlabelled fixed disk.
            Dim labelText As String = If(Label.Length > 0, Label, "Local Disk")
            Return $"{RootPath} — {labelText} ({MediaKind})"
        End Function
    End Class

    ' Enumerates every fixed and removable volume that is mounted and ready,
    ' with its label and its media kind (SSD, HDD, Removable, Unknown).
    Friend Async Function GetDrivesAsync() As Task(Of List(Of DriveDescriptor))
        ' Windows sits on one volume. Offering it for a free-space wipe is never
        ' what anyone wants, so it is recorded here to be disabled in the list.
        Dim systemRoot As String = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.Windows))
        Dim media As Dictionary(Of String, String) = Await GetMediaTypesAsync().ConfigureAwait(False)
        Dim result = New List(Of DriveDescriptor)()
        For Each d As DriveInfo In DriveInfo.GetDrives()
            If Not d.IsReady Then Continue For
            If d.DriveType <> DriveType.Fixed AndAlso d.DriveType <> DriveType.Removable Then Continue For
            Dim letter As String = d.Name.Substring(0, 1).ToUpperInvariant()
            Dim kind As String = Nothing
            ' Removable volumes are labelled by drive type alone. The PowerShell lookup only picks
            ' SSD, HDD or Unknown for fixed ones.
            If d.DriveType = DriveType.Removable Then
                kind = "Removable"
            ElseIf Not media.TryGetValue(letter, kind) Then
                kind = "Unknown"
            End If
            result.Add(New DriveDescriptor() With {
                .RootPath = d.RootDirectory.FullName,
                .Label = d.VolumeLabel,
                .MediaKind = kind,
                .IsSystemDrive = String.Equals(d.RootDirectory.FullName, systemRoot, StringComparison.OrdinalIgnoreCase)
            })
        Next
        Return result
    End Function

    ' Maps drive letters to MediaType (SSD, HDD, Unspecified) via PowerShell.
    ' The output is one "D=HDD" line per partition with a drive letter, so the
    ' parse stays simple.
    Private Async Function GetMediaTypesAsync() As Task(Of Dictionary(Of String, String))
        Dim result = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim pwr = Await ProcessRunner.RunPowerShellAsync(
            "Get-Partition -ErrorAction SilentlyContinue | Where-Object DriveLetter | ForEach-Object { " &
            "$d = Get-PhysicalDisk -ErrorAction SilentlyContinue | Where-Object DeviceId -eq $_.DiskNumber; " &
            "Write-Output ($_.DriveLetter.ToString() + '=' + $d.MediaType) }").ConfigureAwait(False)
        ' A line is kept only if it has one letter, one "=" and a value part. If PowerShell fails
        ' or prints nothing, the map is empty and every fixed drive shows Unknown. A letter seen
        ' twice keeps its last value.
        For Each line As String In pwr.StandardOutput.Split(CChar(vbLf))
            Dim p() As String = line.TrimEnd(CChar(vbCr)).Trim().Split(CChar("="))
            If p.Length = 2 AndAlso p(0).Length = 1 Then
                Dim media = p(1).Trim()
                ' A partition with no matching physical disk prints "D=" with nothing after it,
                ' and that also becomes Unknown here.
                result(p(0)) = If(media.Length = 0 OrElse media.Equals("Unspecified", StringComparison.OrdinalIgnoreCase), "Unknown", media)
            End If
        Next
        Return result
    End Function

    ' Overwrites the free space of one volume with disposable random data.
    ' The temp file is created with FileMode.CreateNew, so it cannot touch
    ' anything that already exists, and is deleted in a Finally block so a
    ' cancelled wipe never leaves the file behind.
    ' Random bytes are written once: one overwrite is enough to defeat undelete
    ' tools on modern rewritable media, and this is cleaning up after the user,
    ' not evidence-grade sanitisation.
    Friend Async Function WipeFreeSpaceAsync(driveRoot As String,
                                             progress As IProgress(Of WipeProgress),
                                             cancellation As System.Threading.CancellationToken) As Task
        Dim info As New DriveInfo(driveRoot)
        ' Example: with 10,240 MiB free the target is 10,240 - 500 = 9,740 MiB. At or under the
        ' 500 MiB margin the target is zero and no file is created.
        Dim target As Long = Math.Max(0, info.AvailableFreeSpace - SafetyMarginBytes)
        If target = 0 Then Return

        ' A new GUID in the name keeps the file apart from anything already on the volume. If the
        ' name did exist, CreateNew throws rather than overwriting it.
        Dim tempPaths As New List(Of String)()
        Dim buffer(BufferSize - 1) As Byte
        Dim written As Long = 0
        Try
          Do While written < target AndAlso info.AvailableFreeSpace > SafetyMarginBytes
            Dim tempPath As String = Path.Combine(driveRoot, "Calsarex_Cleaning_" & Guid.NewGuid().ToString("N") & ".tmp")
            tempPaths.Add(tempPath)
            Dim fileWritten As Long = 0
            Using fs As New FileStream(tempPath, FileMode.CreateNew, FileAccess.Write, FileShare.None,
                                       BufferSize, FileOptions.SequentialScan Or FileOptions.Asynchronous)
                ' Free space is read on every pass, so the loop also stops if something else fills
                ' the volume first. The check comes before the write, so the volume can end up to
                ' one buffer (1 MiB) under the margin.
                Do While written < target AndAlso info.AvailableFreeSpace > SafetyMarginBytes AndAlso fileWritten + BufferSize <= MaxFileBytes
                    cancellation.ThrowIfCancellationRequested()
                    RandomNumberGenerator.Fill(buffer)
                    Await fs.WriteAsync(buffer, 0, buffer.Length, cancellation).ConfigureAwait(False)
                    ' Whole buffers are counted, so written can pass target by under 1 MiB, and
                    ' the percentage is clamped for that reason. Example: a 2.5 MiB target takes
                    ' three passes (3 MiB) and reports 100, not 120.
                    written += buffer.Length
                    fileWritten += buffer.Length
                    progress?.Report(New WipeProgress() With {
                        .BytesWritten = written,
                        .BytesTotal = target,
                        .PercentComplete = CInt(Math.Min(100, written * 100 \ Math.Max(1, target)))
                    })
                Loop
                ' Reached only when the loop ends without cancelling. No token is passed so that a
                ' late cancellation cannot stop the last buffered bytes going out.
                Await fs.FlushAsync(Threading.CancellationToken.None).ConfigureAwait(False)
            End Using
          Loop
        Finally
            ' Deleting the temp file is best-effort. IO errors are swallowed so
            ' the caller sees a clean cancel rather than an unhandled exception
            ' on the button click.
            For Each tempPath As String In tempPaths
            Try
                If File.Exists(tempPath) Then File.Delete(tempPath)
            Catch ioEx As IOException
                ' temp cleanup is best-effort
            End Try
            Next
        End Try
    End Function

End Module
