''' <summary>
''' Shows message boxes and task dialogs with one fixed caption, each owned by a temporary form.
''' That owner is a 1x1, borderless, fully transparent, topmost form that stays out of the taskbar.
''' It sits at the centre of the working area of the screen under the mouse cursor, so dialogs open
''' on that screen above other windows. The owner is disposed as soon as the dialog returns.
''' </summary>
Friend Module Dialogs

    Friend Const Caption As String = "Calsarex Computers Support Active"

    Friend Function Show(text As String,
                         Optional buttons As MessageBoxButtons = MessageBoxButtons.OK,
                         Optional icon As MessageBoxIcon = MessageBoxIcon.Information,
                         Optional defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult
        Using owner = CreateOwner()
            Return MessageBox.Show(owner, text, Caption, buttons, icon, defaultButton)
        End Using
    End Function

    Friend Function ShowTaskDialog(page As TaskDialogPage) As TaskDialogButton
        Using owner = CreateOwner()
            Return TaskDialog.ShowDialog(owner, page, TaskDialogStartupLocation.CenterOwner)
        End Using
    End Function

    Private Function CreateOwner() As Form
        Dim area = Screen.FromPoint(Cursor.Position).WorkingArea
        Dim owner As New Form() With {
            .StartPosition = FormStartPosition.Manual,
            .Location = New Point(area.Left + area.Width \ 2, area.Top + area.Height \ 2),
            .Size = New Size(1, 1),
            .FormBorderStyle = FormBorderStyle.None,
            .ShowInTaskbar = False,
            .TopMost = True,
            .Opacity = 0
        }
        owner.Show()
        Return owner
    End Function

End Module
