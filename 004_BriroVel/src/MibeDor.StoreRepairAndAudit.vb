' Handles two button clicks on the control: one awaits a Store repair and reports the result, the
' other refreshes server data, runs a software audit and shows its summary. Each handler checks
' IsDisposed after its awaits, since the view may be closed while the work is pending.
Imports System.Windows.Forms

Partial Friend Class MibeDor
    Inherits System.Windows.Forms.UserControl

    ' === Store repair ===
    ' Reports the outcome once the repair has finished, unless the view is gone by then.
    Private Async Sub ButtonStoreRepair_Click(ByVal sender As Object,
                                              ByVal e As EventArgs) Handles ButtonStoreRepair.Click
        Dim result As Boolean = Await SystemToolsService.RepairMicrosoftStoreAsync()

        ' Empty branch: a disposed control gets no message box.
        If Me.IsDisposed Then
        ElseIf result Then
            MessageBox.Show(Me, "Microsoft Store repaired successfully.",
                            "Repair Microsoft Store",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(Me, "Microsoft Store repair was not successful. Please try again, or contact ValdeTia.",
                            "Repair Microsoft Store",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ' === Software audit ===
    ' Refreshes the server data first, then runs the audit. The button is disabled
    ' while the work runs and restored afterwards.
    Private Async Sub ButtonRunAudit_Click(ByVal sender As Object,
                                           ByVal e As EventArgs) Handles ButtonRunAudit.Click
        ButtonRunAudit.Enabled = False
        ' Saved before the label changes so Finally can put it back.
        Dim originalText As String = ButtonRunAudit.Text
        ButtonRunAudit.Text = "Checking…"

        Try
            ' Runs before the audit so the audit sees refreshed data; if it throws, the audit is
            ' skipped and Catch runs.
            Await UpdateService.RefreshServerDataAsync()
            Dim auditResult As SoftwareAuditService.AuditResult = Await SoftwareAuditService.RunAuditAsync()

            If Me.IsDisposed Then Return

            MessageBox.Show(Me, auditResult.SummaryText, "Software Audit",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' Any exception from either await gets this same offline message.
            If Me.IsDisposed Then Return

            MessageBox.Show(Me, "The software audit could not be completed — are you online?",
                            "Software Audit",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Finally runs on success, failure and early Return alike, so the button is re-enabled
            ' on every path while the control exists.
            If Not Me.IsDisposed Then
                ButtonRunAudit.Enabled = True
                ButtonRunAudit.Text = originalText
            End If
        End Try
    End Sub

End Class
