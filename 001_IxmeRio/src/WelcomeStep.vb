''' <summary>
''' First wizard page - a friendly, low-text orientation that explains what
''' the assistant is for and what it is about to ask.
''' </summary>
Friend Class WelcomeStep
    Inherits WizardStep

    Public Sub New()
        ' One large card carrying the whole page.
        NewCard(DefaultCardWidth)

        Dim icon = AddIcon(ServiceIcon.ServiceGlyph.Setup)
        ' Overrides the shared IconTop of 30. This page never calls CenterContent, so these
        ' absolute tops are the final layout.
        icon.Top = 62

        AddBody("ValdeTia Support is a free utility that helps keep your device up to date, watches its health, and keeps you informed.",
                top:=177, height:=48)
        AddBody("Setup takes a minute and will ask about getting your device online, when the warranty expires, which tools System Upkeep should open, and whether to use dark mode.",
                top:=241, height:=68)
        ' An explicit font and muted:=False give this closing line the heading theme role
        ' instead of the muted body style.
        AddLine("Let's get started — click Next.",
                top:=333, height:=28, font:=New Font("Segoe UI", 11, FontStyle.Bold), muted:=False)
    End Sub

    Friend Overrides ReadOnly Property Heading As String
        Get
            Return "Welcome to ValdeTia Support"
        End Get
    End Property

    Friend Overrides ReadOnly Property Subheading As String
        Get
            Return "Let's set your device up."
        End Get
    End Property

End Class
