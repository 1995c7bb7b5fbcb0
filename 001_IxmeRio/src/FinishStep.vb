' Final wizard page summarizing saved settings. The constructor lays out one bold caption and one
' blank value label for each entry in Captions. Each time the step is shown, OnStepShown fills
' those values from SetupSettings. The checkbox state is exposed through OpenAppOnExit for the
' code that closes setup.
Imports System.Drawing
Imports System.Windows.Forms

Friend Class FinishStep

    Inherits WizardStep

    ''' <summary>
    ''' Filled in Captions order, so index 0 to 4 must stay aligned with that array: warranty, dark
    ''' mode, disk cleanup, defragment, security.
    ''' </summary>
    Private ReadOnly _values As New List(Of Label)
    Private ReadOnly _openApp As CheckBox

    ''' <summary>
    ''' Captions are right-aligned ending at x=330 and values start at x=350, leaving a 20-pixel gap
    ''' between each pair.
    ''' </summary>
    Private Const CaptionRight As Integer = 330
    Private Const ValueLeft As Integer = 350

    Private Shared ReadOnly Captions() As String =
        {"Warranty expires", "Dark mode", "Disk cleanup", "Defragment", "Security"}

    Public Sub New()
        NewCard(DefaultCardWidth)
        AddIcon(ServiceIcon.ServiceGlyph.Upgrade)
        AddHeadline("You're all set.", 104)
        AddLine("Here's what was saved for your device.", 152, 24, New Font("Segoe UI", 10.0F), True)
        ' Rows step by 28 from 192, so the last row sits at 304. After the loop y is 332, and the
        ' checkbox lands at 354.
        Dim y As Integer = 192
        For Each caption In Captions
            Surface.Controls.Add(New Label() With {
                .Text = caption & ":",
                .Font = New Font("Segoe UI", 9.75F, FontStyle.Bold),
                .Location = New Point(CaptionRight - 220, y),
                .Size = New Size(220, 24),
                .TextAlign = ContentAlignment.MiddleRight,
                .Tag = "theme:heading"})
            Dim value As New Label() With {
                .Text = "",
                .Font = New Font("Segoe UI", 9.75F),
                .Location = New Point(ValueLeft, y),
                .Size = New Size(320, 24),
                .TextAlign = ContentAlignment.MiddleLeft,
                .AutoEllipsis = True,
                .Tag = "theme:muted"}
            Surface.Controls.Add(value)
            _values.Add(value)
            y += 28
        Next
        _openApp = New CheckBox With {.Text = "Open ValdeTia Support when setup closes",
            .Font = New Font("Segoe UI", 10.0F), .AutoSize = True, .Checked = True}
        _openApp.Top = y + 22
        Surface.Controls.Add(_openApp)
        CenterContent()
    End Sub

    Friend ReadOnly Property OpenAppOnExit As Boolean
        Get
            Return _openApp.Checked
        End Get
    End Property

    Friend Overrides Sub OnStepShown()
        Dim warranty As String = SetupSettings.Read(SetupSettings.WarrantyDateKey)
        ' An empty stored date shows as (not set). The other three values simply show blank when
        ' unset, since Read falls back to an empty string.
        _values(0).Text = If(warranty.Length = 0, "(not set)", warranty)
        _values(1).Text = If(SetupSettings.DarkModeEnabled(), "On", "Off")
        _values(2).Text = SetupSettings.Read(SetupSettings.DiskUtilityKey)
        _values(3).Text = SetupSettings.Read(SetupSettings.DefragKey)
        _values(4).Text = SetupSettings.Read(SetupSettings.SecurityKey)
        ' Centers the auto-sized checkbox. For example, a 300-wide box on a 700-wide surface gets
        ' Left = (700-300)\2 = 200.
        _openApp.Left = (Surface.Width - _openApp.Width) \ 2
        CenterContent()
    End Sub

    Friend Overrides ReadOnly Property Heading As String
        Get
            Return "Setup Complete"
        End Get
    End Property

    Friend Overrides ReadOnly Property Subheading As String
        Get
            Return "Here's what was saved for your device."
        End Get
    End Property

End Class
