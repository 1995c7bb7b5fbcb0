''' <summary>
''' Builds the toolbar's "Calsarex Remote" dropdown from the LIVE state of the
''' remote-support agents, rebuilding itself every time it opens.
''' </summary>
Friend NotInheritable Class RemoteMenu

    Private Const RemoteSupportUrl = "https://www.remotesupport.example/#remote"
    ''' <summary>
    ''' Shown before either Quick Assist or a technician's client starts, so the user sees it before
    ''' any session begins.
    ''' </summary>
    Private Const PrivacyWarning = "Please do not share any sensitive information (e.g. credit card, SSN) during this remote session. You can stop the remote session at any time with End Session."

    ''' <summary>
    ''' The item handed to the toolbar; this class owns its dropdown and refills it each time it
    ''' opens.
    ''' </summary>
    Friend ReadOnly Item As New ToolStripMenuItem("Calsarex Remote")

    Friend Sub New()
        AddHandler Item.DropDownOpening, AddressOf Rebuild
        ' This placeholder child gives the item a dropdown so DropDownOpening can fire; Rebuild
        ' replaces it on the first open.
        Item.DropDownItems.Add(New ToolStripMenuItem("…"))
    End Sub

    ''' <summary>
    ''' Discards and recreates every entry on each open, so "End Session" is listed only if
    ''' IsSessionActive is true at that moment. Handlers are attached to the fresh items, so they
    ''' never pile up on reused ones.
    ''' </summary>
    Private Sub Rebuild(sender As Object, e As EventArgs)
        Item.DropDownItems.Clear()

        Dim start As New ToolStripMenuItem("Start Remote Session…")
        AddHandler start.Click, AddressOf StartSession
        Item.DropDownItems.Add(start)

        Dim quickAssist As New ToolStripMenuItem("Windows Quick Assist")
        AddHandler quickAssist.Click, Sub() StartQuickAssist()
        Item.DropDownItems.Add(quickAssist)

        Dim remoteSupport As New ToolStripMenuItem("Remote Support Website")
        AddHandler remoteSupport.Click, Sub() ProcessRunner.OpenUrl(RemoteSupportUrl)
        Item.DropDownItems.Add(remoteSupport)

        ' Only list this option if a remote session is active
        If ObteRiaService.IsSessionActive() Then
            Item.DropDownItems.Add(New ToolStripSeparator())
            Dim endItem As New ToolStripMenuItem("End Session") With {.Tag = "theme:static", .ForeColor = ThemeManager.Current.DangerText}
            AddHandler endItem.Click, AddressOf EndSession
            Item.DropDownItems.Add(endItem)
        End If

        ' Runs after all entries are added so the newly created items get the current theme.
        ThemeManager.StyleMenuTree(Item.DropDown)
    End Sub

    ''' <summary>
    ''' Returns the chosen technician's exe name, or Nothing on Cancel or close. StartSession treats
    ''' Nothing as "do nothing".
    ''' </summary>
    Private Shared Function PickTechnicianExe() As String
        Dim tech1 As New TaskDialogButton("Alex (Tech 1)", enabled:=True, allowCloseDialog:=True)
        Dim tech2 As New TaskDialogButton(ObteRiaService.GetTech2Name() & " (Tech 2)", enabled:=True, allowCloseDialog:=True)
        Dim page As New TaskDialogPage() With {
             .Caption = "Calsarex Computers Support Active",
             .Heading = "Which technician are you working with?",
             .Text = "Choose your technician to start the correct Calsarex Remote client.",
             .Icon = TaskDialogIcon.Shield,
             .AllowCancel = True
            }
        page.Buttons.Add(tech1)
        page.Buttons.Add(tech2)
        page.Buttons.Add(TaskDialogButton.Cancel)
        ' The result is compared by reference against the two button objects created above, so any
        ' other result, including Cancel, falls through to Nothing.
        Dim choice = Dialogs.ShowTaskDialog(page)
        If choice Is tech1 Then Return ObteRiaService.Tech1Exe
        If choice Is tech2 Then Return ObteRiaService.Tech2Exe
        Return Nothing
    End Function

    ''' <summary>
    ''' Quick Assist is launched only after the warning dialog returns, both from the menu and as
    ''' StartSession's fallback.
    ''' </summary>
    Private Sub StartQuickAssist()
        ' Send the Quick Assist warning in a dialog
        Dialogs.Show(PrivacyWarning, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        ' Start Quick Assist
        ObteRiaService.LaunchQuickAssist()
    End Sub

    ''' <summary>
    ''' The session status is re-read after each close attempt, because that check is the only thing
    ''' here that shows whether the software really stopped. An elevated close is offered only after
    ''' the normal attempt leaves the session active.
    ''' </summary>
    Private Sub EndSession(sender As Object, e As EventArgs)
        Const ConfirmationMessage = "End the current remote session? This closes the remote-control software."
        Dim r = Dialogs.Show(ConfirmationMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If r <> DialogResult.Yes Then Return

        ObteRiaService.EndSession()
        If Not ObteRiaService.IsSessionActive() Then
            Dialogs.Show("The remote session has been ended.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Return
        End If

        ' The closing tool is running with higher permissions than us, so a normal
        ' call would be blocked. Offer the UAC prompt.
        Dim offerElevationMessage = "The remote-control software is running with administrator rights, so it can't be closed from here." + Environment.NewLine + Environment.NewLine +
            "Close it with administrator rights? Windows will ask you to allow it."
        Dim rr = Dialogs.Show(offerElevationMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        If rr <> DialogResult.Yes Then Return

        ' EndSessionElevated is awaited by nothing; a False result ends the flow silently, with no
        ' message.
        If Not ObteRiaService.EndSessionElevated() Then
            ' User declined UAC prompt is a no-op.
            Return
        End If

        ' If status did not change after UAC success: the elevated tool is still running
        If ObteRiaService.IsSessionActive() Then
            Dialogs.Show("The remote-control software is still running. Close it from its own window, or restart the computer.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Else
            Dialogs.Show("The remote session has been ended.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' An Async Sub event handler has no caller that could observe its exceptions, so the Try/Catch
    ''' turns any failure into a warning dialog instead.
    ''' </summary>
    Private Async Sub StartSession(sender As Object, e As EventArgs)
        Try
            ' The connection is checked first, so the technician picker never appears while
            ' offline.
            If Not Await ObteRiaService.IsOnlineAsync() Then
                Dialogs.Show("Calsarex Remote requires an internet connection.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Return
            End If
            Dim tech = PickTechnicianExe()
            ' If no technician was picked, cancel
            If tech Is Nothing Then Return
            ' Nothing here means no client was found for the chosen name. The fallback offer leads
            ' to StartQuickAssist, which shows its own privacy warning.
            Dim exePath = ObteRiaService.FindClientExe(tech)
            If exePath Is Nothing Then
                Dim r = Dialogs.Show(tech & " was not found on this computer." + Environment.NewLine +
                "Launch Windows Quick Assist instead?",
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If r = DialogResult.Yes Then StartQuickAssist()
                Return
            End If
            Dialogs.Show(PrivacyWarning, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            ' The client is started with no arguments, after the privacy warning has been
            ' dismissed.
            ProcessRunner.LaunchTool(exePath, New String() {})
        Catch ex As Exception
            Dialogs.Show("The remote session couldn't be started." + Environment.NewLine + Environment.NewLine + ex.Message,
                MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

End Class
