''' <summary>
''' This build of BriroVel, as the About page shows it ("Version 23.00.0826 (Build:
''' 08.21.2026.10.27a) (32) RTW") and as every update check compares it with the published build
''' (version23.txt, betaversion.txt).
''' </summary>
Friend Module AppInfo

    Friend Const VersionNumber As String = "23.00.0826"
    Friend ReadOnly Property Version As New Version(VersionNumber)
    Friend Const BuildNumber As Integer = 32
    Friend Const BuildDate As String = "08.21.2026.10.27a"
    ''' <summary>Empty for a release (RTW) build; a beta names itself here.</summary>
    Friend Const PrereleaseTag As String = ""

    ''' <summary>The shop's address on the Contact Us page, in Google Maps.</summary>
    Friend ReadOnly Property MapsUrl As String =
        "https://www.google.com/maps/search/?api=1&query=" & Uri.EscapeDataString("100 Main Street Springfield, ST 00000")

End Module
