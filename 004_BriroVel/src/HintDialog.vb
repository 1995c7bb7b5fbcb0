Partial Friend Class HintDialog
    ' Vertical spacing used when laying out the body blocks.
    Private Const HeaderGap As Integer = 6
    Private Const BlankGap As Integer = 7       ' one blank line
    Private Const BlockGap As Integer = 6

    Private _body As String = ""
    Private _actionButton As Button

    ' Floating hints live as independent, non-modal windows so the
    ' tech can read the hint alongside the open software. Only one floats at a
    ' time - repeat hint clicks reuse the same window.
    Private Shared _floating As HintDialog
    Private Shared _floatingToken As Object

    ' Pixel-based metrics reference the 96 DPI design: the dialog scales these
    ' by the current DPI at runtime (see Scaled) so it renders identically at
    ' every Windows text-scaling setting.
    Private Const BaseClientWidth As Integer = 218       ' narrow hint: long lines wrap
    Private Const BaseSideMargin As Integer = 14

    ' Warning marker embedded at the start of a header section. A shaded
    ' hint header containing WarnMarker renders with a warning icon before
    ' its title instead of a plain grey header box.
    Friend Shared ReadOnly WarnMarker As String = "⚠"

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub HintDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' In a light theme the form and panel are forced to white rather than left at the theme
        ' background.
        ThemeManager.Register(Me)
        If Not ThemeManager.Current.IsDark Then
            BackColor = Color.White
            PanelBody.BackColor = Color.White
        End If
        PanelBody.Invalidate()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    ' Body is rendered manually in the dialog's font; all-caps lines become
    ' shaded section headers.
    Private Sub SetBody(text As String)
        ' Nothing is stored as "", so LayoutBody only has to test for empty.
        _body = If(text, "")
        If PanelBody IsNot Nothing Then PanelBody.Invalidate()
    End Sub

    ' Returns the rendered body height. A Nothing graphics argument measures
    ' without drawing, so the measurement and the draw agree exactly.
    Private Function LayoutBody(g As Graphics, width As Integer) As Integer
        ' The draw pass starts at the panel's scroll offset so the body moves with the scrollbar.
        Dim top As Integer = If(g IsNot Nothing, PanelBody.AutoScrollPosition.Y, 0)
        Dim y As Integer = top
        ' An empty body measures as 0, so FitToContent sizes the panel for just its +2 slack.
        If String.IsNullOrEmpty(_body) Then Return 0

        Dim t = ThemeManager.Current
        Dim fore As Color = t.TextPrimary
        Dim borderColor As Color = t.Border
        Dim fillColor As Color = If(t.IsDark, t.SurfaceAlt, Color.FromArgb(243, 243, 243))
        ' Strip CR before splitting on LF so CRLF and bare LF bodies split the same way. Each
        ' vbCrLf & vbCrLf pair in a body then becomes an empty line, which takes the BlankGap
        ' branch.
        Dim lines = _body.Replace(vbCr, "").Split(vbLf)

        Using headerFont As New Font(Font.FontFamily, 9.0F, FontStyle.Bold)
            For Each line In lines
                If line.Trim().Length = 0 Then
                    y += BlankGap
                ElseIf IsHeaderLine(line) Then
                    ' Root section title: shaded box with surrounding padding.
                    ' A WarnMarker in the title adds a warning icon.
                    Dim isWarn As Boolean = (line.IndexOf(WarnMarker) >= 0)
                    Dim label As String = If(isWarn, line.Replace(WarnMarker, "").Trim(), line)
                    Dim lsz As Size = TextRenderer.MeasureText(label, headerFont, New Size(If(isWarn, width - 26, width), Integer.MaxValue), TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
                    ' 5px of padding above the label (text starts at y + 5) and 5px below.
                    Dim boxH As Integer = lsz.Height + 10
                    If g IsNot Nothing Then
                        ' One pixel is taken off the width and height because DrawRectangle's
                        ' outline covers width + 1 and height + 1. This keeps the border inside
                        ' the box.
                        Dim boxR As New Rectangle(0, y, width - 1, boxH - 1)
                        Using brush As New SolidBrush(fillColor)
                            g.FillRectangle(brush, boxR)
                        End Using
                        Using borderPen As New Pen(borderColor)
                            g.DrawRectangle(borderPen, boxR)
                        End Using
                        ' Warning title centers its label after the 20px
                        ' icon; a regular root title fills the box width.
                        Dim textR As Rectangle = If(isWarn, New Rectangle(26, y + 5, width - 26, lsz.Height), New Rectangle(0, y + 5, width, lsz.Height))
                        TextRenderer.DrawText(g, label, headerFont, textR, fore, TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
                        If isWarn Then
                            ' Any failure creating the symbol font or drawing the icon leaves the
                            ' shaded header and its title drawn without the icon.
                            Try
                                ' Warning symbol from Segoe MDL2 Assets.
                                Using symbolFont As New Font("Segoe MDL2 Assets", 10.0F)
                                    TextRenderer.DrawText(g, ChrW(&HE7BA), symbolFont, New Rectangle(6, y, 20, boxH), WarnColor(t), TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix)
                                End Using
                            Catch
                            End Try
                        End If
                    End If
                    ' y advances in both measure and draw passes, using identical sizes. This
                    ' keeps the height FitToContent measured equal to what Paint draws.
                    y += boxH + BlockGap
                Else
                    ' Body lines measure and draw with the same font, width and flags, so each
                    ' wrapped line gets exactly the height it was measured at.
                    Dim sz As Size = TextRenderer.MeasureText(line, Font, New Size(width, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
                    If g IsNot Nothing Then TextRenderer.DrawText(g, line, Font, New Rectangle(0, y, width, sz.Height), fore, TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
                    y += sz.Height + BlockGap
                End If
            Next
        End Using
        Return y - top
    End Function

    ' Warning color: bright yellow on dark themes so the warning reads
    ' clearly, deep ochre on light themes.
    Private Shared Function WarnColor(t As Theme) As Color
        Return If(t.IsDark, Color.FromArgb(232, 179, 57), Color.FromArgb(176, 115, 0))
    End Function

    ' A header line has at least one letter and no lowercase letters
    ' (e.g. "CHECK FOR UPDATES").
    Private Shared Function IsHeaderLine(ByVal line As String) As Boolean
        Dim s As String = line.Trim()
        Dim hasLetter As Boolean = False
        For Each ch As Char In s
            If Char.IsLetter(ch) Then
                hasLetter = True
                If Char.IsLower(ch) Then Return False
            End If
        Next
        Return hasLetter
    End Function

    Private Sub PanelBody_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelBody.Paint
        LayoutBody(e.Graphics, PanelBody.ClientSize.Width)
    End Sub

    ' Closes the floating hint only if no newer hint has taken it over
    ' since the token was issued.
    Friend Shared Sub CloseFloating(Optional token As Object = Nothing)
        ' A Nothing token closes the floating hint unconditionally. A token from an earlier
        ' ShowHint call no longer matches once a newer hint was shown, or once the window closed
        ' and the token was cleared.
        If token IsNot Nothing AndAlso Not Object.ReferenceEquals(token, _floatingToken) Then Return
        Dim win = _floating
        If win Is Nothing OrElse win.IsDisposed Then Return
        Try
            ' A call from another thread is marshalled to the window's thread. The window may
            ' close before the delegate runs, so IsDisposed is checked again there.
            If win.IsHandleCreated AndAlso win.InvokeRequired Then
                win.BeginInvoke(Sub()
                                    If Not win.IsDisposed Then win.Close()
                                End Sub)
            Else
                win.Close()
            End If
        Catch
        End Try
    End Sub

    ' Optional single action button below the body. Rebuilt each show;
    ' hidden when text is blank.
    Friend Sub SetAction(text As String, handler As EventHandler)
        ' A reused floating window keeps its controls between hints. The previous button, with its
        ' Click handler, is removed and disposed so buttons never stack.
        If _actionButton IsNot Nothing Then
            Controls.Remove(_actionButton)
            _actionButton.Dispose()
            _actionButton = Nothing
        End If
        If String.IsNullOrEmpty(text) Then Return

        _actionButton = New Button With {
            .Text = text,
            .Font = New Font("Segoe UI", 9.0!),
            .Size = New Size(ButtonClose.Width, ButtonClose.Height),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left}
        If handler IsNot Nothing Then AddHandler _actionButton.Click, handler
        Controls.Add(_actionButton)
        ThemeManager.Apply(_actionButton)
    End Sub

    ' Scales a 96-DPI design value by the dialog's current DPI.
    Private Function Scaled(value As Integer) As Integer
        ' Example: at 144 DPI, Scaled(218) = 327. At 96 DPI values are unchanged.
        Return CInt(value * DeviceDpi / 96.0)
    End Function

    ' Sizes the dialog to its body: while the body would exceed the screen,
    ' width grows (up to a cap) to reduce the height; only at the cap does
    ' the body scroll at a fixed height.
    Friend Sub FitToContent()
        Dim margin As Integer = Scaled(BaseSideMargin)
        Dim topPad As Integer = Scaled(8)
        Dim gap As Integer = Scaled(8)
        Dim bottomPad As Integer = Scaled(16)
        Dim actionGap As Integer = Scaled(6)

        ' Vertical chrome is fixed regardless of width.
        Dim chrome As Integer = topPad + gap + ButtonClose.Height + bottomPad
        If _actionButton IsNot Nothing Then chrome += _actionButton.Height + actionGap
        Dim work = Screen.FromControl(Me).WorkingArea
        ' Title bar and border height, read from the current window, so the whole window (not just
        ' the client area) fits the working area.
        Dim decorH As Integer = Math.Max(0, Height - ClientSize.Height)
        ' Leaves 40 design pixels of screen margin. The floor of 200 keeps the dialog usable on
        ' very short screens even if it then overflows.
        Dim availableH As Integer = Math.Max(Scaled(200), work.Height - Scaled(40) - decorH)
        Dim maxBodyH As Integer = Math.Max(Scaled(80), availableH - chrome)

        Dim width As Integer = Scaled(BaseClientWidth)
        Dim maxWidth As Integer = Math.Min(Scaled(654), work.Width - Scaled(40))
        Dim bodyW As Integer = width - margin * 2
        ' +2 is slack so the last line is never clipped by rounding.
        Dim desired As Integer = LayoutBody(Nothing, bodyW) + 2

        ' While the body would need to scroll, widen the dialog to reduce lines.
        While desired > maxBodyH AndAlso width < maxWidth
            width = Math.Min(maxWidth, width + Scaled(60))
            bodyW = width - margin * 2
            desired = LayoutBody(Nothing, bodyW) + 2
        End While

        Dim scroll As Boolean = desired > maxBodyH
        ' A vertical scrollbar takes client width when the body scrolls,
        ' so re-measure the body at that narrower width.
        If scroll Then
            bodyW = width - margin * 2 - SystemInformation.VerticalScrollBarWidth
            desired = LayoutBody(Nothing, bodyW) + 2
        End If
        ' A body that fits gets Scaled(4) extra below the measured height. A scrolling body is
        ' held at maxBodyH.
        Dim bodyH As Integer = If(scroll, maxBodyH, desired + Scaled(4))

        ' A reused floating window may still scroll from the previous hint. Scrolling is switched
        ' off here and only re-enabled when this body needs it.
        PanelBody.AutoScroll = False
        PanelBody.Location = New Point(margin, topPad)
        PanelBody.Width = width - margin * 2
        PanelBody.Height = bodyH
        If scroll Then
            PanelBody.AutoScroll = True
            ' Zero minimum width means only a vertical scrollbar can appear.
            PanelBody.AutoScrollMinSize = New Size(0, desired)
        Else
            PanelBody.AutoScrollMinSize = Size.Empty
        End If

        Dim y As Integer = PanelBody.Bottom + gap
        If _actionButton IsNot Nothing Then
            ' The action button sits between the body and Close, centred in the client width.
            _actionButton.Location = New Point((width - _actionButton.Width) \ 2, y)
            y = _actionButton.Bottom + actionGap
        End If

        ' The designer anchors ButtonClose to the bottom, which would move it when ClientSize
        ' changes on the next line. It is anchored Top|Left and placed explicitly instead.
        ButtonClose.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        ClientSize = New Size(width, y + ButtonClose.Height + bottomPad)
        ButtonClose.Location = New Point((width - ButtonClose.Width) \ 2, y)
        PanelBody.Invalidate()
    End Sub

    ''' <summary>
    ''' Re-fit once the window is on screen, where DeviceDpi and Screen.FromControl reflect the
    ''' monitor it actually appears on. Shown fires only on the first show, so ShowHint also fits
    ''' before every Show.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        FitToContent()
    End Sub

    ' Floating hints sit right-center of the screen.
    Friend Sub PositionRightCenter()
        Dim work = Screen.FromControl(Me).WorkingArea
        StartPosition = FormStartPosition.Manual
        ' Must run after FitToContent, so Width and Height are final. Max(0, …) keeps the top edge
        ' inside the working area when the window is taller than it.
        Left = work.Right - Width - Scaled(20)
        Top = work.Top + Math.Max(0, (work.Height - Height) \ 2)
    End Sub

    ' Returns a token (non-Nothing only when floating = True) that the
    ' caller can pass to CloseFloating to close the floating hint.
    Friend Shared Function ShowHint(owner As IWin32Window, title As String, body As String, Optional floating As Boolean = False, Optional actionText As String = Nothing, Optional actionHandler As EventHandler = Nothing) As Object
        If floating Then
            ' Only one floating window exists at a time. FormClosed clears both the window and the
            ' token, so the next call builds a fresh window and old tokens stop matching.
            If _floating Is Nothing OrElse _floating.IsDisposed Then
                _floating = New HintDialog()
                _floating.TopMost = True
                AddHandler _floating.FormClosed, Sub(s, e)
                                                     _floating = Nothing
                                                     _floatingToken = Nothing
                                                 End Sub
            End If
            _floating.Text = title
            _floating.SetBody(body)
            _floating.SetAction(actionText, actionHandler)
            _floating.FitToContent()
            _floating.Show()
            _floating.PositionRightCenter()
            _floating.BringToFront()
            ' A new token on every call, so CloseFloating from an earlier caller cannot close a
            ' hint shown after it.
            _floatingToken = New Object()
            Return _floatingToken
        Else
            ' The modal dialog is disposed as soon as it closes, and no token is returned because
            ' there is nothing to close later.
            Using dlg As New HintDialog()
                dlg.Text = title
                dlg.SetBody(body)
                dlg.SetAction(actionText, actionHandler)
                dlg.FitToContent()
                ' An owner that is not a Control is passed as Nothing.
                dlg.ShowDialog(TryCast(owner, Control))
            End Using
            Return Nothing
        End If
    End Function

    Friend Shared Function ShowWindowsDiskCleanupHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Disk Cleanup Hint",
            "Disk Cleanup removes temporary and unnecessary files to free up space on your drive." & vbCrLf & vbCrLf &
            "1.  If asked, choose the drive to clean (usually C:) and select OK." & vbCrLf & vbCrLf &
            "2.  Check the boxes for the file types you want to remove." & vbCrLf & vbCrLf &
            "3.  Select OK, then Delete Files to confirm." & vbCrLf & vbCrLf &
            "For a deeper clean, select Clean up system files and repeat.", floating)
    End Function

    Friend Shared Function ShowDeviceCleanupHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Storage Sense Hint",
            "Storage Sense clears temporary files through Windows Settings." & vbCrLf & vbCrLf &
            "1.  Select Temporary files." & vbCrLf & vbCrLf &
            "2.  Select Clean up system files, then choose Yes at the User Account Control prompt." & vbCrLf & vbCrLf &
            "3.  Check the boxes for everything except Downloads — unless you do want to empty your Downloads folder." & vbCrLf & vbCrLf &
            "4.  Select Remove files." & vbCrLf & vbCrLf &
            "Windows will clean up your drive — you don't have to wait for Storage Sense to finish.", floating)
    End Function

    Friend Shared Function ShowCCleanerV7Hint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "CCleaner Hint",
            "CCleaner removes temporary files, browser cache, and other clutter to free up space." & vbCrLf & vbCrLf &
            "1.  Select Custom Clean on the left." & vbCrLf & vbCrLf &
            "2.  Select Analyze to preview what can be removed." & vbCrLf & vbCrLf &
            "3.  Select Run Cleaner to remove the files." & vbCrLf & vbCrLf &
            "ValdeTia recommends leaving the default selections checked.", floating)
    End Function

    ' Portable CCleaner offers the same Custom Clean flow as the installed app
    ' but is run from a portable build with no installation step.
    Friend Shared Function ShowCCleanerPortableV6Hint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "CCleaner Portable Hint",
            "CCleaner Portable removes temporary files, cache, and other clutter — no installation needed." & vbCrLf & vbCrLf &
            "1.  Select Custom Clean on the left." & vbCrLf & vbCrLf &
            "2.  Select Analyze to preview what can be removed." & vbCrLf & vbCrLf &
            "3.  Select Run Cleaner to remove the files." & vbCrLf & vbCrLf &
            "ValdeTia recommends leaving the default selections checked.", floating)
    End Function

    Friend Shared Function ShowDefragmentHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        ' A single vbCrLf after a header line adds no blank gap, only BlockGap. The WarnMarker
        ' prefix makes that header draw the warning icon.
        Return ShowHint(owner, "Defragment Hint",
            "Optimize Drives (Windows' built-in defragmenter) reorganizes the data on your drive so files can be read and written faster." & vbCrLf & vbCrLf &
            "HOW TO OPTIMIZE" & vbCrLf &
            "1.  Select the drive you want to optimize (usually C:)." & vbCrLf & vbCrLf &
            "2.  Select Analyze to check how fragmented the drive is." & vbCrLf & vbCrLf &
            "3.  Select Optimize to begin — Windows defragments a hard drive or sends the TRIM command to a solid-state drive." & vbCrLf & vbCrLf &
            "4.  Wait until the Current status column reads OK." & vbCrLf & vbCrLf &
            WarnMarker & " SOLID-STATE DRIVES" & vbCrLf &
            "Optimizing an SSD is safe — Windows automatically sends the TRIM command rather than defragmenting it." & vbCrLf & vbCrLf &
            "Do not set up a manual or third-party defrag schedule on an SSD unless you are running Windows 10 or 11. Repeatedly defragmenting an SSD wears it out faster and shortens its lifespan.", floating)
    End Function

    Friend Shared Function ShowDefragToolHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Defragment Hint",
            "IXRORIO Defrag runs the Windows defrag command with the mode you choose, and shows the exact command before it runs." & vbCrLf & vbCrLf &
            "HOW TO USE" & vbCrLf &
            "1.  Pick the Drive to work on (usually C:)." & vbCrLf & vbCrLf &
            "2.  Choose a Defrag Mode. Full defrag suits most hard drives; Analyze only checks fragmentation without changing anything." & vbCrLf & vbCrLf &
            "3.  Review the Command preview to confirm the exact defrag command." & vbCrLf & vbCrLf &
            "4.  Select Run Defrag — the command runs in an elevated console window." & vbCrLf & vbCrLf &
            WarnMarker & " SOLID-STATE DRIVES" & vbCrLf &
            "For an SSD, choose Retrim SSD (/l) instead of a full defrag. Windows sends the TRIM command, which keeps the drive fast and healthy. Repeatedly running a full defrag on an SSD wears it out faster.", floating)
    End Function

    Friend Shared Function ShowSecurityHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        ' No all-caps line here, so this body renders with no header boxes.
        Return ShowHint(owner, "Security Hint",
            "1.  Click the Virus and threat protection button." & vbCrLf & vbCrLf &
            "2.  Click the Quick scan button." & vbCrLf & vbCrLf &
            "If you need to run a Full scan on your system, click the Scan options link, select the Full scan option, then click Scan now.", floating)
    End Function

    Friend Shared Function ShowStoreHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Microsoft Store Hint",
            "The Microsoft Store keeps your installed apps up to date with the latest features and security fixes." & vbCrLf & vbCrLf &
            "CHECK FOR UPDATES" & vbCrLf &
            "1.  Select the Downloads button in the lower-left corner." & vbCrLf & vbCrLf &
            "2.  Select Check for updates in the upper-right corner." & vbCrLf & vbCrLf &
            "3.  The Store checks every installed app and lists any that have an update available." & vbCrLf & vbCrLf &
            "4.  Select Update all to install them all, or select Update next to a single app to update just that one." & vbCrLf & vbCrLf &
            "Updates continue in the background — you can keep using your PC while they install.", floating)
    End Function

    Friend Shared Function ShowSoftwareUpgradesHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Software Upgrades Hint",
            "Software Upgrades compares the programs installed on your device against the latest versions in the ValdeTia database." & vbCrLf & vbCrLf &
            "PROGRAM STATUS" & vbCrLf &
            "A green check means the program is installed and up to date. An orange Update needed means a newer version is available." & vbCrLf & vbCrLf &
            "INSTALL UPDATES" & vbCrLf &
            "1.  Tick the box next to each program you want to install or update." & vbCrLf & vbCrLf &
            "2.  Select Install Updates to download and install the selected programs." & vbCrLf & vbCrLf &
            "3.  The list re-checks each program as it finishes." & vbCrLf & vbCrLf &
            "Select Reinstall next to any program to reinstall or update just that one.", floating)
    End Function

    Friend Shared Function ShowWindowsUpdateHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Windows Update Hint",
            "Windows Update keeps your device secure with the latest security, quality, and driver updates." & vbCrLf & vbCrLf &
            "CHECK FOR UPDATES" & vbCrLf &
            "1.  Select Check for updates to scan for the latest updates." & vbCrLf & vbCrLf &
            "2.  Let any available updates download and install." & vbCrLf & vbCrLf &
            "3.  Select Restart now when prompted to finish installing." & vbCrLf & vbCrLf &
            "OPTIONAL & DRIVER UPDATES" & vbCrLf &
            "4.  Scroll down and select Advanced options." & vbCrLf & vbCrLf &
            "5.  Under Additional options, select Optional updates." & vbCrLf & vbCrLf &
            "6.  Expand Driver updates and Other updates, check the boxes for the items you want, then select Download & install.", floating)
    End Function

End Class
