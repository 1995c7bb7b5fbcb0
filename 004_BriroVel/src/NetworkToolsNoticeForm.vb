''' <summary>
''' One-time advisory shown before the Network tab's first repair. It centres
''' on its owner window, and it follows the theme like every other surface in
''' the app.
''' </summary>
Friend Class NetworkToolsNoticeForm
    Inherits Form

    ''' <summary>
    ''' Logical pixels at 96 DPI, scaled by LogicalToDeviceUnits. At 150% scaling, 24 becomes 36.
    ''' </summary>
    Private Const Side = 24

    Private ReadOnly _title, _message As Label
    Private ReadOnly _hint As HintBox
    Private ReadOnly _ok As Button

    Friend Sub New()
        Text = "IXRORIO | Network Tools"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Font = New Font("Segoe UI", 9.75F)
        ClientSize = New Size(480, 300)
        ' If extraction throws, the form keeps its default icon and the notice still shows.
        Try
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch ex As Exception

        End Try

        _title = New Label With {
            .Text = "Network Tools",
            .Font = New Font("Segoe UI", 13.5F, FontStyle.Bold),
            .AutoSize = False,
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:heading"
        }

        _message = New Label With {
            .Text = "These tools are here to help with internet problems, and they can cause problems if they are not used correctly.",
            .AutoSize = False
        }

        _hint = New HintBox With {
            .Title = "Before you start:",
            .Body = "Save any open work." & vbCrLf & vbCrLf &
                    "These commands briefly disconnect this computer from the network." & vbCrLf & vbCrLf &
                    "That will interrupt downloads, video calls and anything else in progress."
        }

        _ok = New Button With {
            .Text = "Got it",
            .Size = New Size(120, 34),
            .Tag = "theme:accent",
            .DialogResult = DialogResult.OK
        }
        ' DialogResult closes the form under ShowDialog; this handler also closes it when shown
        ' without it.
        AddHandler _ok.Click, Sub() Close()

        Controls.Add(_title)
        Controls.Add(_message)
        Controls.Add(_hint)
        Controls.Add(_ok)
        ' Enter and Esc both press "Got it", so every way out returns OK.
        AcceptButton = _ok
        CancelButton = _ok
    End Sub

    '' The content is measured and placed here, after the DPI scaling Windows
    '' applies at construction, so its sizes are not baked in at design size.
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
        LayoutContent()
    End Sub

    ''' <summary>
    ''' Places the paragraph around the live DPI: it wraps inside the margins and
    ''' the hint grows to fit its content, so nothing clips.
    ''' </summary>
    Private Sub LayoutContent()
        Dim sideMargin As Integer = LogicalToDeviceUnits(Side)
        Dim clientWidth = ClientSize.Width
        ' At 100% scaling the width is 480 - 24 * 2 = 432. At 150% it is 720 - 36 * 2 = 648.
        Dim contentWidth As Integer = clientWidth - sideMargin * 2

        _title.SetBounds(sideMargin, LogicalToDeviceUnits(18), contentWidth, LogicalToDeviceUnits(34))

        ' Each block is placed from the Bottom of the one above, so the order of these calls
        ' matters.
        Dim messageTop As Integer = _title.Bottom + LogicalToDeviceUnits(20)
        _message.SetBounds(sideMargin, messageTop, contentWidth, MeasuredHeight(_message, contentWidth))

        ' The width is set first so FitToContent grows the height against it. Bottom is read only
        ' afterwards.
        _hint.SetBounds(sideMargin, _message.Bottom + LogicalToDeviceUnits(18), contentWidth, _hint.Height)
        _hint.FitToContent()
        _ok.Location = New Point(clientWidth - sideMargin - _ok.Width, _hint.Bottom + LogicalToDeviceUnits(20))
        ' The width is kept and the height is recomputed to end just below the button, replacing
        ' the initial 300.
        ClientSize = New Size(clientWidth, _ok.Bottom + LogicalToDeviceUnits(18))
    End Sub

    ''' <summary>
    ''' The painted height of the wrapped text, plus a small allowance.
    ''' </summary>
    Private Function MeasuredHeight(target As Label, width As Integer) As Integer
        ' Max keeps the width at least 1. The MaxValue height lets only the width force wrapping.
        ' Two extra device pixels guard against clipping.
        Return TextRenderer.MeasureText(target.Text, target.Font, New Size(Math.Max(1, width), Integer.MaxValue),
                                        TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding).Height _
            + LogicalToDeviceUnits(2)
    End Function

End Class
