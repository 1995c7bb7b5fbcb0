' Stands in for the .NET 5+ WinForms TaskDialog family (TaskDialog, TaskDialogPage, TaskDialogButton,
' TaskDialogIcon, TaskDialogStartupLocation), which net48 and Mono lack. Only the members 003 and 004
' call; the page is shown as a plain modal WinForms dialog with one Button per TaskDialogButton.
Namespace System.Windows.Forms

    Public Enum TaskDialogStartupLocation
        CenterScreen
        CenterOwner
    End Enum

    Public NotInheritable Class TaskDialogIcon
        Public Shared ReadOnly Shield As New TaskDialogIcon(Drawing.SystemIcons.Shield)
        Friend ReadOnly Icon As Drawing.Icon

        Private Sub New(icon As Drawing.Icon)
            Me.Icon = icon
        End Sub
    End Class

    Public Class TaskDialogButton
        Public Shared ReadOnly Property Cancel As New TaskDialogButton("Cancel")
        Public Property Text As String
        Public Property Enabled As Boolean
        Public Property AllowCloseDialog As Boolean

        Public Sub New(text As String, Optional enabled As Boolean = True, Optional allowCloseDialog As Boolean = True)
            Me.Text = text
            Me.Enabled = enabled
            Me.AllowCloseDialog = allowCloseDialog
        End Sub
    End Class

    Public Class TaskDialogPage
        Public Property Caption As String
        Public Property Heading As String
        Public Property Text As String
        Public Property Icon As TaskDialogIcon
        Public Property AllowCancel As Boolean
        Public ReadOnly Property Buttons As New Collections.Generic.List(Of TaskDialogButton)
    End Class

    Public NotInheritable Class TaskDialog
        ''' <summary>Shows the page modally and returns the button clicked; closing the dialog
        ''' (Esc or the title bar) returns TaskDialogButton.Cancel.</summary>
        Public Shared Function ShowDialog(owner As IWin32Window, page As TaskDialogPage,
                                          Optional startupLocation As TaskDialogStartupLocation = TaskDialogStartupLocation.CenterOwner) As TaskDialogButton
            Dim choice As TaskDialogButton = TaskDialogButton.Cancel
            Using form As New Form() With {.Text = page.Caption, .FormBorderStyle = FormBorderStyle.FixedDialog,
                                           .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False,
                                           .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                                           .StartPosition = If(startupLocation = TaskDialogStartupLocation.CenterOwner AndAlso owner IsNot Nothing,
                                                               FormStartPosition.CenterParent, FormStartPosition.CenterScreen)}
                Dim layout As New FlowLayoutPanel() With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(12)}
                If page.Icon IsNot Nothing Then layout.Controls.Add(New PictureBox() With {.Image = page.Icon.Icon.ToBitmap(), .Size = New Drawing.Size(32, 32)})
                layout.Controls.Add(New Label() With {.Text = page.Heading, .AutoSize = True, .MaximumSize = New Drawing.Size(400, 0),
                                                      .Font = New Drawing.Font(form.Font.FontFamily, 12)})
                layout.Controls.Add(New Label() With {.Text = page.Text, .AutoSize = True, .MaximumSize = New Drawing.Size(400, 0)})
                Dim row As New FlowLayoutPanel() With {.AutoSize = True}
                For Each pageButton As TaskDialogButton In page.Buttons
                    Dim chosen As TaskDialogButton = pageButton
                    Dim button As New Button() With {.Text = chosen.Text, .Enabled = chosen.Enabled, .AutoSize = True}
                    AddHandler button.Click, Sub()
                                                 choice = chosen
                                                 If chosen.AllowCloseDialog Then form.Close()
                                             End Sub
                    row.Controls.Add(button)
                Next
                layout.Controls.Add(row)
                form.Controls.Add(layout)
                form.KeyPreview = True
                AddHandler form.KeyDown, Sub(s, e)
                                             If page.AllowCancel AndAlso e.KeyCode = Keys.Escape Then form.Close()
                                         End Sub
                form.ShowDialog(owner)
            End Using
            Return choice
        End Function
    End Class

End Namespace
