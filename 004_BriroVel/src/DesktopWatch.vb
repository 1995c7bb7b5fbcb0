Option Strict On
Option Explicit On
Imports System.Runtime.CompilerServices

Friend Module DesktopWatch

    ' A desktop that Windows will not save to is easy to miss: the icons already
    ' there still show. This checks in the background and warns once.

    Friend Property Trouble As String = ""
    Friend Property Checked As Boolean

    Private _told As Boolean

    Private Sub Report(owner As Form, found As String)
        Dim desktop As String = AppPaths.ShellDesktop()
        ' Read again here rather than taken from found, so this check alone decides whether a fix
        ' is offered.
        Dim missing As Boolean = desktop.Length > 0 AndAlso Not IO.Directory.Exists(desktop)

        ' Only a desktop folder that no longer exists is offered a fix: pointing the
        ' desktop at somewhere that can be written to. Otherwise the warning is all.
        If Not missing Then
            MessageBox.Show(owner,
                "This PC cannot save to the desktop." & vbCrLf & vbCrLf & found,
                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim target As String = DesktopRepair.Suggestion()
        Dim answer = MessageBox.Show(owner,
            "This PC cannot save to the desktop." & vbCrLf & vbCrLf & found & vbCrLf & vbCrLf &
            "Would you like this fixed now?" & vbCrLf & vbCrLf & DesktopRepair.Describe(target),
            "BriroVel", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        ' Any answer but Yes leaves the setting untouched.
        If answer <> DialogResult.Yes Then Exit Sub

        Dim failure As String = DesktopRepair.Apply(target)
        If failure.Length > 0 Then
            MessageBox.Show(owner,
                "The desktop location could not be changed." & vbCrLf & vbCrLf & failure,
                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Fixed. Nothing is left to keep warning about.
        Trouble = ""
        MessageBox.Show(owner, DesktopRepair.Aftermath(target),
                        "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ' Checks the desktop in the background and tells the user once.
    Friend Async Sub Begin(owner As Form)
        Dim found As String = ""
        Try
            ' The registry and disk are read off the UI thread. Called from the UI thread, the
            ' code after Await resumes there, so Report can show dialogs for owner.
            found = Await Task.Run(Function() DesktopTrouble.Explain())
        Catch ex As Exception
            ' A failed check leaves Trouble and Checked as they were.
            Exit Sub
        End Try
        Trouble = found
        Checked = True
        If found.Length = 0 Then Exit Sub
        If _told Then Exit Sub
        If owner Is Nothing OrElse owner.IsDisposed Then Exit Sub
        ' Set before the dialog, so there is at most one warning per run, even if Begin is called
        ' again while it is open.
        _told = True
        Report(owner, found)
    End Sub

End Module
