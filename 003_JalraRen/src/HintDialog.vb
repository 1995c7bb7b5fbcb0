''' <summary>
''' Small numbered how-to dialog shared by every Tune-up tool.
'''
'''   ShowHint(owner, title, body): Modal in-place dialog (Close Hint button, blocks the parent). Default for the toolbox.
'''   ShowHint(owner, title, body, floating:=True): Pinned, non-modal floating hint. Sits at the right edge of
'''     the screen, vertically centred, above other windows, and stays open while the user is in the
'''     Windows settings dialog it explains. Closes via CloseFloating or when the user closes it manually.
'''
''' The body is a run of lines: a line with letters but no lowercase letters is a bold
''' header drawn in a box; anything else is plain step text. A header that contains
''' <see cref="WarnMarker"/> has the marker stripped and a warning icon drawn beside it.
''' The text is laid out with the GDI text renderer, word-wrapped to fit, and the
''' dialog is sized to its content exactly — it is never cut off.
''' </summary>
Friend Class HintDialog

    ''' <summary>
    ''' Never Nothing: SetBody maps a Nothing text to "".
    ''' </summary>
    Private _body As String = ""

    Private Const HeaderGap As Integer = 6   ' gap below each header
    Private Const BlankGap As Integer = 7   ' the blank line between items / blocks
    Private Const BlockGap As Integer = 6    ' extra space below a header box

    ' ---- the one floating hint shared by every tool, so only one is ever open ----
    Private Shared _floating As HintDialog
    ''' <summary>
    ''' A fresh object for each floating ShowHint call. Only the caller holding the latest one can
    ''' close the hint by token.
    ''' </summary>
    Private Shared _floatingToken As Object
    ''' <summary>
    ''' This character is not a letter, so a header that carries it still passes IsHeaderLine.
    ''' </summary>
    Friend Shared ReadOnly WarnMarker As String = ChrW(&H26A0)

    ''' <summary>
    ''' Closes the floating hint. From a background thread it marshals to the UI thread.
    ''' When called with a ShowHint token, the close is skipped if a newer hint has
    ''' since replaced it — so one tool can't close another tool's hint.
    ''' </summary>
    Friend Shared Sub CloseFloating(Optional token As Object = Nothing)
        ' A Nothing token closes whatever floating hint is open. A token from an earlier ShowHint
        ' call, or any token once the hint has closed (the FormClosed handler resets
        ' _floatingToken to Nothing), no longer matches, so the call does nothing.
        If token IsNot Nothing AndAlso Not ReferenceEquals(token, _floatingToken) Then Return
        Dim h = _floating
        If h Is Nothing OrElse h.IsDisposed Then Return
        Try
            ' BeginInvoke needs a window handle, so marshalling is only tried once the handle
            ' exists. Without a handle InvokeRequired is False and the direct Close below runs.
            If h.IsHandleCreated AndAlso h.InvokeRequired Then
                h.BeginInvoke(CType(Sub()
                                        ' The window can be closed between queuing this call and
                                        ' running it on the UI thread, so disposal is checked
                                        ' again here.
                                        If Not h.IsDisposed Then h.Close()
                                    End Sub, Action))
            Else
                h.Close()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the dialog to its content exactly (never cuts off the last line). Must
    ''' run after the Title and body have been set.
    ''' </summary>
    Friend Sub FitToContent()
        ' 190 is the designer's body width. 218 is that width plus a 14 px margin on each side.
        Dim w As Integer = 190                 ' body column width (matches the layout)
        PanelBody.Location = New Point(14, 8)
        PanelBody.Width = w
        ' Measures with the same routine the Paint handler uses, without drawing, so the panel
        ' height matches what is drawn. The +2 is slack below the last row. An empty body measures
        ' 0, giving a 2 px panel.
        PanelBody.Height = LayoutBody(Nothing, w) + 2
        Dim btnY As Integer = PanelBody.Bottom + 8
        ' The designer anchors the button to the bottom. Without this change, resizing ClientSize
        ' on the next line would shift it, so the anchor changes first and the position is set
        ' afterwards.
        ButtonClose.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        ' Example: a body measuring 200 gives a panel bottom of 8 + 202 = 210, btnY = 218 and a
        ' client height of 218 + 32 + 16 = 266.
        ClientSize = New Size(218, btnY + ButtonClose.Height + 16)
        ' Centred in the 218 px client area. With the 106 px designer button this gives x = (218 -
        ' 106) \ 2 = 56.
        ButtonClose.Location = New Point((218 - ButtonClose.Width) \ 2, btnY)
        PanelBody.Invalidate()
    End Sub

    ''' <summary>
    ''' Places the dialog at the right edge of its screen's working area, vertically centred.
    ''' </summary>
    Friend Sub PositionRightCenter()
        Dim area As Rectangle = Screen.FromControl(Me).WorkingArea
        StartPosition = FormStartPosition.Manual
        ' Keeps a 20 px gap from the right edge. This uses the Width already set by FitToContent.
        Left = area.Right - Width - 20
        ' Math.Max pins a hint taller than the working area to its top instead of pushing it above
        ' the screen.
        Top = area.Top + Math.Max(0, (area.Height - Height) \ 2)
    End Sub

    ''' <summary>
    ''' Sets the body text and schedules a repaint of the body panel.
    ''' </summary>
    Private Sub SetBody(text As String)
        ' A Nothing text becomes "", which LayoutBody measures as height 0.
        _body = If(text, "")
        ' Re-lay on the next paint instead of a synchronous Refresh().
        If PanelBody IsNot Nothing Then PanelBody.Invalidate()
    End Sub

    ''' <summary>
    ''' Lays the body out as rows using the GDI text renderer: a line with letters but
    ''' no lowercase letters is a bold header in a box, and anything else is plain step
    ''' text. A header containing <see cref="WarnMarker"/> gets a warning icon; blank
    ''' lines are padding. Every row is word-wrapped to <paramref name="width"/>.
    ''' Draws into <paramref name="g"/> when non-Nothing; always returns the total
    ''' height — so FitToContent sizes the dialog exactly with the identical logic.
    ''' </summary>
    Private Function LayoutBody(g As Graphics, width As Integer) As Integer
        Dim y As Integer = 0
        If String.IsNullOrEmpty(_body) Then Return 0
        Dim th = ThemeManager.Current
        Dim textCol = th.TextPrimary
        Dim border = th.Border
        Dim boxFill = If(th.IsDark, th.SurfaceAlt, Color.FromArgb(243, 243, 243))
        ' Dropping CR and splitting on LF handles both CRLF and LF text. A vbCrLf & vbCrLf pair
        ' yields an empty element, which becomes one BlankGap.
        Dim lines = _body.Replace(vbCr, "").Split(ControlChars.Lf)
        ' The header font is created and disposed on every call, i.e. on every measure and every
        ' paint.
        Using hFont As New Font(Font.FontFamily, 9.0F, FontStyle.Bold)
            For Each ln In lines
                ' A line of only whitespace also counts as blank.
                If ln.Trim().Length = 0 Then
                    y += BlankGap                                 ' a blank line is just padding
                ElseIf IsHeaderLine(ln) Then
                    Dim isWarn As Boolean = ln.IndexOf(WarnMarker) >= 0
                    ' Only warning headers are trimmed, after the marker is removed. Other headers
                    ' are drawn exactly as written.
                    Dim txt As String = If(isWarn, ln.Replace(WarnMarker, "").Trim(), ln)
                    ' a warning header leaves room on the left for the icon
                    Dim s = TextRenderer.MeasureText(txt, hFont, New Size(If(isWarn, width - 26, width), Integer.MaxValue),
                                                     TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding Or TextFormatFlags.NoPrefix)
                    ' 5 px above the text (it is drawn at y + 5) and 5 px below it.
                    Dim boxH = s.Height + 10                                ' each header sits in a box
                    If g IsNot Nothing Then
                        ' DrawRectangle outlines one pixel past the width and height it is given,
                        ' so both are reduced by 1 to keep the border inside the box.
                        Dim box = New Rectangle(0, y, width - 1, boxH - 1)
                        Using br As New SolidBrush(boxFill)
                            g.FillRectangle(br, box)
                        End Using
                        Using pn As New Pen(border)
                            g.DrawRectangle(pn, box)
                        End Using
                        ' The 26 px left inset clears the icon cell, which spans x = 6 to 26.
                        Dim txtR As Rectangle =
                            If(isWarn, New Rectangle(26, y + 5, width - 26, s.Height),
                                       New Rectangle(0, y + 5, width, s.Height))
                        TextRenderer.DrawText(g, txt, hFont, txtR, textCol,
                                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding Or TextFormatFlags.NoPrefix)
                        If isWarn Then
                            ' If creating the icon font or drawing the glyph throws, the header is
                            ' still drawn, only without the icon.
                            Try
                                Using ic As New Font("Segoe MDL2 Assets", 10.0F)
                                    ' The icon cell spans the full box height and is vertically
                                    ' centred in it.
                                    TextRenderer.DrawText(g, ChrW(&HE7BA), ic, New Rectangle(6, y, 20, boxH),
                                                          WarnColor(th),
                                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
                                End Using
                            Catch
                            End Try
                        End If
                    End If
                    y += boxH + BlockGap
                Else
                    Dim s = TextRenderer.MeasureText(ln, Font, New Size(width, Integer.MaxValue),
                                                     TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding Or TextFormatFlags.NoPrefix)
                    If g IsNot Nothing Then
                        TextRenderer.DrawText(g, ln, Font, New Rectangle(0, y, width, s.Height),
                                              textCol,
                                              TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding Or TextFormatFlags.NoPrefix)
                    End If
                    ' 6 px follow each step paragraph. Example: a step that wraps to two 17 px
                    ' lines advances y by 40.
                    y += s.Height + 6
                End If
            Next
        End Using
        Return y
    End Function

    ''' <summary>
    ''' The warning icon colour for the current theme — a brighter amber on dark, a
    ''' stronger amber on light — so the warning stands out in either mode.
    ''' </summary>
    Private Shared Function WarnColor(t As Theme) As Color
        Return If(t.IsDark, Color.FromArgb(232, 179, 57), Color.FromArgb(176, 115, 0))
    End Function

    ''' <summary>
    ''' True for a header: the line has at least one letter and no lowercase letters.
    ''' </summary>
    Private Shared Function IsHeaderLine(line As String) As Boolean
        Dim t = line.Trim()
        Dim hasLetter As Boolean = False
        ' Only letters are examined. Digits, punctuation, "&" and the warning marker are ignored,
        ' so "OPTIONAL & DRIVER UPDATES" is a header, and "1.  2." (no letters) is plain text.
        For Each ch In t
            If Char.IsLetter(ch) Then
                hasLetter = True
                ' One lowercase letter anywhere is enough to make the line a step.
                If Char.IsLower(ch) Then Return False
            End If
        Next
        Return hasLetter
    End Function

    Private Sub PanelBody_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PanelBody.Paint
        ' The same routine that FitToContent measured with, at the panel's client width, so the
        ' drawn rows fill exactly the height it reserved.
        LayoutBody(e.Graphics, PanelBody.ClientSize.Width)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub HintDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThemeManager.Register(Me)
        ' On a light theme, force opaque white surfaces so the rows are readable.
        If Not ThemeManager.Current.IsDark Then
            BackColor = Color.White
            PanelBody.BackColor = Color.White
        End If
        ' Re-lay the body once loaded.
        PanelBody.Invalidate()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        ' In a modal dialog the button's DialogResult already ends ShowDialog. A floating hint is
        ' shown with Show, where DialogResult does not close the form, so Close is called
        ' explicitly.
        Close()
    End Sub

    ''' <summary>
    ''' Shows the hint. Modal in-place by default; floating:=True shows a non-modal
    ''' window at the right of the screen that stays above other windows and returns
    ''' a token for CloseFloating.
    ''' </summary>
    Friend Shared Function ShowHint(owner As IWin32Window,
                                    title As String, body As String,
                                    Optional floating As Boolean = False) As Object
        If floating Then
            ' Reuses the open floating hint so only one is ever on screen. A closed or disposed
            ' one is replaced.
            If _floating Is Nothing OrElse _floating.IsDisposed Then
                _floating = New HintDialog()
                _floating.TopMost = True
                ' Attached once per window instance. Clearing both fields makes the next call
                ' create a new window and makes every outstanding token stale.
                AddHandler _floating.FormClosed, Sub(s, e)
                                                     _floating = Nothing
                                                     _floatingToken = Nothing
                                                 End Sub
            End If
            ' A reused window gets new text, then is refitted and repositioned for that text.
            _floating.Text = title
            _floating.SetBody(body)
            _floating.FitToContent()
            _floating.Show()
            ' Runs after FitToContent so the right-edge placement uses the final Width and Height.
            _floating.PositionRightCenter()
            _floating.BringToFront()
            ' Issued on every call, even when the window is reused, so a tool whose hint was
            ' replaced can no longer close the new one.
            _floatingToken = New Object()
            Return _floatingToken
        End If
        Using d As New HintDialog()
            d.Text = title
            d.SetBody(body)
            d.FitToContent()
            ' An owner that is not a Control is passed as Nothing.
            d.ShowDialog(TryCast(owner, Control))
        End Using
        ' The modal path returns Nothing. Passing that to CloseFloating would close whatever
        ' floating hint is open.
        Return Nothing
    End Function

    ' ---- one helper per Tune-up tool, so every launch site points at a single
    '      method instead of repeating the same message text. Each takes a `floating`
    '      flag so a tool can pin the hint non-modal while the user is
    '      interacting with Windows Settings. ----

    Friend Shared Function ShowWindowsDiskCleanupHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Disk Cleanup Hint",
                        "Disk Cleanup removes temporary and unnecessary files to free up space on your drive." & vbCrLf & vbCrLf &
                        "1.  If asked, choose the drive to clean (usually C:) and select OK." & vbCrLf & vbCrLf &
                        "2.  Check the boxes for the file types you want to remove." & vbCrLf & vbCrLf &
                        "3.  Select OK, then Delete Files to confirm." & vbCrLf & vbCrLf &
                        "For a deeper clean, select Clean up system files and repeat.",
                        floating)
    End Function

    Friend Shared Function ShowDeviceCleanupHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Storage Sense Hint",
                        "Storage Sense clears temporary files through Windows Settings." & vbCrLf & vbCrLf &
                        "1.  Select Temporary files." & vbCrLf & vbCrLf &
                        "2.  Check the boxes for everything except Downloads." & vbCrLf & vbCrLf &
                        "3.  Select Remove files." & vbCrLf & vbCrLf &
                        "Windows will clean up your drive — you don't have to wait for Storage Sense to finish.",
                        floating)
    End Function

    ''' <summary>
    ''' CCleaner V7 and Portable V6 share the same steps; only the title and the
    ''' opening line differ.
    ''' </summary>
    Friend Shared Function ShowCCleanerV7Hint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "CCleaner Hint",
                        "CCleaner removes temporary files, browser cache, and other clutter to free up space." & vbCrLf & vbCrLf &
                        "1.  Select Custom Clean on the left." & vbCrLf & vbCrLf &
                        "2.  Select Analyze to preview what can be removed." & vbCrLf & vbCrLf &
                        "3.  Select Run Cleaner to remove the files." & vbCrLf & vbCrLf &
                        "ValdeTia recommends leaving the default selections checked.",
                        floating)
    End Function

    Friend Shared Function ShowCCleanerPortableV6Hint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "CCleaner Portable Hint",
                        "CCleaner Portable removes temporary files, cache, and other clutter — no installation needed." & vbCrLf & vbCrLf &
                        "1.  Select Custom Clean on the left." & vbCrLf & vbCrLf &
                        "2.  Select Analyze to preview what can be removed." & vbCrLf & vbCrLf &
                        "3.  Select Run Cleaner to remove the files." & vbCrLf & vbCrLf &
                        "ValdeTia recommends leaving the default selections checked.",
                        floating)
    End Function

    Friend Shared Function ShowDefragmentHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        ' "HOW TO OPTIMIZE" and the marker line are all caps, so they render as boxed headers, and
        ' the marker line gets the icon. A header line is followed by a single vbCrLf, so only
        ' BlockGap separates it from its first step.
        Return ShowHint(owner, "Defragment Hint",
                        "Optimize Drives (Windows' built-in defragmenter) reorganizes the data on your drive so files can be read and written faster." & vbCrLf & vbCrLf &
                        "HOW TO OPTIMIZE" & vbCrLf &
                        "1.  Select the drive you want to optimize (usually C:)." & vbCrLf & vbCrLf &
                        "2.  Select Analyze to check how fragmented the drive is." & vbCrLf & vbCrLf &
                        "3.  Select Optimize to begin — Windows defragments a hard drive or sends the TRIM command to a solid-state drive." & vbCrLf & vbCrLf &
                        "4.  Wait until the Current status column reads OK." & vbCrLf & vbCrLf &
                        WarnMarker & " SOLID-STATE DRIVES" & vbCrLf &
                        "Optimizing an SSD is safe — Windows automatically sends the TRIM command rather than defragmenting it." & vbCrLf & vbCrLf &
                        "Do not set up a manual or third-party defrag schedule on an SSD unless you are running Windows 10 or 11. " &
                        "Repeatedly defragmenting an SSD wears it out faster and shortens its lifespan.",
                        floating)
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
                        "For an SSD, choose Retrim SSD (/l) instead of a full defrag. Windows sends the TRIM command, which keeps the drive fast and healthy. " &
                        "Repeatedly running a full defrag on an SSD wears it out faster.",
                        floating)
    End Function

    Friend Shared Function ShowSecurityHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        ' This body has no all-caps line, so every row is plain step text with no header box.
        Return ShowHint(owner, "Security Hint",
                        "1.  Click the Virus and threat protection button." & vbCrLf & vbCrLf &
                        "2.  Click the Quick scan button." & vbCrLf & vbCrLf &
                        "If you need to run a Full scan on your system, click the Scan options link, select the Full scan option, then click Scan now.",
                        floating)
    End Function

    Friend Shared Function ShowStoreHint(owner As IWin32Window, Optional floating As Boolean = False) As Object
        Return ShowHint(owner, "Microsoft Store Hint",
                        "The Microsoft Store keeps your installed apps up to date with the latest features and security fixes." & vbCrLf & vbCrLf &
                        "CHECK FOR UPDATES" & vbCrLf &
                        "1.  Select the Library button in the lower-left corner." & vbCrLf & vbCrLf &
                        "2.  Select Get updates in the upper-right corner." & vbCrLf & vbCrLf &
                        "3.  The Store checks every installed app and lists any that have an update available." & vbCrLf & vbCrLf &
                        "4.  Select Update all to install them all, or select Update next to a single app to update just that one." & vbCrLf & vbCrLf &
                        "Updates continue in the background — you can keep using your PC while they install.",
                        floating)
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
                        "Select Reinstall next to any program to reinstall or update just that one.",
                        floating)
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
                        "6.  Expand Driver updates and Other updates, check the boxes for the items you want, then select Download & install.",
                        floating)
    End Function

End Class
