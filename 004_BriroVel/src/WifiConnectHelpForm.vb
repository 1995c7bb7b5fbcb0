''' <summary>
''' Help dialog that walks the user through joining a Wi-Fi network. It shows a title, a short intro
''' and five step labels on the left, a HintBox of tips on the right, and buttons along the bottom.
''' Two of the buttons hand off to SystemToolsService to open the network list or the Wi-Fi
''' settings. Close and Esc dismiss the dialog with Cancel. Every control sits at fixed coordinates
''' in a non-resizable 720×432 client area.
''' </summary>
Friend Class WifiConnectHelpForm
    Inherits Form

    ''' <summary>
    ''' The double line breaks leave a blank line between the three tips inside the HintBox.
    ''' </summary>
    Private Const HintBody As String =
        "Sometimes the Wi-Fi password (network key) is printed on a sticker on the router itself." & vbCrLf & vbCrLf &
        "If the network isn't in the list, check that Wi-Fi is turned on and that you're in range of the router." & vbCrLf & vbCrLf &
        "Leaving ""Connect automatically"" ticked means this PC rejoins the network on its own next time."

    Private ReadOnly _hint As HintBox

    Public Sub New()
        Text = "IXRORIO | Wi-Fi Connect Help"
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(720, 432)
        Font = New Font("Segoe UI", 9.75F)

        ' If the executable's icon can't be extracted, the failure is swallowed and the form keeps
        ' its default icon.
        Try
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        Dim title As New Label() With {
            .Text = "Wi-Fi Connect Help",
            .Font = New Font("Segoe UI", 13.5F, FontStyle.Bold),
            .Location = New Point(16, 16), .Size = New Size(688, 34),
            .TextAlign = ContentAlignment.MiddleCenter, .Tag = "theme:heading"}
        Dim intro As New Label() With {
            .Text = "Follow these steps to connect this device to a wireless network.",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(20, 92), .Size = New Size(330, 60),
            .Tag = "theme:muted"}

        Dim steps = {
            "Step 1:   Open the Windows Wi-Fi list.",
            "Step 2:   Click your Wi-Fi name.",
            "Step 3:   Click Connect automatically.",
            "Step 4:   Click Connect.",
            "Step 5:   Type in your Wi-Fi password."}
        ' Rows are 28 pixels apart starting at y 164, so the fifth step sits at 276 and ends at
        ' 300, well above the buttons at 378.
        For index = 0 To steps.Length - 1
            Dim stepLabel As New Label() With {
                .Text = steps(index), .Font = New Font("Segoe UI", 10.0F),
                .Location = New Point(20, 164 + index * 28), .Size = New Size(330, 24)}
            Controls.Add(stepLabel)
        Next

        ' MaximumSize caps the hint at 278 pixels tall, so starting at y 88 it ends by 366, above
        ' the button row. x 372 plus a width of 332 reaches 704, leaving a 16-pixel right margin.
        _hint = New HintBox() With {
            .Location = New Point(372, 88), .Width = 332,
            .MaximumSize = New Size(332, 278)}
        _hint.Body = HintBody

        Dim openWifi As New Button() With {
            .Text = "Open Wi-Fi List", .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(20, 378), .Size = New Size(175, 34), .Tag = "theme:accent"}
        AddHandler openWifi.Click, Sub() SystemToolsService.OpenAvailableNetworks()
        Dim settings As New Button() With {
            .Text = "Wi-Fi Settings", .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(203, 378), .Size = New Size(140, 34)}
        AddHandler settings.Click, Sub() SystemToolsService.OpenWifiSettings()
        Dim closeButton As New Button() With {
            .Text = "Close", .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(622, 378), .Size = New Size(82, 34),
            .DialogResult = DialogResult.Cancel}

        Controls.Add(title)
        Controls.Add(intro)
        Controls.Add(_hint)
        Controls.Add(openWifi)
        Controls.Add(settings)
        Controls.Add(closeButton)
        ' With CancelButton set, Esc clicks Close, and its DialogResult of Cancel ends the modal
        ' dialog.
        CancelButton = closeButton
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
    End Sub

End Class
