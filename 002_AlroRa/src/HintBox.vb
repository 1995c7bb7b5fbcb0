' Shows a borderless text box that paints a grey hint while empty and can complete the user's
' prefix from a candidate string, selecting the added tail. OnKeyDown records whether the last key
' deleted text, so Suggest does not re-complete what the user is erasing. Suggest sets Suppress to
' true only while it rewrites Text. Typed gives back the text without a trailing selected
' suggestion. OnTextChanged repaints only when emptiness flips, which lets WndProc draw or clear
' the hint.
Imports System.ComponentModel

NotInheritable Friend Class HintBox
    Inherits TextBox

    Private Const WmPaint As Integer = &HF

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property Hint As String = String.Empty
    Private _deleting As Boolean
    Private _wasEmpty As Boolean = True
    Friend Sub New()

        BorderStyle = BorderStyle.None
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)

        MyBase.OnKeyDown(e)
        ' The flag stays set until the next key press, so after Backspace or Delete no completion
        ' is offered until a different key arrives.
        _deleting = e.KeyCode = Keys.Back OrElse e.KeyCode = Keys.Delete
    End Sub
    Friend Sub Suggest(candidate As String)

        If _deleting Then Exit Sub
        If String.IsNullOrEmpty(candidate) Then Exit Sub
        Dim entered As String = Text
        If entered.Length = 0 Then Exit Sub
        If SelectionLength > 0 Then Exit Sub
        ' Completion applies only with the caret at the end, a longer candidate, and a
        ' case-insensitive prefix match.
        If SelectionStart <> entered.Length Then Exit Sub
        If candidate.Length <= entered.Length Then Exit Sub
        If Not candidate.StartsWith(entered, StringComparison.CurrentCultureIgnoreCase) Then Exit Sub
        ' Keeps the user's own casing for the typed part: entered "ne" with candidate "Newark"
        ' gives "ne" & "wark" = "newark".
        Dim full As String = entered & candidate.Substring(entered.Length)
        Suppress = True
        Try

            Text = full
            ' Selecting the appended tail lets the next keystroke replace it.
            SelectionStart = entered.Length
            SelectionLength = full.Length - entered.Length
        Finally
            Suppress = False
        End Try

    End Sub
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property Suppress As Boolean
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend ReadOnly Property Typed As String

        Get
            ' Strips only a selection that reaches the end: "newark" with "wark" selected returns
            ' "ne".
            If SelectionLength > 0 AndAlso SelectionStart + SelectionLength = TextLength Then Return Text.Substring(0, SelectionStart)
            Return Text
        End Get

    End Property
    Protected Overrides Sub OnTextChanged(e As EventArgs)

        MyBase.OnTextChanged(e)
        Dim isEmpty As Boolean = TextLength = 0
        ' The hint appears or disappears only when the box changes between empty and non-empty, so
        ' other edits skip the repaint.
        If isEmpty <> _wasEmpty Then Invalidate()
        _wasEmpty = isEmpty
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)

        MyBase.WndProc(m)
        If m.Msg <> WmPaint Then Exit Sub
        If TextLength > 0 OrElse Hint.Length = 0 Then Exit Sub
        ' Drawn after the base paint has finished, so the hint sits on top of the native empty
        ' box.
        Using surface As Graphics = Graphics.FromHwnd(Handle)

            TextRenderer.DrawText(surface, Hint, Font, ClientRectangle, Color.FromArgb(134, 134, 134), BackColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)
        End Using

    End Sub

End Class
