' Designer-side partial of a user control that declares the boot-tools card and its buttons as
' WithEvents fields, plus private state for a scrolling list of tool rows, a password tools form,
' fixed slug strings and a cached boot menu policy. Dispose releases the designer component
' container before the base control.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class MibeDor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose call, and it stays Nothing
            ' when the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being in Finally, the base dispose still runs if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonRunAudit As Button
    Friend WithEvents CardBoot As Panel
    Friend WithEvents FlowBoot As FlowLayoutPanel
    Friend WithEvents LabelBootTitle As Label
    Friend WithEvents ButtonBootConfig As Button
    Friend WithEvents ButtonResetPc As Button
    Friend WithEvents ButtonRebootFirmware As Button
    Friend WithEvents ButtonRebootRecovery As Button
    Friend WithEvents ButtonWinReRepair As Button

    Private _scrollHost As Panel
    Private _list As FlowLayoutPanel
    Private _lockRow As ToolRow
    Private _bypassRow As ToolRow
    Private _bootMenuRow As ToolRow
    Private _resizingRows As Boolean
    Private _passwordForm As PasswordToolsForm
    Private Const LockScreenSlug As String = "NoLockScreen policy"
    Private Const BootMenuSlug As String = "bcdedit bootmenupolicy"
    Private Const Windows11BypassSlug As String = "SYSTEM\Setup\MoSetup"
    Private _bootMenuPolicy As SystemToolsService.BootMenuPolicy
    ''' <summary>
    ''' This flag records whether the policy field above has been filled.
    ''' </summary>
    Private _bootMenuPolicyRead As Boolean

End Class
