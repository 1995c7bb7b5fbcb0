Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D

''' <summary>
''' Shown during setup when the Windows drive is BitLocker encrypted, so the
''' owner can keep a copy of the recovery key.
'''
''' The body is two option cards. "Save a Copy" is the recommended choice,
''' while "Print It" is there for anyone who would only ever trust a piece of
''' paper. The footer carries the opt-out, so declining is always one
''' deliberate step away.
'''
''' <see cref="Choice"/> reports what the owner picked.
''' </summary>
Friend Class RecoveryKeyPromptForm
    Inherits Form

    ''' <summary>The owner's decision once the dialog closes. Esc / X leaves it
    ''' at <see cref="PromptChoice.Dismissed"/>.</summary>
    Friend Enum PromptChoice
        ''' <summary>
        ''' Zero is the default, so Choice stays Dismissed when the window is closed with X, because
        ''' no handler ever sets it.
        ''' </summary>
        Dismissed = 0
        Save
        PrintIt
        Decline
    End Enum
    Friend Choice As PromptChoice = PromptChoice.Dismissed

    Private Const CardWidth As Integer = 512
    Private Const CardHeight As Integer = 84
    Private Const AccentStripe As Integer = 4

    Private ReadOnly _cards As New List(Of Panel)

    Public Sub New()
        Text = "IXRORIO | Encryption Recovery Key"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(560, 420)
        Font = New Font("Segoe UI", 9.75!)

        ' If the icon cannot be extracted, the dialog still opens with the default icon.
        Try : Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath) : Catch : End Try

        Dim title As New Label With {.Text = "This Drive Is Encrypted",
            .Font = New Font("Segoe UI", 15.0!, FontStyle.Bold),
            .Location = New Point(24, 20), .Size = New Size(CardWidth, 32),
            .TextAlign = ContentAlignment.MiddleCenter, .Tag = "theme:heading"}
        Dim explain As New Label With {
            .Text = "Windows can ask for a recovery key after a repair, a hardware change or a failed start-up.",
            .Font = New Font("Segoe UI", 10.0!), .Location = New Point(24, 66),
            .Size = New Size(CardWidth, 22), .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"}
        Dim consequence As New Label With {
            .Text = "Without it, the files on this PC cannot be recovered. Keep a copy somewhere else.",
            .Font = New Font("Segoe UI", 10.0!), .Location = New Point(24, 92),
            .Size = New Size(CardWidth, 22), .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"}

        Dim saveCard = BuildOptionCard(ServiceIcon.ServiceGlyph.Key, "Save a Copy",
            "Writes the key to a text file. Put it on a USB stick or in your email — not on this PC.",
            New Point(24, 140), True, Sub()
                                           Choice = PromptChoice.Save
                                           ' Save and Print both return OK, so callers must read
                                           ' Choice to tell them apart.
                                           DialogResult = DialogResult.OK
                                           Close()
                                       End Sub)

        Dim printCard = BuildOptionCard(ServiceIcon.ServiceGlyph.Document, "Print It",
            "Sends the key to a printer so you have it on paper, away from the computer.",
            New Point(24, 236), False, Sub()
                                           Choice = PromptChoice.PrintIt
                                           DialogResult = DialogResult.OK
                                           Close()
                                       End Sub)

        Dim later As New Label With {
            .Text = "You can do this later from the Backup page, under Save Recovery Key.",
            .Font = New Font("Segoe UI", 8.75!), .Location = New Point(24, 336),
            .Size = New Size(340, 34), .Tag = "theme:muted"}

        Dim decline As New Button With {
            .Text = "No Thanks", .Font = New Font("Segoe UI", 9.75!),
            .Location = New Point(406, 336), .Size = New Size(130, 32)}
        AddHandler decline.Click, Sub()
                                      Choice = PromptChoice.Decline
                                      ' Decline and Escape both return Cancel; only Choice
                                      ' separates a deliberate "No Thanks" from a dismissal.
                                      DialogResult = DialogResult.Cancel
                                      Close()
                                  End Sub

        Dim declineNote As New Label With {.Text = "You won't be asked again.",
            .Font = New Font("Segoe UI", 8.25!), .Location = New Point(406, 372),
            .Size = New Size(130, 18), .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"}

        Controls.Add(title)
        Controls.Add(explain)
        Controls.Add(consequence)
        Controls.Add(saveCard)
        Controls.Add(printCard)
        Controls.Add(later)
        Controls.Add(decline)
        Controls.Add(declineNote)

        ' Without KeyPreview, Escape would go to the focused child control, for example the No
        ' Thanks button, and OnKeyDown would never see it.
        KeyPreview = True
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Escape Then
            Choice = PromptChoice.Dismissed
            DialogResult = DialogResult.Cancel
            Close()
        End If
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' The theme is applied in OnLoad, once the child controls exist, and the cards are
        ' repainted straight away so they show the current colours on first display.
        ThemeManager.Register(Me)
        RepaintCards()
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        ' ThemeChanged is shared, so without this unhook it would keep a reference to the closed
        ' dialog and keep calling into it.
        AddHandler Disposed, AddressOf Unwire
    End Sub

    Private Sub OnThemeChanged()
        ' Guards against a ThemeChanged raised after disposal but before Unwire has run.
        If IsDisposed Then Return
        RepaintCards()
    End Sub

    Private Sub RepaintCards()
        For Each y In _cards : y.Invalidate() : Next
    End Sub

    ''' <summary>
    ''' One full-width option as a bordered card — soft accent hairline, a
    ''' warm accent stripe down the left, accent tint when hovered and a filled
    ''' tint when it is the recommended choice.
    ''' </summary>
    Private Function BuildOptionCard(glyph As ServiceIcon.ServiceGlyph, title As String,
                                     description As String, location As Point,
                                     recommended As Boolean, chosen As Action) As Panel
        Dim card As New Panel With {
            .Location = location,
            .Size = New Size(CardWidth, CardHeight),
            .Cursor = Cursors.Hand,
            .Tag = "theme:static"}
        Dim hovering As Boolean = False

        Dim icon As New ServiceIcon() With {
            .Location = New Point(20, 22),
            .Size = New Size(40, 40),
            .Glyph = glyph,
            .Cursor = Cursors.Hand}

        Dim heading As New Label With {.Text = title,
            .Font = New Font("Segoe UI", 11.0!, FontStyle.Bold),
            .Location = New Point(74, 16), .AutoSize = True,
            .Cursor = Cursors.Hand, .Tag = "theme:heading"}

        Dim blurb As New Label With {.Text = description,
            .Font = New Font("Segoe UI", 9.0!), .Location = New Point(74, 42),
            .Size = New Size(400, 34), .Cursor = Cursors.Hand, .Tag = "theme:muted"}

        Dim chevron As New Label With {.Text = ChrW(8250),
            .Font = New Font("Segoe UI", 18.0!, FontStyle.Bold),
            .Location = New Point(476, 26), .Size = New Size(20, 32),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Cursor = Cursors.Hand, .Tag = "theme:muted"}

        card.Controls.Add(icon)
        card.Controls.Add(heading)
        card.Controls.Add(blurb)
        card.Controls.Add(chevron)

        ' The lambda captures the hovering variable itself, not its value, so every repaint reads
        ' the latest hover state.
        AddHandler card.Paint, Sub(sender, e) PaintCard(card, e, recommended, hovering)

        ' Hover must also track the inner labels so the tint stays put when the
        ' pointer crosses them (each is a separate window that would otherwise
        ' cancel the parent's hover state). Hovering turns the rim toward the
        ' accent and lifts the tint.
        Dim wire As Action(Of Control) =
            Sub(target As Control)
                AddHandler target.MouseEnter, Sub(sender, e)
                                                  hovering = True
                                                  card.Invalidate()
                                              End Sub
                AddHandler target.MouseLeave, Sub(sender, e)
                                                  ' MouseLeave also fires when the pointer moves from
                                                  ' the card onto one of its own labels, or from a
                                                  ' label back to the card. Clearing hover only when
                                                  ' the pointer is outside the card's bounds keeps the
                                                  ' tint steady.
                                                  If Not card.ClientRectangle.Contains(card.PointToClient(Control.MousePosition)) Then
                                                      hovering = False
                                                      card.Invalidate()
                                                  End If
                                              End Sub
                ' Clicking the icon, either label or the chevron chooses the option too, not just
                ' the card's background.
                AddHandler target.Click, Sub(sender, e) chosen()
            End Sub
        wire(card)
        ' Only children already added are wired, so any control added to the card after this loop
        ' gets no hover or click handling.
        For Each child As Control In card.Controls
            wire(child)
        Next

        _cards.Add(card)
        Return card
    End Function

    Private Shared Sub PaintCard(card As Panel, e As PaintEventArgs,
                                 recommended As Boolean, hovering As Boolean)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim t = ThemeManager.Current

        ' One pixel is taken off each side so the 1 px rim on the right and bottom edges falls
        ' inside the client area instead of being clipped.
        Dim rect = New Rectangle(0, 0, card.Width - 1, card.Height - 1)
        ' Soft gradations only: a faint accent wash rising with recommendation
        ' and hover, a gentle rim that warms toward accent when engaged.
        Dim tint As Double = 0.0
        ' Tint weights for Blend: recommended alone gives 0.18 dark / 0.10 light, hover alone 0.12
        ' / 0.08, and both together 0.30 / 0.18.
        If recommended Then tint += If(t.IsDark, 0.18, 0.1)
        If hovering Then tint += If(t.IsDark, 0.12, 0.08)
        ' With no tint the Blend call is skipped and the plain surface colour is used.
        Dim fill As Color = If(tint > 0, ShapePainter.Blend(t.Accent, t.Surface, tint), t.Surface)
        Dim rim As Color = ShapePainter.Blend(t.Accent, t.Surface, If(hovering, 0.55, 0.28))
        Using shape = ShapePainter.RoundedPath(rect, 10),
              brush = New SolidBrush(fill),
              pen = New Pen(rim)
            g.FillPath(brush, shape) : g.DrawPath(pen, shape)
        End Using

        ' Warm accent stripe down the leading edge.
        Using stripe = ShapePainter.RoundedPath(
                    New Rectangle(0, 0, AccentStripe + 2, card.Height - 1), 3),
              accent = New SolidBrush(t.Accent)
            g.FillPath(accent, stripe)
        End Using
    End Sub

    Private Sub Unwire(sender As Object, e As EventArgs)
        RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
    End Sub

End Class
