Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices

Friend Module DesktopRepair

    ' When Explorer points the desktop at a folder that does not exist, the one way
    ' to move it is to ask Windows to move it.

    Private Const AssociationsChanged As Integer = &H8000000
    Private Const FlushNow As UInteger = &H1000UI

    Private ReadOnly DesktopFolderId As New Guid("B4BFCC3A-DB2C-424C-B029-7FE99A87C641")

    <DllImport("shell32.dll", CharSet:=CharSet.Unicode, EntryPoint:="SHSetKnownFolderPath")>
    Private Function SHSetKnownFolderPath(<MarshalAs(UnmanagedType.LPStruct)> folderId As Guid,
                                          flags As UInteger,
                                          token As IntPtr,
                                          path As String) As Integer
    End Function

    <DllImport("shell32.dll", EntryPoint:="SHChangeNotify")>
    Private Sub SHChangeNotify(eventId As Integer, flags As UInteger, item1 As IntPtr, item2 As IntPtr)
    End Sub

    ' Where the desktop should go: of the OneDrive desktops and the local one,
    ' whichever exists and holds the most.
    Friend Function Suggestion() As String
        Dim profile As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
        Dim candidates As New List(Of String)
        ' Registry roots come first, so on a tie in count they win over the fixed paths below.
        For Each root In OneDriveRoots()
            candidates.Add(IO.Path.Combine(root, "Desktop"))
        Next
        candidates.Add(IO.Path.Combine(profile, "OneDrive", "Desktop"))
        candidates.Add(IO.Path.Combine(profile, "Desktop"))

        Dim best As String = ""
        Dim bestCount As Integer = -1
        For Each candidate In candidates
            Try
                If IO.Directory.Exists(candidate) Then
                    Dim count As Integer = IO.Directory.GetFileSystemEntries(candidate).Length
                    ' Strictly greater, so on a tie the earlier candidate stays. An empty folder
                    ' (count 0) still beats finding none (-1).
                    If count > bestCount Then
                        bestCount = count
                        best = candidate
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
        If best.Length > 0 Then Return best
        ' Falls back to the local desktop even when it does not exist, because Apply creates it.
        Return IO.Path.Combine(profile, "Desktop")
    End Function

    ' Every OneDrive folder on this device (personal and each business), reached
    ' through the registry that OneDrive writes rather than through one folder name,
    ' so that the "OneDrive - " business folders are found too.
    Private Function OneDriveRoots() As List(Of String)
        Dim roots As New List(Of String)
        Try
            Using accounts = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\OneDrive\Accounts", False)
                If accounts Is Nothing Then Return roots
                For Each accountName In accounts.GetSubKeyNames()
                    Using account = accounts.OpenSubKey(accountName, False)
                        If account Is Nothing Then Continue For
                        Dim folder = TryCast(account.GetValue("UserFolder"), String)
                        ' Trimmed. The list can hold duplicates, and it is empty when the key is
                        ' missing or unreadable.
                        If Not String.IsNullOrWhiteSpace(folder) Then roots.Add(folder.Trim())
                    End Using
                Next
            End Using
        Catch ex As Exception
        End Try
        Return roots
    End Function

    ' What the fix will do, in words. Returns the confirmation for the user to read
    ' before anything is changed.
    Friend Function Describe(target As String) As String
        Return "This points the desktop back at:" & vbCrLf & vbCrLf &
               target & vbCrLf & vbCrLf &
               "Nothing is moved or deleted. Only the setting that tells Windows " &
               "where the desktop is changes, and the icons already in that folder " &
               "are the ones that will appear." & vbCrLf & vbCrLf &
               "It is the same change as right-clicking Desktop in File Explorer, " &
               "choosing Properties, then the Location tab, then Restore Default."
    End Function

    ' Makes the desktop stop pointing at a missing folder. Returns "" on success,
    ' or the reason when it could not be done.
    Friend Function Apply(target As String) As String
        If String.IsNullOrWhiteSpace(target) Then Return "No folder was given."

        Try
            ' Created first, so the desktop is never pointed at a folder that is missing.
            IO.Directory.CreateDirectory(target)
        Catch ex As Exception
            Return "That folder could not be created: " & ex.Message
        End Try

        Try
            Dim hr As Integer = SHSetKnownFolderPath(DesktopFolderId, 0UI, IntPtr.Zero, target)
            ' Any nonzero result is reported as eight hex digits; -1 shows as FFFFFFFF.
            If hr <> 0 Then Return "Windows refused the change (code " & hr.ToString("X8") & ")."
        Catch ex As Exception
            Return ex.Message
        End Try

        ' Also write it under Shell Folders, where Explorer keeps it as well.
        Try
            ' Failures here are ignored, because the known-folder change above has already
            ' succeeded.
            Using shellFolders = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", True)
                If shellFolders IsNot Nothing Then shellFolders.SetValue("Desktop", target, Microsoft.Win32.RegistryValueKind.String)
            End Using
        Catch ex As Exception
        End Try

        Try
            ' Asks the shell to refresh after the change, and any error is ignored.
            SHChangeNotify(AssociationsChanged, FlushNow, IntPtr.Zero, IntPtr.Zero)
        Catch ex As Exception
        End Try

        ' An empty string means success. Callers test Length, so every failure must return a
        ' non-empty reason.
        Return ""
    End Function

    ' What the user is told once the fix has been made.
    Friend Function Aftermath(target As String) As String
        Return "The desktop now points at:" & vbCrLf & vbCrLf &
               target & vbCrLf & vbCrLf &
               "Windows Explorer may need to be restarted before the desktop looks " &
               "right - signing out and back in does it, and so does restarting the PC."
    End Function

End Module
