' Shows a log as read-only monospaced text in a resizable tool window that the text box fills
' completely; theming is applied when the form loads, and SetLog replaces the text and scrolls to
' its end.
Option Strict On
Option Explicit On

''' <summary>A themed window that shows the PC Repair log.</summary>
Friend Class RepairLogForm
    Inherits Form

    Private ReadOnly _text As TextBox

    Public Sub New(titleText As String)
        Text = titleText
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        ShowIcon = False
        MinimizeBox = False
        MaximizeBox = False
        ' With Manual, the window opens at its Location property instead of a position Windows
        ' picks.
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(440, 460)

        _text = New TextBox() With {
            .Multiline = True,
            .ReadOnly = True,
            .ScrollBars = ScrollBars.Both,
            .WordWrap = False,
            .Dock = DockStyle.Fill,
            .BorderStyle = BorderStyle.None,
            .Font = New Font("Consolas", 9.0!)
        }
        Controls.Add(_text)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
    End Sub

    ''' <summary>Fills the log and keeps the view on the newest line.</summary>
    Public Sub SetLog(logText As String)
        ' Identical text returns early, so pushing the same log again leaves the reader's scroll
        ' position alone.
        If _text.Text = logText Then Return
        _text.Text = logText
        ' Moving the caret to the end lets ScrollToCaret bring the newest line into view.
        _text.SelectionStart = _text.TextLength
        _text.ScrollToCaret()
    End Sub

End Class
