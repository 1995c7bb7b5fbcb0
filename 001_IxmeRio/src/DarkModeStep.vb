' Wizard page that asks whether to use dark mode. Each button click saves the choice through
' SetupSettings, switches the theme at once, marks the picked button and reports the result in a
' status label. Until a choice is made, showing the step only mirrors the stored setting.
Imports System.Drawing
Imports System.Windows.Forms

Friend Class DarkModeStep

    Inherits WizardStep

    Private ReadOnly _yes As Button
    Private ReadOnly _no As Button
    Private ReadOnly _state As Label
    ''' <summary>
    ''' Set by Choose and never cleared; once true, OnStepShown stops overwriting the status text
    ''' with the stored value.
    ''' </summary>
    Private _answered As Boolean

    Public Sub New()
        NewCard(DefaultCardWidth)
        AddIcon(ServiceIcon.ServiceGlyph.Monitor)
        AddHeadline("Would you like to use dark mode?", 104)
        AddBody("Dark mode gives ValdeTia Support a dark background instead of a light one. It can be changed at any time from the app's Options menu.", 152, 48, BodyWidth)
        _yes = NewChoice("Yes, use dark mode")
        AddHandler _yes.Click, Sub() Choose(True)
        _no = NewChoice("No, keep it light")
        AddHandler _no.Click, Sub() Choose(False)
        CenterRow(216, 16, New Control() {_yes, _no})
        _state = AddLine("", 288, 26, New Font("Segoe UI", 10.0F), True)
        CenterContent()
    End Sub

    Private Shared Function NewChoice(text As String) As Button
        Return New Button With {.Text = text, .Font = New Font("Segoe UI", 9.75F), .Size = New Size(200, 42)}
    End Function

    Private Sub Choose(useDark As Boolean)
        SetupSettings.WriteDarkMode(useDark)
        ' 'Try the theme immediately so the choice is visible as-you-go.
        ThemeManager.SetTheme(useDark)
        ' Only the button matching the choice keeps the accent tag, and the other is cleared so a
        ' changed mind moves the highlight.
        _yes.Tag = If(useDark, "theme:accent", Nothing)
        _no.Tag = If(useDark, Nothing, "theme:accent")
        ' Re-applies the theme to this step after the tags change, so both buttons are restyled to
        ' match.
        ThemeManager.Apply(Me)
        _state.Text = If(useDark, "Dark mode is on.", "Dark mode is off.")
        _answered = True
        ' Fires after every click, not just the first, so Next can react as soon as any answer
        ' exists.
        RaiseCanContinueChanged()
    End Sub

    Friend Overrides Sub OnStepShown()
        If _answered Then Exit Sub
        Dim enabled As Boolean = SetupSettings.DarkModeEnabled()
        _state.Text = If(enabled, "Dark mode is on.", "Dark mode is off.")
    End Sub

    Friend Overrides ReadOnly Property Heading As String
        Get
            Return "Dark Mode"
        End Get
    End Property

    Friend Overrides ReadOnly Property Subheading As String
        Get
            Return "Choose how ValdeTia Support should look."
        End Get
    End Property

End Class
