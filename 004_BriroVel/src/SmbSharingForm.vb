''' <summary>
''' A form that shows a text report of the machine's SMB configuration and lets the user switch two
''' policies: restricted printer-driver installation and insecure guest logons. It also opens
''' related system tools, opens help pages and can restart the computer. Each policy button asks for
''' a Yes through Confirm, calls a SystemToolsService setter, then waits and re-reads the status.
''' RefreshStatusAsync is an Async Sub that runs without being awaited. Its IsDisposed checks keep
''' it from touching controls if the form closes while it is still waiting.
''' </summary>
Friend Class SmbSharingForm

    Public Sub New()

        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub SmbSharingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ThemeManager.Register(Me)
        ' The status read starts here without being awaited, so the Load handler returns while the
        ' report is still being read.
        RefreshStatusAsync()
    End Sub

    Private Function Confirm(question As String) As Boolean

        ' Any answer other than Yes returns False, and every caller then returns before changing
        ' anything.
        Return MessageBox.Show(Me, question, "File and Print Sharing",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes
    End Function

    Private Sub ButtonRefreshStatus_Click(sender As Object, e As EventArgs) Handles ButtonRefreshStatus.Click

        RefreshStatusAsync()
    End Sub

    Private Sub ButtonAdvancedSharing_Click(sender As Object, e As EventArgs) Handles ButtonAdvancedSharing.Click

        SystemToolsService.OpenAdvancedSharingSettings()
    End Sub

    Private Sub ButtonOptionalFeatures_Click(sender As Object, e As EventArgs) Handles ButtonOptionalFeatures.Click

        SystemToolsService.OpenOptionalFeatures()
    End Sub

    Private Sub ButtonStoredCredentials_Click(sender As Object, e As EventArgs) Handles ButtonStoredCredentials.Click

        SystemToolsService.OpenStoredCredentials()
    End Sub

    Private Sub ButtonBitLockerPanel_Click(sender As Object, e As EventArgs) Handles ButtonBitLockerPanel.Click

        SystemToolsService.OpenBitLockerControlPanel()
    End Sub

    Private Sub ButtonPrintServer_Click(sender As Object, e As EventArgs) Handles ButtonPrintServer.Click

        SystemToolsService.OpenPrintServerProperties()
    End Sub

    Private Sub ButtonPrinterSettings_Click(sender As Object, e As EventArgs) Handles ButtonPrinterSettings.Click

        SystemToolsService.OpenPrintersSettings()
    End Sub

    Private Sub LinkGuestLogons_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkGuestLogons.LinkClicked

        ProcessRunner.OpenUrl("https://learn.microsoft.com/en-us/troubleshoot/windows-server/networking/guest-access-in-smb2-is-disabled-by-default")
    End Sub

    Private Sub LinkPrinterPolicy_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkPrinterPolicy.LinkClicked

        ProcessRunner.OpenUrl("https://support.microsoft.com/en-us/topic/kb5005652-manage-new-point-and-print-default-driver-installation-behavior-cve-2021-34481-873642bf-2634-49c5-a23b-6d8e9a302872")
    End Sub

    Private Sub ButtonRestart_Click(sender As Object, e As EventArgs) Handles ButtonRestart.Click

        Dim answer = MessageBox.Show(Me,
                                     "Restart the computer now? Save your work in other programs first.",
                                     "Restart Your Computer",
                                     MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' The restart only happens when the user answers Yes.
        If answer = DialogResult.Yes Then ProcessRunner.RestartComputer(0)
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click

        Close()
    End Sub

    ' --- Policy changes ------------------------------------------------------

    Private Async Sub ButtonRelaxPrinterPolicy_Click(sender As Object, e As EventArgs) Handles ButtonRelaxPrinterPolicy.Click

        If Not Confirm("This lets non-administrators install printer drivers (reverts the PrintNightmare hardening). Continue?") Then Return
        ' The setter is not awaited, so the delayed refresh below starts only after the setter
        ' call returns.
        SystemToolsService.SetPrinterDriverInstallRestricted(False)
        Await RefreshAfterPolicyChange()
    End Sub

    Private Async Sub ButtonEnforcePrinterPolicy_Click(sender As Object, e As EventArgs) Handles ButtonEnforcePrinterPolicy.Click

        If Not Confirm("This restores the secure default: only administrators can install printer drivers. Continue?") Then Return
        SystemToolsService.SetPrinterDriverInstallRestricted(True)
        Await RefreshAfterPolicyChange()
    End Sub

    Private Async Function RefreshAfterPolicyChange() As Task

        ' A fixed 2000 ms pause separates the policy write from the re-read of the status.
        Await Task.Delay(2000)
        ' The form may have closed during the delay, so the refresh is skipped in that case.
        ' RefreshStatusAsync is an Async Sub, so this Task completes once the refresh has started,
        ' not when it has finished.
        If Not IsDisposed Then RefreshStatusAsync()
    End Function

    ' --- Status ---------------------------------------------------------------

    Private Async Sub RefreshStatusAsync()

        ' This only stops overlapping manual refreshes. Refreshes started by a policy change do
        ' not check the button.
        ButtonRefreshStatus.Enabled = False
        TextStatus.Text = "Reading SMB configuration…"
        Dim report As String
        Try
            ' In WinForms the code after Await resumes on the UI thread, so the text box can be
            ' set directly.
            report = Await SystemToolsService.GetSmbStatusAsync()
            If Not IsDisposed Then TextStatus.Text = report
        Catch ex As Exception
            ' Every exception is replaced by one fixed message, and its details are not shown.
            If Not IsDisposed Then TextStatus.Text = "Unable to read SMB configuration."
        Finally
            ' The button is re-enabled whether the read succeeded or failed, so the user can
            ' retry.
            If Not IsDisposed Then ButtonRefreshStatus.Enabled = True
        End Try
    End Sub

    Private Async Sub ButtonAllowGuestLogons_Click(sender As Object, e As EventArgs) Handles ButtonAllowGuestLogons.Click

        If Not Confirm("Allowing insecure guest logons makes connections to old NAS devices work, but weakens network security. Continue?") Then Return
        ' This follows the same confirm, set and delayed-refresh order as the printer policy
        ' buttons.
        SystemToolsService.SetInsecureGuestLogons(True)
        Await RefreshAfterPolicyChange()
    End Sub

    Private Async Sub ButtonBlockGuestLogons_Click(sender As Object, e As EventArgs) Handles ButtonBlockGuestLogons.Click

        If Not Confirm("Blocking insecure guest logons restores the secure Windows default. Old NAS devices that rely on guest access may stop connecting. Continue?") Then Return
        SystemToolsService.SetInsecureGuestLogons(False)
        Await RefreshAfterPolicyChange()
    End Sub

End Class
