' A form that guides the user through rebuilding the recovery partition. A custom-painted hint
' panel lists the eight steps, and each command button passes a fixed command string to
' CopyCommand, which puts it on the clipboard and shows it in LabelCommand. Other buttons open a
' help page, Disk Management or an administrator prompt through shared helper services. All panel
' colours are read from ThemeManager.Current at paint time, and the form listens for ThemeChanged
' from load until it is disposed.
Partial Friend Class WinReForm
    Inherits Form

    ''' <summary>
    ''' The doubled vbCrLf leaves a blank line between steps; PanelHint_Paint draws this text with
    ''' word breaking, so more steps may need a taller panel.
    ''' </summary>
    Private Const StepsBody As String =
        "1.  Disable WinRE" & vbCrLf & vbCrLf &
        "2.  Shrink OS partition by 1GB" & vbCrLf & vbCrLf &
        "3.  Delete Recovery Partition" & vbCrLf & vbCrLf &
        "4.  Create New Recovery Partition" & vbCrLf & vbCrLf &
        "5.  Set Attributes" & vbCrLf & vbCrLf &
        "6.  Format New Partition" & vbCrLf & vbCrLf &
        "7.  Re-enable WinRE" & vbCrLf & vbCrLf &
        "8.  Confirm WinRE is installed"

    Public Sub New()
        InitializeComponent()
        ' Attached by hand rather than with Handles, so the panel is custom-drawn from its first
        ' paint.
        AddHandler PanelHint.Paint, AddressOf PanelHint_Paint
    End Sub

    Private Sub WinReForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThemeManager.Register(Me)
        PanelHint.BackColor = ThemeManager.Current.WindowBack
        ' ThemeChanged is a shared event, so without the removal on Disposed it would keep a
        ' reference to this closed form and call back into it.
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        AddHandler Me.Disposed, Sub() RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
    End Sub

    Private Sub OnThemeChanged()
        PanelHint.BackColor = ThemeManager.Current.WindowBack
        ' Forces PanelHint_Paint to run again, because the accent, fill and border colours are
        ' only read there.
        PanelHint.Invalidate()
    End Sub

    Private Sub CopyCommand(command As String)
        ' LabelCommand is updated whatever TrySetText reports.
        ClipboardHelper.TrySetText(command)
        LabelCommand.Text = "Copied:  " & command
    End Sub

    Private Sub ButtonDisableWinRe_Click(sender As Object, e As EventArgs) Handles ButtonDisableWinRe.Click
        CopyCommand("reagentc /disable")
    End Sub

    Private Sub ButtonEnableWinRe_Click(sender As Object, e As EventArgs) Handles ButtonEnableWinRe.Click
        CopyCommand("reagentc /enable")
    End Sub

    Private Sub ButtonConfirmWinRe_Click(sender As Object, e As EventArgs) Handles ButtonConfirmWinRe.Click
        CopyCommand("reagentc /info")
    End Sub

    Private Sub ButtonCreatePartitionGpt_Click(sender As Object, e As EventArgs) Handles ButtonCreatePartitionGpt.Click
        CopyCommand("create partition primary id=de94bba4-06d1-4d40-a16a-bfd50179d6ac")
    End Sub

    Private Sub ButtonCreatePartitionMbr_Click(sender As Object, e As EventArgs) Handles ButtonCreatePartitionMbr.Click
        CopyCommand("create partition primary id=27")
    End Sub

    Private Sub ButtonGptAttributes_Click(sender As Object, e As EventArgs) Handles ButtonGptAttributes.Click
        CopyCommand("gpt attributes =0x8000000000000001")
    End Sub

    Private Sub ButtonSetIdMbr_Click(sender As Object, e As EventArgs) Handles ButtonSetIdMbr.Click
        CopyCommand("set id=27")
    End Sub

    Private Sub ButtonDeletePartition_Click(sender As Object, e As EventArgs) Handles ButtonDeletePartition.Click
        CopyCommand("delete partition override")
    End Sub

    Private Sub ButtonFormatPartition_Click(sender As Object, e As EventArgs) Handles ButtonFormatPartition.Click
        ' Doubled quotes produce literal quotation marks around the label value.
        CopyCommand("format quick fs=ntfs label=""Windows RE Tools""")
    End Sub

    Private Sub ButtonInstructions_Click(sender As Object, e As EventArgs) Handles ButtonInstructions.Click
        ProcessRunner.OpenUrl("https://support.microsoft.com/en-us/topic/kb5028997-instructions-to-manually-resize-your-partition-to-install-the-winre-update-400faa27-9343-461c-ada9-24c8229763bf")
    End Sub

    Private Sub ButtonDiskManagement_Click(sender As Object, e As EventArgs) Handles ButtonDiskManagement.Click
        SystemToolsService.OpenDiskManagement()
    End Sub

    Private Sub ButtonAdminPrompt_Click(sender As Object, e As EventArgs) Handles ButtonAdminPrompt.Click
        SystemToolsService.OpenAdminCommandPrompt()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    Private Sub PanelHint_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim currentTheme = ThemeManager.Current

        ' Width and height minus one keep the right and bottom border pixels inside the panel.
        Dim r As New Rectangle(0, 0, PanelHint.Width - 1, PanelHint.Height - 1)
        Using path = Rounded(r, 12)
            ' Fill uses 24% accent on dark themes and 14% on light ones; the border below uses 50%
            ' and 34%.
            Using fill As New SolidBrush(Blend(currentTheme.Accent, currentTheme.WindowBack, If(currentTheme.IsDark, 0.24, 0.14)))
                g.FillPath(fill, path)
            End Using
            Using borderPen As New Pen(Blend(currentTheme.Accent, currentTheme.WindowBack, If(currentTheme.IsDark, 0.5, 0.34)))
                g.DrawPath(borderPen, path)
            End Using
        End Using
        ' Radius 3 gives a diameter of 6, equal to the strip width, so the arcs meet and the left
        ' accent bar has fully rounded ends.
        Using accentPath = Rounded(New Rectangle(0, 0, 6, PanelHint.Height - 1), 3)
            Using accentBrush As New SolidBrush(currentTheme.Accent)
                g.FillPath(accentBrush, accentPath)
            End Using
        End Using

        ' Leaves a 20-pixel left inset and a 16-pixel right margin for text.
        Dim textW As Integer = PanelHint.Width - 20 - 16

        Using header As New Font("Segoe UI Semibold", 11.0F, FontStyle.Bold)
            TextRenderer.DrawText(g, "Recovery Steps", header,
                New Rectangle(20, 16, textW, 24),
                currentTheme.Accent, TextFormatFlags.NoPadding)
        End Using

        Using bodyFont As New Font("Segoe UI", 10.0F)
            ' The body starts at y=50, below the 24-pixel header at y=16, and keeps a 14-pixel
            ' bottom margin.
            Dim bodyRect As New Rectangle(20, 50, textW, PanelHint.Height - 50 - 14)
            TextRenderer.DrawText(g, StepsBody, bodyFont, bodyRect,
                currentTheme.TextPrimary, TextFormatFlags.NoPadding Or TextFormatFlags.Top Or TextFormatFlags.WordBreak)
        End Using
    End Sub

    ''' <summary>
    ''' Mixes each channel linearly: a=1 gives fg and a=0 gives bg, e.g. fg.R=200, bg.R=40, a=0.25
    ''' gives 50+30=80. Alpha is dropped, so the result is opaque; a between 0 and 1 keeps channels
    ''' in 0..255.
    ''' </summary>
    Private Shared Function Blend(fg As Color, bg As Color, a As Double) As Color
        Return Color.FromArgb(
            CInt(fg.R * a + bg.R * (1 - a)),
            CInt(fg.G * a + bg.G * (1 - a)),
            CInt(fg.B * a + bg.B * (1 - a)))
    End Function

    ''' <summary>
    ''' Builds four quarter arcs clockwise from the top-left corner, each in a square of side d, and
    ''' CloseFigure adds the straight edges between them. Radius 12 uses 24-pixel corner squares.
    ''' The caller owns and disposes the returned path.
    ''' </summary>
    Private Shared Function Rounded(r As Rectangle, radius As Integer) As Drawing2D.GraphicsPath
        Dim d As Integer = radius * 2
        Dim p As New Drawing2D.GraphicsPath()
        p.AddArc(r.X, r.Y, d, d, 180, 90)
        p.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        p.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        p.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        p.CloseFigure()
        Return p
    End Function
End Class
