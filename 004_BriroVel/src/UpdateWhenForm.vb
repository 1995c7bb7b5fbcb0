Imports System.Drawing.Drawing2D

''' <summary>
''' Asks the user whether to install a freshly-downloaded update right now
''' (closing the app) or later (next time the app is opened). Two tall,
''' interactive choice cards rather than plain buttons.
'''
''' <see cref="InstallNow"/> is only meaningful when the dialog is closed
''' with DialogResult.OK.
''' </summary>
Partial Friend Class UpdateWhenForm

    Friend InstallNow As Boolean

    ''' <summary>
    ''' 24 px margin plus 512 plus 24 px margin matches the 560 px client width.
    ''' </summary>
    Private Const CardWidth As Integer = 512
    Private Const CardHeight As Integer = 84
    Private Const AccentStripe As Integer = 4

    Private ReadOnly _cards As New List(Of Panel)

    Public Sub New()
        Text = "IXRORIO | Install Update"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ' The later card ends at y 334 and Cancel at 382, both inside the 396 px height.
        ClientSize = New Size(560, 396)
        Font = New Font("Segoe UI", 9.75F)

        Try
            ' If the icon cannot be extracted, the form keeps its default icon.
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        Dim heading As New Label With {
            .Text = "BriroVel Update",
            .Font = New Font("Segoe UI", 15.0F, FontStyle.Bold),
            .Location = New Point(24, 20),
            .Size = New Size(CardWidth, 32),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:heading"
        }

        Dim subheading As New Label With {
            .Text = "Calsarex Computers has released a new version of BriroVel.",
            .Font = New Font("Segoe UI", 10.0F),
            .Location = New Point(24, 70),
            .Size = New Size(CardWidth, 22),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"
        }

        Dim choiceHint As New Label With {
            .Text = "Choose when to install it.",
            .Font = New Font("Segoe UI", 10.0F),
            .Location = New Point(24, 104),
            .Size = New Size(CardWidth, 22),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"
        }

        Dim nowCard = BuildOptionCard(
            ServiceIcon.ServiceGlyph.Upgrade,
            "Update Now",
            "Closes BriroVel and installs straight away.",
            New Point(24, 154),
            recommended:=True,
            chosen:=
                Sub()
                    ' Set before the dialog result so InstallNow is valid whenever the caller sees
                    ' OK; Cancel leaves it at its default False.
                    InstallNow = True
                    DialogResult = DialogResult.OK
                    Close()
                End Sub
        )

        Dim laterCard = BuildOptionCard(
            ServiceIcon.ServiceGlyph.Setup,
            "Install When IXRORIO Next Opens",
            "Leaves this PC alone now, and installs the next time the app is opened.",
            New Point(24, 250),
            recommended:=False,
            chosen:=
                Sub()
                    InstallNow = False
                    DialogResult = DialogResult.OK
                    Close()
                End Sub
        )

        Dim cancelBtn As New Button With {
            .Text = "Cancel",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(446, 352),
            .Size = New Size(90, 30),
            .DialogResult = DialogResult.Cancel
        }

        Controls.Add(heading)
        Controls.Add(subheading)
        Controls.Add(choiceHint)
        Controls.Add(nowCard)
        Controls.Add(laterCard)
        Controls.Add(cancelBtn)

        ' Escape maps to Cancel as well.
        CancelButton = cancelBtn
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
        RepaintCards()
        ' Removed again on Disposed so the subscription does not outlive the form and repaint
        ' disposed cards.
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        AddHandler Disposed,
                   Sub()
                       RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
                   End Sub
    End Sub

    Private Sub OnThemeChanged()
        If IsDisposed Then Return
        RepaintCards()
    End Sub

    Private Sub RepaintCards()
        For Each card In _cards
            card.Invalidate()
        Next
    End Sub

    ''' <summary>
    ''' Builds one of the two big choice cards — an icon, a title and a short
    ''' description, on an owner-drawn flat background — wires its own hover
    ''' state and click behaviour, and returns the finished <see cref="Panel"/>.
    ''' </summary>
    Private Function BuildOptionCard(glyph As ServiceIcon.ServiceGlyph, title As String, description As String, location As Point, recommended As Boolean, chosen As Action) As Panel
        Dim card As New Panel With {
            .Location = location,
            .Size = New Size(CardWidth, CardHeight),
            .Cursor = Cursors.Hand,
            .Tag = "theme:static"
        }

        Dim icon As New ServiceIcon With {
            .Location = New Point(20, 22),
            .Size = New Size(40, 40),
            .Glyph = glyph,
            .Cursor = Cursors.Hand
        }

        Dim titleLabel As New Label With {
            .Text = title,
            .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold),
            .Location = New Point(74, 18),
            .AutoSize = True,
            .Cursor = Cursors.Hand,
            .Tag = "theme:heading"
        }

        Dim descLabel As New Label With {
            .Text = description,
            .Font = New Font("Segoe UI", 9.0F),
            .Location = New Point(74, 44),
            .Size = New Size(400, 32),
            .Cursor = Cursors.Hand,
            .Tag = "theme:muted"
        }

        Dim chevron As New Label With {
            .Text = "›",
            .Font = New Font("Segoe UI", 18.0F, FontStyle.Bold),
            .Location = New Point(476, 26),
            .Size = New Size(20, 32),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Cursor = Cursors.Hand,
            .Tag = "theme:muted"
        }

        card.Controls.Add(icon)
        card.Controls.Add(titleLabel)
        card.Controls.Add(descLabel)
        card.Controls.Add(chevron)

        ' One shared hover flag, flipped by the card and every child — otherwise
        ' moving between a child label and the bare card would flicker.
        Dim hovering As Boolean = False

        AddHandler card.Paint,
                   Sub(sender, e)
                       ' Reads the captured hovering flag at paint time, so Invalidate after
                       ' changing it is enough to redraw the new state.
                       PaintCard(card, e, recommended, hovering)
                   End Sub

        Dim hookHover As Action(Of Control) =
            Sub(target)
                AddHandler target.MouseEnter,
                           Sub()
                               hovering = True
                               card.Invalidate()
                           End Sub
                AddHandler target.MouseLeave,
                           Sub()
                               ' MouseLeave fires whenever the cursor crosses
                               ' onto a child control too; only clear the hover
                               ' state once the cursor has genuinely left the
                               ' whole card.
                               If Not card.ClientRectangle.Contains(card.PointToClient(MousePosition)) Then
                                   hovering = False
                                   card.Invalidate()
                               End If
                           End Sub
                ' Clicks on a child do not reach the panel, so every child gets its own Click
                ' handler, making the whole card choose the option.
                AddHandler target.Click, Sub() chosen()
            End Sub

        hookHover(card)
        ' Only children already added get hover and click handlers, so any child must be added to
        ' the card before this loop.
        For Each child As Control In card.Controls
            hookHover(child)
        Next

        ' Kept so a theme change can repaint every card.
        _cards.Add(card)
        Return card
    End Function

    ''' <summary>
    ''' Strokes a "squircle" card and lights up a thick accent stripe down the
    ''' left edge; the card is filled slightly with the accent colour when it
    ''' is the recommended option or the cursor is over it. Never touches the
    ''' card's own <see cref="Control.BackColor"/>.
    ''' </summary>
    Private Shared Sub PaintCard(card As Panel, e As PaintEventArgs, recommended As Boolean, hovering As Boolean)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim theme = ThemeManager.Current
        ' One pixel narrower and shorter so the 1 px stroke on the right and bottom edges lands
        ' inside the client area (0 to 511 by 0 to 83 for a 512 by 84 card).
        Dim bounds As New Rectangle(0, 0, card.Width - 1, card.Height - 1)

        ' Tints add up: recommended and hovered reach 0.30 on dark and 0.18 on light, still within
        ' the 0 to 1 range Blend needs.
        Dim tint As Double = 0.0
        If recommended Then tint += If(theme.IsDark, 0.18, 0.1)
        If hovering Then tint += If(theme.IsDark, 0.12, 0.08)

        Dim fillColor As Color = If(tint > 0.0, Blend(theme.Accent, theme.Surface, tint), theme.Surface)
        Dim borderColor As Color = Blend(theme.Accent, theme.Surface, If(hovering, 0.55, 0.28))

        ' Body with a hairline border, both in the same squircle path.
        Using path = Rounded(bounds, 10)
            Using fill As New SolidBrush(fillColor)
                g.FillPath(fill, path)
            End Using
            Using border As New Pen(borderColor)
                g.DrawPath(border, path)
            End Using
        End Using

        ' Straight, full-height accent stripe on the left, drawn on top of the
        ' body with no outline of its own.
        Using stripePath = Rounded(New Rectangle(0, 0, AccentStripe + 2, card.Height - 1), 3)
            Using stripe As New SolidBrush(theme.Accent)
                g.FillPath(stripe, stripePath)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Mixes each channel as fg*amount + bg*(1-amount), so amount must stay within 0 to 1 or
    ''' Color.FromArgb throws; callers pass at most 0.55. Alpha is dropped, so the result is always
    ''' opaque. Example: accent R 0 over surface R 200 at 0.3 gives 140.
    ''' </summary>
    Private Shared Function Blend(fg As Color, bg As Color, amount As Double) As Color
        Return Color.FromArgb(
            CInt(fg.R * amount + bg.R * (1.0 - amount)),
            CInt(fg.G * amount + bg.G * (1.0 - amount)),
            CInt(fg.B * amount + bg.B * (1.0 - amount)))
    End Function

    Private Shared Function Rounded(r As Rectangle, radius As Integer) As GraphicsPath
        ' Each arc's bounding square is twice the radius, so the rectangle must be at least that
        ' wide and tall. The stripe is 6 px wide (AccentStripe + 2) with radius 3, which exactly
        ' fits.
        Dim d = radius * 2
        Dim path As New GraphicsPath()
        path.AddArc(r.X, r.Y, d, d, 180, 90)
        path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function
End Class
