Imports System.IO
Imports System.Runtime.InteropServices

Module FolderHealth

    ' Shell's "known folder" catalogue names the folders a user can relocate,
    ' and where they currently point for this account.
    <DllImport("shell32.dll", CharSet:=CharSet.Unicode)>
    Private Function SHGetKnownFolderPath(<MarshalAs(UnmanagedType.LPStruct)> folderId As Guid,
                                          flags As UInteger, token As IntPtr,
                                          ByRef path As IntPtr) As Integer
    End Function

    ' KF_FLAG_DONT_VERIFY: return the recorded location even when the folder
    ' is not there.
    Private Const DontVerify As UInteger = &H4000UI

    ' The folders whose location is this computer's variable, paired with the
    ' catalogue identifier for each.
    Private ReadOnly Watched As String()() = {
        New String() {"Desktop", "B4BFCC3A-DB2C-424C-B029-7FE99A87C641"},
        New String() {"Documents", "FDD39AD0-238F-46AF-ADB4-6C85480369C7"},
        New String() {"Downloads", "374DE290-123F-4565-9164-39C4925E467B"},
        New String() {"Pictures", "33E28130-4E1E-4676-835A-98395C3BC3BB"},
        New String() {"Music", "4BD8D571-6D19-48D3-BE97-422220080E43"}
    }

    ''' <summary>
    ''' There is one finding per problem, and a folder can collect several. A moved finding is added
    ''' only when the folder is not nested.
    ''' </summary>
    Friend Class Finding
        Friend Property Folder As String = ""
        Friend Property Location As String = ""
        ' A finding that will cause downloads or light-touch installs to fail,
        ' not one that merely looks unusual.
        Friend Property Blocking As Boolean
        Friend Property Headline As String = ""
        Friend Property Detail As String = ""
    End Class

    ' Examines the account the current process is running in. This deliberately
    ' does not use Known Folder APIs with a different user's token.
    Friend Function Inspect() As List(Of Finding)
        Dim found As New List(Of Finding)
        Dim home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
        ' This changes only the wording of a write failure, never whether one is reported.
        Dim elevated As Boolean = Elevation.IsElevated()

        For Each row As String() In Watched
            Dim name As String = row(0)
            Dim place As String = KnownPath(row(1))
            ' A folder with no recorded location produces no finding at all.
            If place.Length = 0 Then Continue For
            Examine(found, name, place, home, elevated)
        Next
        Return found
    End Function

    Private Sub Examine(found As List(Of Finding), name As String, place As String,
                        profile As String, elevated As Boolean)
        Dim standard As String = Path.Combine(profile, name)
        ' Only case is ignored, so a location that differs by a trailing separator alone still
        ' counts as moved.
        Dim moved As Boolean = Not String.Equals(place, standard, StringComparison.OrdinalIgnoreCase)

        ' A target that no longer exists is the single most common cause of
        ' "downloads not appearing" and of an installer that vanishes without
        ' running: the folder was unmounted, or removed, or redirected to a
        ' path that was never created on this machine.
        If Not Directory.Exists(place) Then
            found.Add(New Finding() With {
                .Folder = name,
                .Location = place,
                .Blocking = True,
                .Headline = name & " points at a folder that does not exist",
                .Detail = "Windows says this account's " & name & " folder is at the " +
                          "location above, and there is nothing there. Any program that " +
                          "saves to " & name & " will fail." + vbCrLf + vbCrLf +
                          "Fix: right-click " & name & " in File Explorer, choose " +
                          "Properties, then the Location tab, then Restore Default."
            })
            ' Stopping here matters. The write probe uses Directory.CreateDirectory, which creates
            ' missing parents, so probing a missing folder would quietly recreate it. A missing
            ' folder therefore gets this one finding only.
            Exit Sub
        End If

        Dim nested As String = Nesting(place, profile, name)
        If nested.Length > 0 Then
            found.Add(New Finding() With {
                .Folder = name,
                .Location = place,
                .Blocking = False,
                .Headline = name & " has been moved inside " & nested,
                .Detail = "This account's " & name & " folder is not where Windows puts " +
                          "it - it is inside " & nested & ". Windows allows this and " +
                          "mostly copes, but it is not an arrangement anything is tested " +
                          "against, and folders nested this way are where sync problems " +
                          "usually start." + vbCrLf + vbCrLf +
                          "Fix: right-click " & name & " in File Explorer, choose " +
                          "Properties, then the Location tab, then Restore Default."
            })
        End If

        Dim writeFault As String = ""
        ' The probe creates and removes a real folder inside the user's folder, so it briefly
        ' changes that folder's contents.
        If Not CanWrite(place, writeFault) Then
            Dim underOneDrive As Boolean = place.IndexOf("OneDrive", StringComparison.OrdinalIgnoreCase) >= 0
            ' The OneDrive text is used only when "OneDrive" appears anywhere in the path and the
            ' process is elevated. Every other write failure gets the generic advice.
            found.Add(New Finding() With {
                .Folder = name,
                .Location = place,
                .Blocking = True,
                .Headline = "BriroVel cannot save to " & name,
                .Detail = "Writing a test file to the folder above failed: " & writeFault +
                          vbCrLf + vbCrLf +
                          If(underOneDrive AndAlso elevated,
                             "This program is running as administrator, and the folder " +
                             "is inside OneDrive. OneDrive brings its folders down through " +
                             "a program that runs as the customer, not as an administrator, " +
                             "so a folder the customer can create by hand cannot always be " +
                             "created by a program running with administrator rights. This " +
                             "is a Windows and OneDrive behaviour, not a fault in either " +
                             "program." + vbCrLf + vbCrLf +
                             "Fix: put " & name & " back where Windows expects it - " +
                             "right-click it in File Explorer, Properties, Location, " +
                             "Restore Default - or move it out of OneDrive." + vbCrLf + vbCrLf +
                             "Until then, downloads are saved to " &
                             AppPaths.DownloadRoot("Calsarex Downloads") & " instead, which works but " +
                             "is not the desktop the customer can see.",
                         "Check the folder's permissions, and whether it is on a drive " +
                         "or a network location that is not available.")
            })
        End If

        ' When nothing is wrong with the folder and it is not nested oddly, the
        ' fact that it is *not* where expected is still worth saying once, so that
        ' someone reading the report later knows the move was seen.
        If moved AndAlso nested.Length = 0 Then
            found.Add(New Finding() With {
                .Folder = name,
                .Location = place,
                .Blocking = False,
                .Headline = name & " has been moved out of the user profile",
                .Detail = "Normal on a PC using OneDrive, and normal on a company " +
                          "network with folder redirection. Recorded here so that a " +
                          "path that looks wrong further down this list can be " +
                          "recognised as deliberate."
            })
        End If
    End Sub

    ' If this watched folder is inside another watched folder (Desktop inside
    ' Documents), or inside the Feedback Hub folder, that is a nesting in the
    ' audit's sense.
    Private Function Nesting(place As String, profile As String, name As String) As String
        For Each row As String() In Watched
            If String.Equals(row(0), name, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim other As String = KnownPath(row(1))
            If other.Length = 0 Then Continue For
            ' The separator is appended so that "D:\Docs2\Desktop" is not read as being inside
            ' "D:\Docs". The first containing folder in table order is the one reported.
            If place.StartsWith(other & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                Return row(0)
            End If
        Next

        ' This matches only where FeedbackHub is a whole path component with more after it, as in
        ' "...\FeedbackHub\Desktop".
        If place.IndexOf("\FeedbackHub\", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Return "the Feedback Hub folder"
        End If
        Return ""
    End Function

    Private Function CanWrite(folder As String, ByRef reason As String) As Boolean
        reason = ""
        ' Eight hex digits from a new GUID make the probe folder its own, rather than an existing
        ' folder that CreateDirectory would accept without complaint.
        Dim probeDir As String = Path.Combine(folder, "Calsarex check " & Guid.NewGuid().ToString("N").Substring(0, 8))
        Try
            Directory.CreateDirectory(probeDir)
            Dim probe As String = Path.Combine(probeDir, "test.tmp")
            ' An empty file is written so that creating files is tested, not only creating
            ' folders.
            File.WriteAllText(probe, "")
            File.Delete(probe)
            Directory.Delete(probeDir)
            Return True
        Catch ex As Exception
            reason = ex.GetType().Name & " - " & ex.Message
            Try
                ' This delete is recursive because a failure after the write leaves test.tmp
                ' inside. Its own errors are dropped so the first reason is the one reported.
                If Directory.Exists(probeDir) Then Directory.Delete(probeDir, True)
            Catch
            End Try
            Return False
        End Try
    End Function

    ' Shell returns a CoTaskMem buffer the caller owns. An empty string means
    ' the folder is not mapped for this account at all.
    Private Function KnownPath(catalogueId As String) As String
        Dim id As Guid = New Guid(catalogueId)
        Dim buffer As IntPtr = IntPtr.Zero
        Try
            ' A nonzero HRESULT and a null buffer both mean no location is recorded. The Finally
            ' frees the buffer on every path once Shell has set it.
            If SHGetKnownFolderPath(id, DontVerify, IntPtr.Zero, buffer) <> 0 OrElse buffer = IntPtr.Zero Then
                Return ""
            End If
            Return Marshal.PtrToStringUni(buffer)
        Finally
            If buffer <> IntPtr.Zero Then Marshal.FreeCoTaskMem(buffer)
        End Try
    End Function
End Module
