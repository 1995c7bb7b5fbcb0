''' <summary>
''' Password Creator and Tester. Builds a password from a cryptographically strong random
''' source, estimates how long it would take to crack, and can check the candidate against
''' the Have I Been Pwned breach corpus. The current password is chosen in the generate card;
''' the strength advisory - the band, the attack times, the breach check and its caution - is
''' drawn against the current candidate in a right-hand panel, so the two read side by side.
''' </summary>
Friend Class PasswordToolsForm
    Inherits Form

    ''' <summary>
    ''' Value labels for the three attack rows, filled by BuildTimesTable. UpdateAnalysis treats
    ''' Nothing as "table not built yet" and returns early, so analysis cannot run before Load has
    ''' built it.
    ''' </summary>
    Private _timeValues() As Label
    ''' <summary>
    ''' Hint text that PanelHint_Paint draws under the heading. It is set by UpdateHint according to
    ''' the selected password kind.
    ''' </summary>
    Private _hintBody As String = ""
    ''' <summary>
    ''' Measured pixel height of _hintBody. It sizes the body rectangle in PanelHint_Paint and
    ''' places the controls below the hint in LayoutHintSections. The starting value of 100 applies
    ''' only until the first measurement.
    ''' </summary>
    Private _hintBodyHeight As Integer = 100

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on CopyResetTimer_Tick attaches once Load
    ''' assigns the timer.
    ''' </summary>
    Private WithEvents _copyResetTimer As Timer
    ''' <summary>
    ''' While True, GeneratePassword returns at once. Load sets it while applying default options,
    ''' because each default raises a change event that would otherwise generate a throwaway
    ''' password.
    ''' </summary>
    Private _suspendRegenerate As Boolean
    ''' <summary>
    ''' The real password. The text box may show bullets instead, so copy, analysis and the breach
    ''' check all read this field and not the box.
    ''' </summary>
    Private _password As String = ""
    ''' <summary>
    ''' Set while code writes to TextPassword, so TextPassword_TextChanged can tell program writes
    ''' from user edits.
    ''' </summary>
    Private _rendering As Boolean


    ''' <summary>
    ''' PanelHint_Paint has no Handles clause, so the paint handler is attached here by hand.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        AddHandler PanelHint.Paint, AddressOf PanelHint_Paint
    End Sub

    ''' <summary>
    ''' Load runs in a fixed order: defaults with regeneration suspended, then the times table, then
    ''' theming, and last one generation. That final GeneratePassword is the first to pass both the
    ''' suspend check and the _timeValues check.
    ''' </summary>
    Private Sub PasswordToolsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If the icon cannot be extracted, the failure is swallowed and the form keeps its
            ' default icon.
            Me.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch ex As Exception
        End Try

        ' Resets the Copy button's caption after a short while.
        _copyResetTimer = New Timer(components) With {.Interval = 1500}

        ' Setting the combo index and toggles below raises SelectedIndexChanged or CheckedChanged,
        ' which reach GeneratePassword. The flag turns each of those calls into a no-op.
        _suspendRegenerate = True
        ComboSeparator.Items.AddRange(PasswordGenerator.SeparatorChoices)
        ComboSeparator.SelectedIndex = 0
        ToggleNumbers.Checked = True
        ToggleSymbols.Checked = True
        ToggleAddNumber.Checked = True
        _suspendRegenerate = False

        ' Must come before GeneratePassword. Until _timeValues exists, UpdateAnalysis leaves the
        ' verdict, meter and times untouched.
        BuildTimesTable()

        ThemeManager.Register(Me)
        ApplyThemeExtras()
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        ' ThemeManager's event would otherwise keep a reference to this form after it closes and
        ' keep calling OnThemeChanged on a disposed form. Unsubscribing on Disposed breaks that
        ' link.
        AddHandler Disposed, Sub() RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged

        ShowOptionsForKind()
        GeneratePassword()
    End Sub

    ''' <summary>
    ''' Gives each attack two rows: a caption row 14 px high, then a value row 21 px high. Caption i
    ''' goes to row 2i and its value to row 2i+1, so the third attack uses rows 4 and 5 of the 6.
    ''' The label order must match UpdateAnalysis: 0 online, 1 offline, 2 array.
    ''' </summary>
    Private Sub BuildTimesTable()
        Dim rowLabels As String() = {"Online attack  ·  1,000 guesses per second",
                                     "Offline fast attack  ·  100 billion per second",
                                     "Massive cracking array  ·  100 trillion per second"}
        ' Removes the old controls and row styles first, so a rebuild does not stack duplicate
        ' rows on the old ones.
        TableTimes.Controls.Clear()
        TableTimes.RowStyles.Clear()
        TableTimes.RowCount = rowLabels.Length * 2

        Dim values(rowLabels.Length - 1) As Label

        For i As Integer = 0 To rowLabels.Length - 1
            TableTimes.RowStyles.Add(New RowStyle(SizeType.Absolute, 14.0F))
            TableTimes.Controls.Add(New Label() With {
                .Text = rowLabels(i),
                .Font = New Font("Segoe UI", 8.25F),
                .AutoSize = True,
                .Anchor = AnchorStyles.Left,
                .Margin = New Padding(0, 0, 0, 0),
                .Tag = "theme:muted"
            }, 0, i * 2)

            TableTimes.RowStyles.Add(New RowStyle(SizeType.Absolute, 21.0F))
            values(i) = New Label() With {
                .Text = "—",
                .Font = New Font("Segoe UI Semibold", 11.25F, FontStyle.Bold),
                .AutoSize = True,
                .Anchor = AnchorStyles.Left,
                .Margin = New Padding(0, 0, 0, 0)
            }
            TableTimes.Controls.Add(values(i), 0, i * 2 + 1)
        Next

        _timeValues = values
    End Sub


    ''' <summary>
    ''' Shows the one options panel that matches the selected kind. It then refreshes the hint,
    ''' because the hint text depends on the kind.
    ''' </summary>
    Private Sub ShowOptionsForKind()
        Dim kind = SelectedKind()
        PanelRandom.Visible = (kind = PasswordGenerator.PasswordKind.Random)
        PanelMemorable.Visible = (kind = PasswordGenerator.PasswordKind.Memorable)
        PanelPin.Visible = (kind = PasswordGenerator.PasswordKind.Pin)
        UpdateHint()
    End Sub


    ''' <summary>
    ''' Memorable wins over Pin. Any other state, including no radio checked, falls back to Random.
    ''' </summary>
    Private Function SelectedKind() As PasswordGenerator.PasswordKind
        If RadioMemorable.Checked Then Return PasswordGenerator.PasswordKind.Memorable
        If RadioPin.Checked Then Return PasswordGenerator.PasswordKind.Pin
        Return PasswordGenerator.PasswordKind.Random
    End Function


    ''' <summary>
    ''' Reads the current option controls for the chosen kind and routes the result through
    ''' SetPassword, so the display and the analysis update together.
    ''' </summary>
    Private Sub GeneratePassword()
        If _suspendRegenerate Then Return

        Select Case SelectedKind()
            Case PasswordGenerator.PasswordKind.Memorable
                SetPassword(PasswordGenerator.GenerateMemorable(
                    TrackWords.Value, ComboSeparator.SelectedIndex,
                    ToggleCapitalize.Checked, ToggleAddNumber.Checked))
            Case PasswordGenerator.PasswordKind.Pin
                SetPassword(PasswordGenerator.GeneratePin(TrackPin.Value))
            Case Else
                SetPassword(PasswordGenerator.GenerateRandom(
                    TrackLength.Value, ToggleNumbers.Checked, ToggleSymbols.Checked, ToggleAmbiguous.Checked))
        End Select
    End Sub

    ''' <summary>
    ''' Redraws the whole strength panel for the current _password. The verdict label and the meter
    ''' take their status from StatusFor, so they always agree in colour.
    ''' </summary>
    Private Sub UpdateAnalysis()
        If _timeValues Is Nothing Then Return

        Dim result = PasswordStrength.Analyze(_password)

        LabelVerdict.Text = result.RatingText
        Dim strength As ThemeManager.StatusKind = StatusFor(result)
        ThemeManager.SetTextStatus(LabelVerdict, strength)

        MeterStrength.SetLevel(MeterLevel(result), MeterColour(strength))

        ' An empty password has no meaningful crack times, so every row shows a dash.
        If result.Length = 0 Then
            For Each cell In _timeValues
                cell.Text = "—"
            Next
        Else
            _timeValues(0).Text = result.OnlineTime
            _timeValues(1).Text = result.OfflineTime
            _timeValues(2).Text = result.ArrayTime
        End If

        ' Any earlier breach result belonged to the previous password, so it is cleared on every
        ' change.
        LabelBreachResult.Text = String.Empty
        LabelCaution.Text = result.Caution
        ' The caution is always styled as danger but shown only when the analysis returned text.
        LabelCaution.Visible = (result.Caution.Length > 0)
        ThemeManager.SetTextStatus(LabelCaution, ThemeManager.StatusKind.Danger)
    End Sub

    ''' <summary>
    ''' Maps the verdict to meter segments. Empty gives 0, VeryWeak to Strong give 1 to 4, and any
    ''' other verdict gives 5.
    ''' </summary>
    Private Function MeterLevel(result As PasswordStrength.Analysis) As Integer
        If result.Length = 0 Then Return 0

        Select Case result.Rating
            Case PasswordStrength.Verdict.VeryWeak : Return 1
            Case PasswordStrength.Verdict.Weak : Return 2
            Case PasswordStrength.Verdict.Fair : Return 3
            Case PasswordStrength.Verdict.Strong : Return 4
            Case Else : Return 5
        End Select
    End Function

    ''' <summary>
    ''' Neutral, and any status not listed, draws in the border colour. That is how an empty
    ''' password's meter looks.
    ''' </summary>
    Private Function MeterColour(status As ThemeManager.StatusKind) As Color
        Dim theme = ThemeManager.Current
        Select Case status
            Case ThemeManager.StatusKind.Danger : Return theme.DangerText
            Case ThemeManager.StatusKind.Warning : Return theme.WarningText
            Case ThemeManager.StatusKind.Success : Return theme.SuccessText
            Case Else : Return theme.Border
        End Select
    End Function

    ''' <summary>
    ''' VeryWeak and Weak share Danger. Fair is Warning, any higher verdict is Success, and an empty
    ''' password is Neutral regardless of rating.
    ''' </summary>
    Private Function StatusFor(result As PasswordStrength.Analysis) As ThemeManager.StatusKind
        If result.Length = 0 Then Return ThemeManager.StatusKind.Neutral

        Select Case result.Rating
            Case PasswordStrength.Verdict.VeryWeak, PasswordStrength.Verdict.Weak
                Return ThemeManager.StatusKind.Danger
            Case PasswordStrength.Verdict.Fair
                Return ThemeManager.StatusKind.Warning
            Case Else
                Return ThemeManager.StatusKind.Success
        End Select
    End Function

    Private Sub SetPassword(value As String)
        ' Turns Nothing into an empty string, so the .Length checks elsewhere never meet a null.
        _password = If(value, "")
        RenderPassword()
        UpdateAnalysis()
    End Sub

    ''' <summary>
    ''' When hidden, the box shows one bullet per character ("abc" shows "●●●") and becomes
    ''' read-only, so bullets can never be edited back into _password. The Finally block clears
    ''' _rendering even if styling throws.
    ''' </summary>
    Private Sub RenderPassword()
        _rendering = True
        Try
            Dim showing As Boolean = CheckShow.Checked
            TextPassword.ReadOnly = Not showing
            TextPassword.Text = If(showing, _password, New String("●"c, _password.Length))
            ColourPassword(showing)
        Finally
            _rendering = False
        End Try
    End Sub

    ''' <summary>
    ''' Centres and colours the whole text, then puts the caret at the end. The previous _rendering
    ''' value is saved and restored rather than reset to False, because RenderPassword calls this
    ''' while its own flag must stay True until its Finally block.
    ''' </summary>
    Private Sub ColourPassword(showing As Boolean)
        Dim theme = ThemeManager.Current
        Dim wasRendering As Boolean = _rendering
        _rendering = True
        Try
            TextPassword.SelectAll()
            TextPassword.SelectionAlignment = HorizontalAlignment.Center
            TextPassword.SelectionColor = If(showing, theme.TextPrimary, theme.TextSecondary)
            TextPassword.Select(TextPassword.TextLength, 0)
        Finally
            _rendering = wasRendering
        End Try
    End Sub


    ''' <summary>
    ''' Switching radios raises CheckedChanged on both the button losing the check and the one
    ''' gaining it. Acting only for the checked sender regenerates once per switch.
    ''' </summary>
    Private Sub Style_Changed(sender As Object, e As EventArgs) Handles RadioRandom.CheckedChanged, RadioMemorable.CheckedChanged, RadioPin.CheckedChanged
        Dim radio = TryCast(sender, RadioButton)
        If radio Is Nothing OrElse Not radio.Checked Then Return
        ShowOptionsForKind()
        GeneratePassword()
    End Sub

    Private Sub TrackLength_ValueChanged(sender As Object, e As EventArgs) Handles TrackLength.ValueChanged
        ChipLength.Text = TrackLength.Value.ToString()
        GeneratePassword()
    End Sub

    ''' <summary>
    ''' The hint quotes a bit count that depends on the word count, so it is refreshed along with
    ''' the password.
    ''' </summary>
    Private Sub TrackWords_ValueChanged(sender As Object, e As EventArgs) Handles TrackWords.ValueChanged
        ChipWords.Text = TrackWords.Value.ToString()
        UpdateHint()
        GeneratePassword()
    End Sub

    Private Sub TrackPin_ValueChanged(sender As Object, e As EventArgs) Handles TrackPin.ValueChanged
        ChipPin.Text = TrackPin.Value.ToString()
        GeneratePassword()
    End Sub

    Private Sub Options_Changed(sender As Object, e As EventArgs) Handles _
        ToggleNumbers.CheckedChanged, ToggleSymbols.CheckedChanged, ToggleAmbiguous.CheckedChanged,
        ToggleCapitalize.CheckedChanged, ToggleAddNumber.CheckedChanged, ComboSeparator.SelectedIndexChanged
        GeneratePassword()
    End Sub

    Private Sub ButtonGenerate_Click(sender As Object, e As EventArgs) Handles ButtonGenerate.Click
        GeneratePassword()
    End Sub


    ''' <summary>
    ''' Edits only reach here while the password is shown, since the box is read-only otherwise.
    ''' ColourPassword moves the caret to the end, so the caret position is saved first and
    ''' restored, letting typing mid-word continue where it was.
    ''' </summary>
    Private Sub TextPassword_TextChanged(sender As Object, e As EventArgs) Handles TextPassword.TextChanged
        If _rendering Then Return

        _password = TextPassword.Text
        UpdateAnalysis()
        Dim caret As Integer = TextPassword.SelectionStart
        ColourPassword(True)
        TextPassword.Select(caret, 0)
    End Sub

    Private Sub TextPassword_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextPassword.KeyPress
        ' Marks Enter as handled so the key never arrives at the box as input.
        If e.KeyChar = ChrW(Keys.Enter) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Switches between plain and masked display of the same _password. It does not regenerate.
    ''' </summary>
    Private Sub CheckShow_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShow.CheckedChanged
        RenderPassword()
    End Sub


    ''' <summary>
    ''' Stop then Start restarts the 1500 ms interval, so repeated clicks keep "Copied" visible for
    ''' 1.5 s after the last click.
    ''' </summary>
    Private Sub ButtonCopy_Click(sender As Object, e As EventArgs) Handles ButtonCopy.Click
        If _password.Length = 0 Then Return

        If ClipboardHelper.TrySetText(_password) Then
            ButtonCopy.Text = "Copied"
            _copyResetTimer.Stop()
            _copyResetTimer.Start()
        Else
            MessageBox.Show(Me, "The clipboard is being used by another program. Please try again.",
                            "Passwords", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub CopyResetTimer_Tick(sender As Object, e As EventArgs) Handles _copyResetTimer.Tick
        ' Stopping on the first tick makes the timer fire only once per copy.
        _copyResetTimer.Stop()
        ButtonCopy.Text = "Copy"
    End Sub


    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub


    ''' <summary>
    ''' Memorable bits are words × log2(list size). For example, a 1024-word list gives 10 bits per
    ''' word, so 4 words show as "40 bits". The N0 format rounds to a whole number with group
    ''' separators.
    ''' </summary>
    Private Sub UpdateHint()
        Select Case SelectedKind()
            Case PasswordGenerator.PasswordKind.Memorable
                Dim bits As Double = TrackWords.Value * Math.Log(PasswordGenerator.WordListSize, 2)
                _hintBody = $"Words come from a {PasswordGenerator.WordListSize}-word list — strong, and easy to read " &
                            "back over the phone." & vbCrLf & vbCrLf &
                            $"{TrackWords.Value} words is about {bits:N0} bits if an attacker knows the pattern, below " &
                            "the times shown. Add words to raise both."
            Case PasswordGenerator.PasswordKind.Pin
                _hintBody = "Digits only. Fine where guesses are limited — a phone lock, a card reader, an alarm panel." & vbCrLf & vbCrLf &
                            "Far too weak for anything online, where an attacker can keep guessing."
            Case Else
                _hintBody = "Letters are always included; numbers and symbols are optional." & vbCrLf & vbCrLf &
                            "Every character comes from Windows' cryptographic random number generator. " &
                            "Length matters most — each extra character multiplies an attacker's work."
        End Select

        ' New text changes the body height, so the sections below must be re-measured and moved.
        LayoutHintSections()
    End Sub


    ''' <summary>
    ''' Applies the colours this form sets itself from ThemeManager.Current. It ends by restyling
    ''' the password text, whose colour is set on the selected text and so is not refreshed by
    ''' ForeColor alone.
    ''' </summary>
    Private Sub ApplyThemeExtras()
        Dim theme = ThemeManager.Current
        PanelHint.BackColor = theme.WindowBack
        TableTimes.BackColor = Color.Transparent
        LabelBuildTitle.ForeColor = theme.Accent
        MeterStrength.Invalidate()
        LabelStrengthTitle.ForeColor = theme.Accent
        LabelBreachTitle.ForeColor = theme.Accent
        For Each divider In {Divider1, Divider2}
            divider.BackColor = theme.Border
        Next
        TextPassword.BackColor = theme.SurfaceAlt
        TextPassword.ForeColor = theme.TextPrimary
        ColourPassword(CheckShow.Checked)
    End Sub

    Private Sub OnThemeChanged()
        ApplyThemeExtras()
        ' The hint card is drawn in Paint from the current theme, so it needs a repaint to pick up
        ' the new colours.
        PanelHint.Invalidate()
    End Sub

    Private Sub LayoutHintSections()
        If PanelHint.Width <= 0 Then Return

        ' Measures with the same width (panel width minus the 20 px left inset and a 16 px right
        ' margin), font and flags as PanelHint_Paint, so the measured height matches the drawn
        ' text. A panel with no width yet is skipped.
        Dim textWidth As Integer = PanelHint.Width - 20 - 16
        Using bodyFont As New Font("Segoe UI", 9.75!)
            _hintBodyHeight = TextRenderer.MeasureText(_hintBody, bodyFont, New Size(textWidth, Integer.MaxValue),
                                                       TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding).Height
        End Using

        ' The strength title should sit 20 px below the body, which starts at y 44. With a body
        ' height of 60 the target is 124. If the title sits at 140, shift is -16, and every listed
        ' control moves up 16, keeping their spacing.
        Dim shift As Integer = CInt((44 + _hintBodyHeight + 20) - LabelStrengthTitle.Top)

        If shift <> 0 Then
            For Each child As Control In New Control() {LabelStrengthTitle, TableTimes, LabelBreachTitle, ButtonBreachCheck,
                                                        LabelPoweredBy, LabelBreachResult, LabelCaution}
                child.Top += shift
            Next
        End If

        PanelHint.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws the rounded card, a 6 px accent stripe on its left edge, the heading at y 16 and the
    ''' body at y 44. The 44 matches LayoutHintSections. The rectangle is one pixel smaller than the
    ''' panel, so the outline stays inside the client area.
    ''' </summary>
    Private Sub PanelHint_Paint(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim theme = ThemeManager.Current
        Dim tip = New Rectangle(0, 0, PanelHint.Width - 1, PanelHint.Height - 1)

        ' The edge blend weight is larger than the fill's in both themes, and dark themes use
        ' larger weights than light ones.
        Dim fill As Color = ShapePainter.Blend(theme.Accent, theme.WindowBack, If(theme.IsDark, 0.24, 0.14))
        Dim edge As Color = ShapePainter.Blend(theme.Accent, theme.WindowBack, If(theme.IsDark, 0.5, 0.34))
        Using cardPath = ShapePainter.RoundedPath(tip, 12)
            Using brush As New SolidBrush(fill)
                g.FillPath(brush, cardPath)
            End Using
            Using pen As New Pen(edge)
                g.DrawPath(pen, cardPath)
            End Using
        End Using

        Using stripePath = ShapePainter.RoundedPath(New Rectangle(0, 0, 6, PanelHint.Height - 1), 3)
            Using brush As New SolidBrush(theme.Accent)
                g.FillPath(brush, stripePath)
            End Using
        End Using

        Dim textWidth As Integer = PanelHint.Width - 20 - 16
        Using headingFont As New Font("Segoe UI Semibold", 11.0!, FontStyle.Bold)
            TextRenderer.DrawText(g, "Hint:", headingFont, New Rectangle(20, 16, textWidth, 24), theme.Accent,
                                  TextFormatFlags.Left Or TextFormatFlags.NoPadding)
        End Using

        Using bodyFont As New Font("Segoe UI", 9.75!)
            Dim bodyBounds As New Rectangle(20, 44, textWidth, _hintBodyHeight)
            TextRenderer.DrawText(g, _hintBody, bodyFont, bodyBounds, theme.TextPrimary,
                                  TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding)
        End Using
    End Sub


    ''' <summary>
    ''' The button stays disabled while the request runs. The password is captured before the await,
    ''' and the result is shown only if the form still exists and _password is unchanged. Otherwise
    ''' the label keeps the empty text that UpdateAnalysis set. A count of 12345 shows as "12,345".
    ''' </summary>
    Private Async Sub ButtonBreachCheck_Click(sender As Object, e As EventArgs) Handles ButtonBreachCheck.Click
        If _password.Length = 0 Then Return

        ButtonBreachCheck.Enabled = False
        LabelBreachResult.Text = "Checking against Have I Been Pwned…"
        ThemeManager.SetTextStatus(LabelBreachResult, ThemeManager.StatusKind.Neutral)

        Try
            Dim checkedPassword As String = _password
            Dim result = Await PwnedPasswordsService.CheckAsync(checkedPassword)

            If IsDisposed Then Return
            ' The password may have changed while the request was pending; the result belongs to the old one.
            If checkedPassword <> _password Then Return

            If Not result.Completed Then
                LabelBreachResult.Text = result.Problem
                ThemeManager.SetTextStatus(LabelBreachResult, ThemeManager.StatusKind.Warning)
            ElseIf result.Count > 0 Then
                LabelBreachResult.Text = $"Found in {result.Count:N0} known breaches — do not use this password."
                ThemeManager.SetTextStatus(LabelBreachResult, ThemeManager.StatusKind.Danger)
            Else
                LabelBreachResult.Text = "Not found in any known breach."
                ThemeManager.SetTextStatus(LabelBreachResult, ThemeManager.StatusKind.Success)
            End If
        Finally
            ' Runs on every exit path, including the early returns, so the button comes back
            ' unless the form has been disposed.
            If Not IsDisposed Then ButtonBreachCheck.Enabled = True
        End Try
    End Sub

End Class
