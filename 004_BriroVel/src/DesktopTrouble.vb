' Turns the state of this account's desktop folder into advice a user can act on, testing the
' possible causes in a fixed order and returning the text for the first one that applies. The
' order runs: no folder reported, folder passes AppPaths.Accepts (empty answer), folder missing,
' folder outside OneDrive, OneDrive not installed, OneDrive not running, no usable signed-in
' account, and last a catch-all for a OneDrive that looks healthy. ShortExplanation cuts the first
' sentence from Explain's answer for a one-line display. The three OneDrive tests read the current
' user's OneDrive registry keys or the process list, and each answers False when its own check
' throws.
Option Strict On
Option Explicit On
Imports Microsoft.Win32

Friend Module DesktopTrouble

    ' Explains, in words a user can act on, why this PC cannot save to its desktop.
    ' An empty answer means that it can.

    Friend Function Explain() As String
        Dim desktop As String = AppPaths.ShellDesktop()
        If desktop.Length = 0 Then Return "Windows did not report a desktop folder for this account."
        ' Every branch below runs only when this check has failed, so each message describes a
        ' folder that cannot be saved to.
        If AppPaths.Accepts(desktop) Then Return ""

        ' A case-insensitive substring test, so business folders named "OneDrive - " followed by
        ' an organisation also count, as does any other path that contains the word.
        Dim underOneDrive As Boolean = desktop.IndexOf("OneDrive", StringComparison.OrdinalIgnoreCase) >= 0

        ' A missing folder is reported before any OneDrive state is checked, because no sign-in
        ' brings it back; being under OneDrive changes only the middle paragraph.
        If Not IO.Directory.Exists(desktop) Then
            ' The folder named at the end is the user profile folder joined with Desktop, the same
            ' place Restore Default points to.
            Return "Windows says this account's desktop is at" & vbCrLf & vbCrLf &
                desktop & vbCrLf & vbCrLf &
                "and that folder does not exist. Explorer reports the same thing as " &
                """Location is not available""." & vbCrLf & vbCrLf &
                If(underOneDrive,
                    "The setting that moved the desktop into OneDrive is stored " &
                    "separately from OneDrive itself, so it survives the folder " &
                    "being removed, unsynced or signed out of. Signing back in does " &
                    "not put the folder back if it is no longer there.",
                    "The folder has been moved or deleted since the desktop was " &
                    "pointed at it.") & vbCrLf & vbCrLf &
                "Fix: right-click Desktop in File Explorer, choose Properties, " &
                "then the Location tab, then Restore Default. That points the " &
                "desktop back at " & IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Desktop") & ", " &
                "where the icons already are."
        End If

        ' Outside OneDrive the folder exists but still failed Accepts, so its permissions are the
        ' only thing suggested.
        If Not underOneDrive Then
            Return "Windows says this account's desktop is at " & desktop &
                ", and that folder will not accept a new file. Its permissions are " &
                "the place to look."
        End If

        ' The OneDrive tests run from broadest to narrowest: installed, then running, then signed
        ' in. Each later message takes the earlier tests as passed.
        If Not OneDriveInstalled() Then
            Return "Windows says this account's desktop is inside OneDrive (" & desktop &
                "), and OneDrive is not installed on this PC. Nothing can bring " &
                "that folder down." & vbCrLf & vbCrLf &
                "Fix: right-click Desktop in File Explorer, choose Properties, " &
                "then the Location tab, then Restore Default."
        End If

        If Not OneDriveRunning() Then
            Return "This PC's desktop is inside OneDrive, and OneDrive is signed out." & vbCrLf & vbCrLf &
                "Windows still points at " & desktop & " because the setting is " &
                "stored separately from the sign-in, so the folder cannot be reached " &
                "until OneDrive is signed in again. Explorer shows the old local " &
                "desktop instead, which is why folders can still be made on screen " &
                "while programs cannot save there." & vbCrLf & vbCrLf &
                "Fix: open OneDrive and sign in. If OneDrive is not wanted on this " &
                "PC, right-click Desktop in File Explorer, choose Properties, then " &
                "the Location tab, then Restore Default."
        End If

        ' Reached only while a OneDrive process is running, which matches the message's point that
        ' OneDrive goes on running after a sign-out.
        If Not OneDriveSignedIn() Then
            Return "This PC saves to OneDrive, and OneDrive is not signed in." & vbCrLf & vbCrLf &
                "The desktop is at" & vbCrLf & vbCrLf &
                desktop & vbCrLf & vbCrLf &
                "which is inside OneDrive, so nothing can be saved there until " &
                "somebody signs in. OneDrive goes on running after it signs out, " &
                "so there is usually nothing on screen to say this has happened." & vbCrLf & vbCrLf &
                "Fix: open OneDrive from the notification area and sign in. If " &
                "OneDrive is not wanted on this PC, move the desktop back out of " &
                "it - right-click Desktop in File Explorer, Properties, Location, " &
                "Restore Default."
        End If

        ' All three OneDrive tests passed, so the remaining causes offered are files kept online
        ' only and an account that has run out of space.
        Return "This PC's desktop is inside OneDrive (" & desktop & ") and will not " &
            "accept a new file, even though OneDrive is running and signed in." & vbCrLf & vbCrLf &
            "Check whether the folder is set to keep files online only, and " &
            "whether the OneDrive account has run out of space."
    End Function

    ' The first sentence of the explanation, for the line on the main window.
    Friend Function ShortExplanation() As String
        ' Calls Explain each time, so the registry and process checks run again on every call.
        Dim full As String = Explain()
        If full.Length = 0 Then Return ""
        ' A full stop followed by a line break is looked for before one followed by a space. For
        ' the signed-out message this returns "This PC's desktop is inside OneDrive, and OneDrive
        ' is signed out."; for the missing-folder message the first match comes after "Location is
        ' not available", so the path and the "does not exist" sentence come with it.
        Dim fullStop As Integer = full.IndexOf("." & vbCrLf, StringComparison.Ordinal)
        If fullStop < 0 Then fullStop = full.IndexOf(". ", StringComparison.Ordinal)
        ' The test is greater than zero, so a match at the very start returns the whole text; the
        ' +1 keeps the full stop.
        If fullStop > 0 Then Return full.Substring(0, fullStop + 1)
        Return full
    End Function

    ' OneDrive writes itself into the registry when it is installed, and a user who
    ' is told to "sign in to OneDrive" on a PC with no OneDrive on it has to be told
    ' what to do instead.
    Friend Function OneDriveInstalled() As Boolean
        Try
            ' A OneDrive key of any kind under this user is enough to count as installed.
            Using key = Registry.CurrentUser.OpenSubKey("Software\Microsoft\OneDrive", False)
                If key IsNot Nothing Then Return True
            End Using
            Using accounts = Registry.CurrentUser.OpenSubKey("Software\Microsoft\OneDrive\Accounts", False)
                ' Failing that, installed only if at least one account subkey exists.
                Return accounts IsNot Nothing AndAlso accounts.GetSubKeyNames().Length > 0
            End Using
        Catch ex As Exception
            ' A registry read that throws counts as not installed.
            Return False
        End Try
    End Function

    ' Signed out is not the same as not running. OneDrive keeps a process going after
    ' the account has been removed, and that is what makes the trouble quiet.
    Friend Function OneDriveSignedIn() As Boolean
        Try
            Using accounts = Registry.CurrentUser.OpenSubKey("Software\Microsoft\OneDrive\Accounts", False)
                If accounts Is Nothing Then Return False
                For Each accountName In accounts.GetSubKeyNames()
                    Using account = accounts.OpenSubKey(accountName, False)
                        If account Is Nothing Then Continue For
                        Dim user = TryCast(account.GetValue("UserEmail"), String)
                        Dim folder = TryCast(account.GetValue("UserFolder"), String)
                        ' An account counts only if it has an email, a folder and that folder on
                        ' disk. The first such account returns True, while a missing Accounts key,
                        ' no qualifying account or any error gives False.
                        If String.IsNullOrWhiteSpace(user) Then Continue For
                        If String.IsNullOrWhiteSpace(folder) Then Continue For
                        If Not IO.Directory.Exists(folder) Then Continue For
                        Return True
                    End Using
                Next
            End Using
        Catch ex As Exception
        End Try
        Return False
    End Function

    Friend Function OneDriveRunning() As Boolean
        Try
            ' Matched by process name without the .exe extension; an error while listing processes
            ' counts as not running.
            Return Process.GetProcessesByName("OneDrive").Length > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
