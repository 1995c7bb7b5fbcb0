''' <summary>
''' Holds a fixed color palette for window, navigation, text, accent, button, status and header
''' drawing, built once as a light scheme and once as a dark one. The constructor is private and the
''' two shared read-only instances are the only palettes that exist, so callers pick one of them and
''' read its colors. Both branches of the constructor assign every property, so no color is left
''' unset, and a palette never changes after shared initialization.
''' </summary>
Friend NotInheritable Class Theme
    ''' <summary>
    ''' Both palettes are created together during shared initialization, so the first access to
    ''' either one builds both.
    ''' </summary>
    Friend Shared ReadOnly LightTheme As New Theme(dark:=False)
    Friend Shared ReadOnly DarkTheme As New Theme(dark:=True)

    ''' <summary>
    ''' Copies the constructor's dark argument, so a palette can report which scheme it is.
    ''' </summary>
    Friend ReadOnly Property IsDark As Boolean

    Friend ReadOnly Property WindowBack As Color
    Friend ReadOnly Property Surface As Color
    Friend ReadOnly Property SurfaceAlt As Color
    Friend ReadOnly Property NavBack As Color
    Friend ReadOnly Property NavItemHover As Color
    Friend ReadOnly Property NavItemSelected As Color
    Friend ReadOnly Property Border As Color

    ''' <summary>
    ''' Text shades fall in contrast from primary to muted, closing in on the background. In the
    ''' dark palette they run 255, 204, 157 grey over a 32 background; in the light palette they run
    ''' 26, 93, 117 over 243.
    ''' </summary>
    Friend ReadOnly Property TextPrimary As Color
    Friend ReadOnly Property TextSecondary As Color
    Friend ReadOnly Property TextMuted As Color

    ''' <summary>
    ''' Accent pairs with AccentText for text drawn on it: near-black text on a light blue accent in
    ''' dark mode, white text on a deeper blue in light mode.
    ''' </summary>
    Friend ReadOnly Property Accent As Color
    Friend ReadOnly Property AccentHover As Color
    Friend ReadOnly Property AccentText As Color

    Friend ReadOnly Property ButtonBack As Color
    Friend ReadOnly Property ButtonHover As Color
    Friend ReadOnly Property ButtonText As Color

    ''' <summary>
    ''' Each status pairs a Back fill with a Text color of the same name. Dark mode uses dim fills
    ''' with bright text; light mode uses pale fills with saturated text.
    ''' </summary>
    Friend ReadOnly Property SuccessBack As Color
    Friend ReadOnly Property SuccessText As Color
    Friend ReadOnly Property WarningBack As Color
    Friend ReadOnly Property WarningText As Color
    Friend ReadOnly Property DangerBack As Color
    Friend ReadOnly Property DangerText As Color
    Friend ReadOnly Property LinkColor As Color

    Friend ReadOnly Property HeaderBack As Color
    Friend ReadOnly Property HeaderText As Color

    Private Sub New(dark As Boolean)
        Me.IsDark = dark

        If dark Then
            WindowBack = Color.FromArgb(32, 32, 32)
            Surface = Color.FromArgb(43, 43, 43)
            SurfaceAlt = Color.FromArgb(54, 54, 54)
            NavBack = Color.FromArgb(26, 26, 26)
            NavItemHover = Color.FromArgb(45, 45, 45)
            NavItemSelected = Color.FromArgb(60, 60, 60)
            Border = Color.FromArgb(70, 70, 70)

            TextPrimary = Color.White
            TextSecondary = Color.FromArgb(204, 204, 204)
            TextMuted = Color.FromArgb(157, 157, 157)

            Accent = Color.FromArgb(76, 194, 255)
            AccentHover = Color.FromArgb(56, 160, 214)
            AccentText = Color.FromArgb(16, 16, 16)

            ButtonBack = Color.FromArgb(55, 55, 55)
            ButtonHover = Color.FromArgb(70, 70, 70)
            ButtonText = Color.White

            SuccessBack = Color.FromArgb(57, 61, 27)
            SuccessText = Color.FromArgb(108, 203, 95)
            WarningBack = Color.FromArgb(67, 53, 25)
            WarningText = Color.FromArgb(252, 225, 0)
            DangerBack = Color.FromArgb(68, 39, 38)
            DangerText = Color.FromArgb(255, 153, 164)

            LinkColor = Color.FromArgb(99, 177, 255)

            HeaderBack = Color.FromArgb(45, 45, 45)
            HeaderText = Color.White
        Else
            WindowBack = Color.FromArgb(243, 243, 243)
            Surface = Color.White
            SurfaceAlt = Color.FromArgb(250, 250, 250)
            NavBack = Color.FromArgb(235, 235, 235)
            NavItemHover = Color.FromArgb(224, 224, 224)
            NavItemSelected = Color.FromArgb(210, 210, 210)
            Border = Color.FromArgb(217, 217, 217)

            TextPrimary = Color.FromArgb(26, 26, 26)
            TextSecondary = Color.FromArgb(93, 93, 93)
            TextMuted = Color.FromArgb(117, 117, 117)

            Accent = Color.FromArgb(0, 120, 212)
            AccentHover = Color.FromArgb(16, 110, 190)
            AccentText = Color.White

            ButtonBack = Color.FromArgb(251, 251, 251)
            ButtonHover = Color.FromArgb(240, 240, 240)
            ButtonText = Color.FromArgb(26, 26, 26)

            SuccessBack = Color.FromArgb(223, 246, 221)
            SuccessText = Color.FromArgb(15, 123, 15)
            WarningBack = Color.FromArgb(255, 244, 206)
            WarningText = Color.FromArgb(157, 93, 0)
            DangerBack = Color.FromArgb(253, 231, 233)
            DangerText = Color.FromArgb(196, 43, 28)

            LinkColor = Color.FromArgb(0, 103, 192)

            ' Unlike the dark palette, whose grey 45 header matches NavItemHover, the light header
            ' uses a blue fill instead of a surface grey.
            HeaderBack = Color.FromArgb(36, 86, 164)
            HeaderText = Color.White
        End If
    End Sub

End Class
