' Reads and changes the BitLocker state of drive C: through PowerShell and manage-bde, using
' ProcessRunner to run them. GetSystemDriveStateAsync runs a script that prints either
' "VolumeStatus|ProtectionStatus" from Get-BitLockerVolume or "SHELL|value" from the Shell volume
' property. It then hands the text to ParseState or ParseShellState, and the two Describe
' functions turn the resulting enum into display text. Recovery-key export asks
' Get-BitLockerVolume first, falls back to scanning manage-bde output, and wraps the keys in a
' header.
Imports System.Text.RegularExpressions

Friend Module BitLockerService

    Friend Enum BitLockerState
        Unknown
        FullyEncrypted
        FullyDecrypted
        EncryptionInProgress
        DecryptionInProgress
        Suspended
        NotSupported
    End Enum

    ''' <summary>
    ''' Blank input gives NotSupported and non-numeric text gives Unknown. Codes 1 and 6 both map to
    ''' FullyEncrypted, 0 maps to NotSupported, and any other number, such as 7, gives Unknown.
    ''' </summary>
    Friend Function ParseShellState(value As String) As BitLockerState
        If String.IsNullOrWhiteSpace(value) Then Return BitLockerState.NotSupported

        Dim i As Integer
        If Not Integer.TryParse(value, i) Then Return BitLockerState.Unknown

        Select Case i
            Case 1 : Return BitLockerState.FullyEncrypted
            Case 2 : Return BitLockerState.FullyDecrypted
            Case 3 : Return BitLockerState.EncryptionInProgress
            Case 4 : Return BitLockerState.DecryptionInProgress
            Case 5 : Return BitLockerState.Suspended
            Case 6 : Return BitLockerState.FullyEncrypted
            Case 0 : Return BitLockerState.NotSupported
        End Select

        Return BitLockerState.Unknown
    End Function

    ''' <summary>
    ''' The in-progress states are tested before the Fully states. A fully encrypted volume whose
    ''' protection text contains "Off" counts as Suspended, so ("FullyEncrypted", "Off") gives
    ''' Suspended. Protection must not be Nothing once that case is reached, which is why
    ''' GetSystemDriveStateAsync passes "" when no second field exists.
    ''' </summary>
    Friend Function ParseState(volumeStatus As String, protection As String) As BitLockerState
        If String.IsNullOrEmpty(volumeStatus) Then Return BitLockerState.NotSupported

        Select Case True
            Case volumeStatus.Contains("EncryptionInProgress", StringComparison.OrdinalIgnoreCase) : Return BitLockerState.EncryptionInProgress
            Case volumeStatus.Contains("DecryptionInProgress", StringComparison.OrdinalIgnoreCase) : Return BitLockerState.DecryptionInProgress
            Case volumeStatus.Contains("FullyEncrypted", StringComparison.OrdinalIgnoreCase) : Return If(protection.Contains("Off", StringComparison.OrdinalIgnoreCase), BitLockerState.Suspended, BitLockerState.FullyEncrypted)
            Case volumeStatus.Contains("FullyDecrypted", StringComparison.OrdinalIgnoreCase) : Return BitLockerState.FullyDecrypted
            Case Else : Return BitLockerState.Unknown
        End Select
    End Function

    ''' <summary>
    ''' Same mapping as DescribeState but worded without the BitLocker name; any value not listed,
    ''' including Unknown, falls to the generic text.
    ''' </summary>
    Friend Function DescribeEncryptionState(state As BitLockerState) As String
        Select Case state
            Case BitLockerState.FullyEncrypted : Return "Encryption is On"
            Case BitLockerState.FullyDecrypted : Return "Encryption is Off"
            Case BitLockerState.EncryptionInProgress : Return "Encrypting…"
            Case BitLockerState.DecryptionInProgress : Return "Decrypting…"
            Case BitLockerState.Suspended : Return "Encryption is Suspended"
            Case BitLockerState.NotSupported : Return "Encryption is not available on this edition"
            Case Else : Return "Encryption status unknown"
        End Select
    End Function

    Friend Function DescribeState(state As BitLockerState) As String
        Select Case state
            Case BitLockerState.FullyEncrypted : Return "BitLocker is On"
            Case BitLockerState.FullyDecrypted : Return "BitLocker is Off"
            Case BitLockerState.EncryptionInProgress : Return "BitLocker is encrypting…"
            Case BitLockerState.DecryptionInProgress : Return "BitLocker is decrypting…"
            Case BitLockerState.Suspended : Return "BitLocker is Suspended"
            Case BitLockerState.NotSupported : Return "BitLocker is not available on this edition"
            Case Else : Return "BitLocker status unknown"
        End Select
    End Function

    Friend Sub SuspendProtection(Optional rebootCount As Integer = 0)
        ' Counts outside 0..15 are reset to 0, so only a small integer is ever pasted into the
        ' script text below.
        If rebootCount < 0 OrElse rebootCount > 15 Then rebootCount = 0
        ' Uses the Suspend-BitLocker cmdlet when it exists, otherwise manage-bde, passing the same
        ' reboot count to either tool.
        ProcessRunner.LaunchToolElevated(ProcessRunner.PowerShellPath,
            "-NoProfile",
            "-WindowStyle",
            "Hidden",
            "-Command",
            "if (Get-Command Suspend-BitLocker -ErrorAction SilentlyContinue) { Suspend-BitLocker -MountPoint 'C:' -RebootCount " & rebootCount.ToString() & " } else { & ""$env:SystemRoot\System32\manage-bde.exe"" -protectors -disable C: -RebootCount " & rebootCount.ToString() & " }")
    End Sub

    Friend Sub ResumeProtection()
        ' Resume always goes straight to manage-bde in the system folder, with no PowerShell
        ' cmdlet path.
        ProcessRunner.LaunchToolElevated(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "manage-bde.exe"), "-protectors", "-enable", "C:")
    End Sub

    Friend Async Function GetSystemDriveStateAsync() As Task(Of BitLockerState)
        Dim psResult = Await ProcessRunner.RunPowerShellAsync(
            "$v = Get-BitLockerVolume -MountPoint 'C:' -ErrorAction SilentlyContinue; " &
            "if ($v) { Write-Output ($v.VolumeStatus.ToString() + '|' + $v.ProtectionStatus.ToString()) } " &
            "else { $p = (New-Object -ComObject Shell.Application).NameSpace('C:\').Self.ExtendedProperty('System.Volume.BitLockerProtection'); " &
            "if ($null -ne $p) { Write-Output ('SHELL|' + $p) } }").ConfigureAwait(False)

        ' Empty output means neither Get-BitLockerVolume nor the Shell property returned anything,
        ' which is treated as NotSupported.
        Dim output As String = psResult.StandardOutput.Trim()
        If output.Length = 0 Then Return BitLockerState.NotSupported

        Dim parts = output.Split("|"c)
        ' The "SHELL" prefix marks the fallback source. For example, "SHELL|1" gives
        ' FullyEncrypted and "FullyEncrypted|Off" gives Suspended.
        If String.Equals(parts(0), "SHELL", StringComparison.Ordinal) Then
            Return ParseShellState(If(parts.Length > 1, parts(1).Trim(), ""))
        End If

        Return ParseState(parts(0), If(parts.Length > 1, parts(1), ""))
    End Function

    Friend Async Function BuildRecoveryKeyTextAsync() As Task(Of String)
        Dim keys As String = Await ReadRecoveryPasswordsAsync().ConfigureAwait(False)
        ' An empty string tells the caller there is nothing to export; no header is built around
        ' an empty key list.
        If keys.Length = 0 Then Return ""

        Return "BriroVel — Encryption Recovery Key Backup" & Environment.NewLine &
               "Drive C:  |  Exported " & DateTime.Now.ToString() & Environment.NewLine &
               "Keep this file somewhere safe (not on the encrypted drive)." & Environment.NewLine &
               New String("-"c, 60) & Environment.NewLine &
               keys & Environment.NewLine
    End Function

    Private Async Function ReadRecoveryPasswordsAsync() As Task(Of String)
        Dim psResult = Await ProcessRunner.RunPowerShellAsync(
            "(Get-BitLockerVolume -MountPoint 'C:' -ErrorAction SilentlyContinue).KeyProtector | " &
            "Where-Object { $_.KeyProtectorType -eq 'RecoveryPassword' } | " &
            "ForEach-Object { $_.KeyProtectorId + ' : ' + $_.RecoveryPassword }").ConfigureAwait(False)

        Dim psOut As String = psResult.StandardOutput.Trim()
        ' Each line of this output reads "id : password"; only when it is empty is manage-bde
        ' tried.
        If psOut.Length > 0 Then Return psOut

        Return Await ReadRecoveryPasswordsViaManageBdeAsync().ConfigureAwait(False)
    End Function

    Private Async Function ReadRecoveryPasswordsViaManageBdeAsync() As Task(Of String)
        Dim bdePath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "manage-bde.exe")
        ' Without manage-bde there is no other source, so the result is empty.
        If Not IO.File.Exists(bdePath) Then Return ""

        Dim bdeResult = Await ProcessRunner.RunHiddenAsync(bdePath, "-protectors", "-get", "C:").ConfigureAwait(False)
        Dim bdeOut As String = bdeResult.StandardOutput
        If String.IsNullOrWhiteSpace(bdeOut) Then Return ""

        ' Matches eight dash-separated groups of six digits, the recovery password layout.
        Dim passwords = Regex.Matches(bdeOut, "\d{6}(?:-\d{6}){7}")
        If passwords.Count = 0 Then Return ""

        ' Protector ids appear as braced GUIDs in the manage-bde listing.
        Dim ids = Regex.Matches(bdeOut, "\{[0-9A-Fa-f]{8}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{12}\}")
        Dim keys As New List(Of String)()
        For i As Integer = 0 To passwords.Count - 1
            ' Each password is labelled with the nearest id listed before it; a password with no id
            ' before it is labelled "Recovery password".
            Dim idText As String = "Recovery password"
            ' Matches come back in text order, so the last id before the password wins. With ids
            ' at offsets 10 and 200 and a password at 150, the id at 10 is used.
            For Each m As Match In ids
                If m.Index < passwords(i).Index Then idText = m.Value
            Next
            keys.Add(idText & " : " & passwords(i).Value)
        Next

        ' Joining with newlines gives the same "id : password" line format as the PowerShell path,
        ' so BuildRecoveryKeyTextAsync handles both alike.
        Return String.Join(Environment.NewLine, keys)
    End Function

End Module
