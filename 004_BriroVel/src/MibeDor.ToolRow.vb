' Connects a row of system-maintenance buttons to service calls, and defines the owner-drawn card
' control used to list tools. Handlers for disruptive actions show a Yes/No box owned by this
' control and call the service only on Yes; the rest call straight through. ToolRow paints one
' ToolItem from metrics that MeasureMetrics derives from the current width. OnPaint and
' PreferredHeightFor rely on the same metrics, fonts and flags, so their pixel constants must
' change together. Mouse and keyboard input on a row run the item's RunAction or HintAction.
Imports System.Drawing.Drawing2D

Partial Friend Class MibeDor
    Inherits UserControl


    ''' <summary>
    ''' Opens Windows Security at once, with no confirmation, because nothing on the system is
    ''' changed.
    ''' </summary>
    Private Sub ButtonWindowsSecurity_Click(sender As Object, e As EventArgs) Handles ButtonWindowsSecurity.Click
        SystemToolsService.OpenWindowsSecurity()
    End Sub

    Private Sub ButtonSecurityHint_Click(sender As Object, e As EventArgs) Handles ButtonSecurityHint.Click
        HintDialog.ShowSecurityHint(Me, False)
    End Sub

    ''' <summary>
    ''' Every confirming handler below follows the same pattern: build a prompt, show a modal Yes/No
    ''' box owned by this control, and act only on Yes.
    ''' </summary>
    Private Sub ButtonDisableLockScreen_Click(sender As Object, e As EventArgs) Handles ButtonDisableLockScreen.Click

        Const Title As String = "Disable Lock Screen"
        Dim question As String = "This turns off the Windows lock screen, " &
                                 "so the computer goes straight to the " &
                                 "sign-in screen. You can turn it back on " &
                                 "at any time with Enable Lock Screen." &
                                 vbCrLf & vbCrLf &
                                 "Disable the lock screen now?"

        Dim answer As DialogResult = MessageBox.Show(
            Me, question, Title,
            MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        ' No, Escape and closing the box all give something other than Yes, so each of them leaves
        ' the setting untouched.
        If answer <> DialogResult.Yes Then
            Return
        End If

        ' True means the lock screen is disabled; the Enable handler reverses this by passing
        ' False to the same call.
        SystemToolsService.SetLockScreenDisabled(True)

    End Sub

    Private Sub ButtonEnableLockScreen_Click(sender As Object, e As EventArgs) Handles ButtonEnableLockScreen.Click

        Const Title As String = "Enable Lock Screen"
        Dim question As String = "This turns the Windows lock screen back " &
                                 "on." &
                                 vbCrLf & vbCrLf &
                                 "Enable the lock screen now?"

        Dim answer As DialogResult = MessageBox.Show(
            Me, question, Title,
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If answer <> DialogResult.Yes Then
            Return
        End If

        SystemToolsService.SetLockScreenDisabled(False)

    End Sub

    Private Sub ButtonBitLockerSettings_Click(sender As Object, e As EventArgs) Handles ButtonBitLockerSettings.Click
        SystemToolsService.OpenBitLockerControlPanel()
    End Sub


    ''' <summary>
    ''' The prompt promises the user that protection stays off across restarts, so the wording and
    ''' the argument passed to SuspendProtection must be kept consistent if either changes.
    ''' </summary>
    Private Sub ButtonBitLockerSuspend_Click(sender As Object, e As EventArgs) Handles ButtonBitLockerSuspend.Click
        Const Title As String = "Suspend BitLocker"

        Dim question As String = "This suspends BitLocker protection on drive " &
                                     "C: until you manually turn it back on — it " &
                                     "will NOT re-enable itself after a restart." &
                                     vbCrLf &
                                     "The drive stays encrypted, but data is " &
                                     "accessible without the key." &
                                     vbCrLf & vbCrLf &
                                     "Suspend BitLocker now?"

        Dim answer As DialogResult = MessageBox.Show(Me, question, Title,
                                                         MessageBoxButtons.YesNo,
                                                         MessageBoxIcon.Warning)

        If answer <> DialogResult.Yes Then
            Return
        End If

        BitLockerService.SuspendProtection(0)

    End Sub

    ''' <summary>
    ''' Resuming runs with no prompt, unlike suspending, since it only restores protection.
    ''' </summary>
    Private Sub ButtonBitLockerEnable_Click(sender As Object, e As EventArgs) Handles ButtonBitLockerEnable.Click
        BitLockerService.ResumeProtection()
    End Sub

    ''' <summary>
    ''' The Yes and No policy handlers share a title and differ only in the prompt and the Boolean
    ''' passed; True matches the "Yes" policy value named in the prompt.
    ''' </summary>
    Private Sub ButtonBootShutdownYes_Click(sender As Object, e As EventArgs) Handles ButtonBootShutdownYes.Click

        Const Title As String = "Boot Shutdown Policy"
        Dim question As String = "This stops the computer from being shut down " &
                                 "at the BitLocker password screen if no password " &
                                 "is entered." &
                                 vbCrLf & vbCrLf &
                                 "Set bootshutdowndisabled to Yes?"

        Dim answer As DialogResult = MessageBox.Show(
            Me, question, Title,
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If answer <> DialogResult.Yes Then
            Return
        End If

        SystemToolsService.SetBootShutdownDisabled(True)

    End Sub

    Private Sub ButtonBootShutdownNo_Click(sender As Object, e As EventArgs) Handles ButtonBootShutdownNo.Click

        Const Title As String = "Boot Shutdown Policy"
        Dim question As String = "This allows the computer to shut down at the " &
                                 "BitLocker password screen if no password is " &
                                 "entered (the Windows default)." &
                                 vbCrLf & vbCrLf &
                                 "Set bootshutdowndisabled to No?"

        Dim answer As DialogResult = MessageBox.Show(
            Me, question, Title,
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If answer <> DialogResult.Yes Then
            Return
        End If

        SystemToolsService.SetBootShutdownDisabled(False)

    End Sub

    Private Sub ButtonPowerOptions_Click(sender As Object, e As EventArgs) Handles ButtonPowerOptions.Click
        SystemToolsService.OpenPowerOptions()
    End Sub

    ''' <summary>
    ''' Runs without confirmation, unlike RestoreDefaultPowerPlans, which removes custom plans.
    ''' </summary>
    Private Sub ButtonUltimatePlan_Click(sender As Object, e As EventArgs) Handles ButtonUltimatePlan.Click
        SystemToolsService.EnableUltimatePerformancePlan()
    End Sub

    Private Sub ButtonRestorePlans_Click(sender As Object, e As EventArgs) Handles ButtonRestorePlans.Click

        Const Title As String = "Restore Default Plans"
        Dim question As String = "This removes custom power plans and restores " &
                                 "the default Windows power plans." &
                                 vbCrLf & vbCrLf &
                                 "Restore the default power plans now?"

        Dim answer As DialogResult = MessageBox.Show(
            Me, question, Title,
            MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        If answer <> DialogResult.Yes Then
            Return
        End If

        SystemToolsService.RestoreDefaultPowerPlans()

    End Sub

    Private Sub ButtonBootConfig_Click(sender As Object, e As EventArgs) Handles ButtonBootConfig.Click
        SystemToolsService.ShowBootConfiguration()
    End Sub

    ''' <summary>
    ''' The restart happens immediately once the service is called, so this confirmation is the only
    ''' point at which the user can still cancel and save work.
    ''' </summary>
    Private Sub ButtonRebootFirmware_Click(sender As Object, e As EventArgs) Handles ButtonRebootFirmware.Click

        Const Title As String = "Restart to BIOS/UEFI"
        Dim question As String = "The computer will restart immediately into the " &
                                 "BIOS/UEFI firmware settings. Save your work " &
                                 "before continuing." &
                                 vbCrLf & vbCrLf &
                                 "Restart now?"

        Dim answer As DialogResult = MessageBox.Show(
            Me, question, Title,
            MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        If answer <> DialogResult.Yes Then
            Return
        End If

        SystemToolsService.RebootToFirmware()

    End Sub

    Private Sub ButtonRebootRecovery_Click(sender As Object, e As EventArgs) Handles ButtonRebootRecovery.Click

        Const Title As String = "Restart to Recovery"
        Dim question As String = "The computer will restart immediately into the " &
                                 "Windows Recovery Environment. Save your work " &
                                 "before continuing." &
                                 vbCrLf & vbCrLf &
                                 "Restart now?"

        Dim answer As DialogResult = MessageBox.Show(
            Me, question, Title,
            MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        If answer <> DialogResult.Yes Then
            Return
        End If

        SystemToolsService.RebootToRecovery()

    End Sub

    Private Sub ButtonResetPc_Click(sender As Object, e As EventArgs) Handles ButtonResetPc.Click
        SystemToolsService.OpenResetThisPc()
    End Sub

    Private Sub ButtonWinReRepair_Click(sender As Object, e As EventArgs) Handles ButtonWinReRepair.Click
        ' The Using block disposes the modal form after ShowDialog returns, and passing Me as
        ' owner keeps the dialog above this control's window.
        Using dlg As New WinReForm()
            dlg.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The base handler processes every message first; only the DPI-change notification then
    ''' triggers ResizeRows, so rows are re-measured after the new scale is in effect.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        ResizeRows()
    End Sub

End Class

Partial Friend Class MibeDor

    ''' <summary>
    ''' Plain data for one tool card. RunAction and HintAction may be Nothing, and ToolRow checks
    ''' them before invoking.
    ''' </summary>
    Private NotInheritable Class ToolItem
        Public Property Title As String
        Public Property Slug As String
        Public Property Description As String
        Public Property Category As String
        Public Property Accent As Color
        Public Property Glyph As String
        Public Property RunAction As System.Action
        Public Property HintAction As System.Action
    End Class

    ''' <summary>
    ''' A focusable, button-like card that draws everything itself and adapts its layout to its
    ''' width.
    ''' </summary>
    Private NotInheritable Class ToolRow
        Inherits Panel

        ''' <summary>
        ''' Holds a reference to the caller's ToolItem, so SetLabel changes that object's Title and
        ''' Description for every holder of it.
        ''' </summary>
        Private ReadOnly _item As ToolItem
        ''' <summary>
        ''' Set by mouse enter and leave and read only by OnPaint to choose the hover tint and
        ''' chevron color.
        ''' </summary>
        Private _hover As Boolean

        ''' <summary>
        ''' NoPrefix on every flag set keeps an ampersand in titles or categories from being treated
        ''' as a mnemonic marker.
        ''' </summary>
        Private Const IconFlags As TextFormatFlags =
                 TextFormatFlags.HorizontalCenter Or
                 TextFormatFlags.VerticalCenter Or
                 TextFormatFlags.NoPrefix
        Private Const NameFlags As TextFormatFlags =
                 TextFormatFlags.Left Or
                 TextFormatFlags.EndEllipsis Or
                 TextFormatFlags.NoPrefix
        ''' <summary>
        ''' Used both to measure and to draw titles and descriptions, so the wrapped height that was
        ''' measured matches what is drawn.
        ''' </summary>
        Private Const NarrowDescFlags As TextFormatFlags =
                TextFormatFlags.Left Or
                TextFormatFlags.Top Or
                TextFormatFlags.WordBreak Or
                TextFormatFlags.NoPrefix
        ''' <summary>
        ''' Fixed width of the right-hand pill column in the wide layout; the pill is centered
        ''' within it.
        ''' </summary>
        Private Const PillColumnWidth As Integer = 116

        Public Sub New(item As ToolItem, tips As ToolTip)
            _item = item
            ' 66 is the starting height and also the minimum that PreferredHeightFor returns.
            Height = 66
            Margin = New Padding(0)
            Cursor = Cursors.Hand
            ' UserPaint and AllPaintingInWmPaint leave all drawing to OnPaint; double buffering
            ' stops flicker; ResizeRedraw repaints on every resize because the layout depends on
            ' width; Selectable lets the row take focus.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint Or
                 ControlStyles.Selectable, True)
            TabStop = True
            ' Screen readers announce the row as a push button named after the tool.
            AccessibleRole = AccessibleRole.PushButton
            AccessibleName = item.Title
            Text = item.Title

            'has hint
            If item.HintAction IsNot Nothing Then
                ' The tooltip is shown only when a hint exists, which is the same condition under
                ' which right-click and the Apps key do anything.
                tips.SetToolTip(Me, "Right-click for a quick how-to hint")
            End If
        End Sub

        ''' <summary>
        ''' Only repaints; PreferredHeightFor picks up the new text the next time it is called.
        ''' </summary>
        Public Sub SetLabel(newTitle As String, newDescription As String)
            _item.Title = newTitle
            _item.Description = newDescription
            AccessibleName = newTitle
            Text = newTitle
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            _hover = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            _hover = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Focusing on left press makes the focus ring visible; CanSelect skips rows that are
            ' disabled or hidden.
            If e.Button = MouseButtons.Left AndAlso CanSelect Then Focus()
        End Sub

        ''' <summary>
        ''' Returning True makes these keys reach OnKeyDown instead of being used up by the form for
        ''' dialog processing such as focus navigation.
        ''' </summary>
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter, Keys.Space, Keys.Right, Keys.Apps
                    Return True
                Case Else
                    Return MyBase.IsInputKey(keyData)
            End Select
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Enter, Space and Right all run the tool; Apps opens the hint only when one exists
            ' and otherwise leaves the key unhandled.
            Select Case e.KeyCode
                Case Keys.Enter, Keys.Space, Keys.Right
                    e.Handled = True
                    _item.RunAction?.Invoke()
                Case Keys.Apps
                    If _item.HintAction IsNot Nothing Then
                        e.Handled = True
                        _item.HintAction.Invoke()
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Repaints so the focus ring and the stronger focused tint appear or disappear.
        ''' </summary>
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        ''' <summary>
        ''' The action fires on mouse up, after OnMouseDown has already focused the row. A right
        ''' click on a row with no hint does nothing.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left Then
                _item.RunAction?.Invoke()
            ElseIf e.Button = MouseButtons.Right AndAlso
                   _item.HintAction IsNot Nothing Then
                _item.HintAction.Invoke()
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim t = ThemeManager.Current
            Dim w = Width
            Dim h = Height


            Dim cardBg As Color
            ' Focus blends in 10% accent and hover 6%. For example, accent (0,120,215) over white
            ' at 0.1 gives (230,242,251).
            If _hover OrElse Focused Then
                cardBg = Blend(_item.Accent, BackColor,
                           If(Focused, 0.1, 0.06))
            Else
                cardBg = BackColor
            End If
            Using bg As New SolidBrush(cardBg)
                g.FillRectangle(bg, 0, 0, w, h)
            End Using

            ' A one-pixel separator along the bottom edge, inset 14 px on each side.
            Using p As New Pen(t.Border)
                g.DrawLine(p, 14, h - 1, w - 14, h - 1)
            End Using

            Dim lay = MeasureMetrics(w)
            ' In the wide layout the 20 px chevron is centered vertically, so (66-20)\2 = 23;
            ' otherwise it sits at 13 to line up with the icon's top.
            Dim nameTop = If(lay.ShowDesc, (h - 20) \ 2, 13)

            Using chevFont As New Font("Segoe MDL2 Assets", 9.0F)
                ' Chevron color priority: accent when focused, primary text when hovered, muted
                ' text otherwise.
                Dim chevColor = If(Focused, _item.Accent,
                               If(_hover, t.TextPrimary, t.TextMuted))
                TextRenderer.DrawText(g, ChrW(&HE76C), chevFont,
                                  New Rectangle(lay.ChevronLeft, nameTop, 22, 20),
                                  chevColor, IconFlags)
            End Using


            If Focused Then
                ' The ring is inset 7 px at left and 3 px at top; Math.Max keeps the rectangle at
                ' least 20 by 12 when the row is very small.
                Using fp = Rounded(New Rectangle(7, 3,
                             Math.Max(20, w - 15),
                             Math.Max(12, h - 8)), 8)
                    Using fpen As New Pen(_item.Accent, 2.0F)
                        g.DrawPath(fpen, fp)
                    End Using
                End Using
            End If

            ' A 40 px rounded icon tile. Dark themes use a stronger blend (0.32 rather than 0.15)
            ' so the tile stays visible.
            Dim iconRect As New Rectangle(16, 13, 40, 40)
            Using ibg = Rounded(iconRect, 10)
                Using soft As New SolidBrush(
                Blend(_item.Accent, BackColor, If(t.IsDark, 0.32, 0.15)))
                    g.FillPath(soft, ibg)
                End Using
            End Using
            Using iconFont As New Font("Segoe MDL2 Assets", 15.0F)
                TextRenderer.DrawText(g, _item.Glyph, iconFont,
                                  iconRect, _item.Accent, IconFlags)
            End Using


            If lay.ShowPill Then
                Using pillFont As New Font("Segoe UI", 8.5F, FontStyle.Bold)
                    ' Centers the 22 px pill vertically in the wide layout, so (66-22)\2 = 22;
                    ' otherwise it sits at the 13 px top line.
                    Dim catH = If(lay.ShowDesc, (h - 22) \ 2, 13)
                    Dim pillRect As New Rectangle(lay.PillLeft, catH, lay.PillW, 22)
                    Using pp = Rounded(pillRect, 11)
                        Using soft As New SolidBrush(
                        Blend(_item.Accent, BackColor, If(t.IsDark, 0.3, 0.16)))
                            g.FillPath(soft, pp)
                        End Using
                    End Using
                    TextRenderer.DrawText(g, _item.Category, pillFont,
                                      pillRect, _item.Accent, IconFlags)
                End Using
            End If

            ' Wide layout: title and slug stacked from x = 70, description in the middle column,
            ' pill at the right.
            If lay.ShowDesc Then


                Dim nameH As Integer
                Using nameFont As New Font("Segoe UI Semibold", 10.5F, FontStyle.Bold)
                    nameH = TextRenderer.MeasureText(_item.Title, nameFont,
                                             New Size(lay.NameW, Integer.MaxValue),
                                             NarrowDescFlags).Height
                    TextRenderer.DrawText(g, _item.Title, nameFont,
                                      New Rectangle(70, 13, lay.NameW, nameH),
                                      t.TextPrimary, NarrowDescFlags)
                End Using
                Using slugFont As New Font("Segoe UI", 8.5F)
                    TextRenderer.DrawText(g, _item.Slug, slugFont,
                                      New Rectangle(70, 13 + nameH + 2,
                                                    lay.NameW, 18),
                                      t.TextMuted, NameFlags)
                End Using

                ' The description is drawn only when its column is wider than 60 px;
                ' PreferredHeightFor uses the same threshold when it sizes the row.
                If lay.DescW > 60 Then
                    Using dFont As New Font("Segoe UI", 9.5F)
                        Dim dh = TextRenderer.MeasureText(
                             _item.Description, dFont,
                             New Size(lay.DescW, Integer.MaxValue),
                             NarrowDescFlags).Height
                        ' The description is centered vertically but kept at least 10 px from the
                        ' top when it is taller than the row.
                        TextRenderer.DrawText(
                        g, _item.Description, dFont,
                        New Rectangle(lay.DescLeft,
                                      Math.Max(10, (h - dh) \ 2),
                                      lay.DescW, dh),
                        t.TextSecondary, NarrowDescFlags)
                    End Using
                End If
            Else
                ' Stacked layout: when the pill does not fit at the right, it is drawn at x = 70
                ' above the title, and the title moves to y = 43, which is 13 + 22 + 8.
                Dim y = 13
                If Not lay.ShowPill Then
                    Using cFont As New Font("Segoe UI", 8.5F, FontStyle.Bold)
                        Dim cdb As New Rectangle(70, 13, lay.PillW, 22)
                        Using dbg = Rounded(cdb, 11)
                            Using soft As New SolidBrush(
                                    Blend(_item.Accent, BackColor, If(t.IsDark, 0.3, 0.16)))
                                g.FillPath(soft, dbg)
                            End Using
                        End Using
                        TextRenderer.DrawText(g, _item.Category, cFont, cdb,
                                          _item.Accent, IconFlags)
                    End Using
                    y = 43
                End If
                Dim titleH As Integer
                Using nFont As New Font("Segoe UI Semibold", 10.5F, FontStyle.Bold)
                    titleH = TextRenderer.MeasureText(_item.Title, nFont,
                                             New Size(lay.NameW, Integer.MaxValue),
                                             NarrowDescFlags).Height
                    TextRenderer.DrawText(g, _item.Title, nFont,
                                      New Rectangle(70, y, lay.NameW, titleH),
                                      t.TextPrimary, NarrowDescFlags)
                End Using
                ' The description starts 8 px below the measured title and wraps at NarrowDescW,
                ' which spans almost the full row.
                Dim sY = y + titleH + 8
                Using sFont As New Font("Segoe UI", 8.75F)
                    Dim sh = TextRenderer.MeasureText(
                             _item.Description, sFont,
                             New Size(lay.NarrowDescW, Integer.MaxValue),
                             NarrowDescFlags).Height
                    TextRenderer.DrawText(g, _item.Description, sFont,
                                      New Rectangle(70, sY,
                                                    lay.NarrowDescW, sh),
                                      t.TextSecondary, NarrowDescFlags)
                End Using
            End If

        End Sub
        ''' <summary>
        ''' Per-width positions computed by MeasureMetrics. NameW already has the 70 px text inset
        ''' subtracted.
        ''' </summary>
        Private NotInheritable Class LayoutMetrics
            Public Property ShowPill As Boolean
            Public Property ShowDesc As Boolean
            Public Property PillLeft As Integer
            Public Property PillW As Integer
            Public Property NameW As Integer
            Public Property NarrowDescW As Integer
            Public Property ChevronLeft As Integer
            Public Property PillColumnLeft As Integer
            Public Property DescLeft As Integer
            Public Property DescW As Integer
        End Class

        ''' <summary>
        ''' The chevron sits at w-34. The pill moves to the right edge when at least 90 px remain
        ''' between x = 70 and w-44-pillW, and the wide layout also needs w &gt;= 560. For example,
        ''' with w=600 and pillW=80, the pill column starts at 440, the pill at 458, NameW is 206
        ''' and DescW is 124. With w=200, 76-70 &lt; 90, so the layout is stacked, with NameW 88.
        ''' </summary>
        Private Function MeasureMetrics(w As Integer) As LayoutMetrics
            Dim avail = w - 34

            Dim pillBreach = False
            Dim pillLeftDefault = avail
            Dim pillW As Integer
            Using pillFont As New Font("Segoe UI", 8.5F, FontStyle.Bold)
                ' Pill width is the category text width plus 10 px of padding on each side.
                pillW = TextRenderer.MeasureText(_item.Category,
                  pillFont).Width + 20
            End Using
            Dim descEndMax = w - 44 - pillW
            If descEndMax - 70 >= 90 Then
                pillBreach = True
                pillLeftDefault = descEndMax
            End If
            Dim showDesc = pillBreach AndAlso w >= 560

            Dim pillColumnLeft = pillLeftDefault
            Dim pillLeft As Integer
            ' Wide layout: the pill is centered in a fixed column ending 44 px from the right.
            ' Otherwise it starts right after the description area, at w-44-pillW.
            If showDesc Then
                pillColumnLeft = w - 44 - PillColumnWidth
                pillLeft = pillColumnLeft + (PillColumnWidth - pillW) \ 2
            Else
                pillLeft = pillLeftDefault
            End If
            ' The title gets 276 px in the wide layout. Otherwise it runs to 12 px before the
            ' pill, or to 8 px before the chevron when there is no side pill.
            Dim nameW = If(showDesc, 276,
                            If(pillBreach, pillLeft - 12, avail - 8))
            Dim descLeft = 300
            ' Description column from x = 300 to 16 px before the pill column; it is 0 when
            ' negative, and it is only used in the wide layout.
            Dim descW = Math.Max(0, pillColumnLeft - 16 - descLeft)

            Return New LayoutMetrics With {
                .ShowPill = pillBreach,
                .ShowDesc = showDesc,
                .PillLeft = pillLeft,
                .PillW = pillW,
                .NameW = Math.Max(40, nameW - 70),
                .NarrowDescW = Math.Max(40, w - 16 - 70),
                .ChevronLeft = avail,
                .PillColumnLeft = pillColumnLeft,
                .DescLeft = descLeft,
                .DescW = descW
            }
        End Function


        ''' <summary>
        ''' Repeats OnPaint's layout arithmetic to return the height the row needs at width w. It
        ''' never returns less than 66.
        ''' </summary>
        Public Function PreferredHeightFor(w As Integer) As Integer
            Dim lay = MeasureMetrics(w)
            If lay.ShowDesc Then
                Dim nameH As Integer
                Using nameFont As New Font("Segoe UI Semibold", 10.5F, FontStyle.Bold)
                    nameH = TextRenderer.MeasureText(
                        _item.Title, nameFont,
                        New Size(lay.NameW, Integer.MaxValue),
                        NarrowDescFlags).Height
                End Using
                Dim descH = 0
                If lay.DescW > 60 Then
                    Using dFont As New Font("Segoe UI", 9.5F)
                        descH = TextRenderer.MeasureText(
                            _item.Description, dFont,
                            New Size(lay.DescW, Integer.MaxValue),
                            NarrowDescFlags).Height
                    End Using
                End If
                ' Wide layout left column: 13 top + title + 2 gap + 18 slug + 13 bottom. The right
                ' column is the description plus 14 px above and below. For example, a title
                ' height of 19 and a description height of 45 give max(65, 73) = 73.
                Dim leftH = 13 + nameH + 2 + 18 + 13
                Dim rightH = descH + 28
                Return Math.Max(66, Math.Max(leftH, rightH))
            End If

            ' Stacked layout: content starts at 43 when the pill sits above the title. The total
            ' adds the title, an 8 px gap, the description and a 12 px bottom margin.
            Dim contentTop = If(lay.ShowPill, 13, 43)
            Dim titleH As Integer
            Using nFont As New Font("Segoe UI Semibold", 10.5F, FontStyle.Bold)
                titleH = TextRenderer.MeasureText(
                    _item.Title, nFont,
                    New Size(lay.NameW, Integer.MaxValue),
                    NarrowDescFlags).Height
            End Using
            Using sFont As New Font("Segoe UI", 8.75F)
                Dim sh = TextRenderer.MeasureText(
                _item.Description, sFont,
                New Size(lay.NarrowDescW, Integer.MaxValue),
                NarrowDescFlags).Height
                Return Math.Max(66, contentTop + titleH + 8 + sh + 12)
            End Using
        End Function

        ''' <summary>
        ''' Mixes each channel linearly, with a as the foreground weight. The three-argument
        ''' FromArgb yields a fully opaque color, and CInt rounds halves to even.
        ''' </summary>
        Private Shared Function Blend(fg As Color, bg As Color,
                                  a As Double) As Color
            Return Color.FromArgb(
                CInt(fg.R * a + bg.R * (1 - a)),
                CInt(fg.G * a + bg.G * (1 - a)),
                CInt(fg.B * a + bg.B * (1 - a)))
        End Function

        ''' <summary>
        ''' Joins four quarter-arcs of diameter 2*radius, clockwise from the top-left, and
        ''' CloseFigure adds the straight edges. A radius of 11 on a 22 px pill gives fully round
        ''' ends. Callers dispose the path.
        ''' </summary>
        Private Shared Function Rounded(r As Rectangle, radius As Integer) _
                                                            As GraphicsPath
            Dim d = radius * 2
            Dim p As New GraphicsPath()
            p.AddArc(r.X, r.Y, d, d, 180, 90)
            p.AddArc(r.Right - d, r.Y, d, d, 270, 90)
            p.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
            p.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
            p.CloseFigure()
            Return p
        End Function
    End Class



End Class
