''' <summary>
''' PrinterDriversForm - a minimal child page: printer manufacturer
''' drivers, one button per vendor, each a link out to that maker's
''' own download page. Calsarex does not host vendor installers - the
''' model-specific driver lives on the manufacturer's support site.
''' </summary>
''' <remarks>
''' A small Form built in code, themed through ThemeManager on load.
''' It holds six vendor buttons, a help pane, and two buttons that open
''' the system's printer pages.
''' </remarks>
Friend Class PrinterDriversForm
  Inherits Form

  Private ReadOnly _hint As HintBox

  ' What the help pane says about where a driver comes from.
  Private Const HintBody As String = _
    "Pick the make of the printer, not the make of the computer." & vbCrLf & vbCrLf & _
    "The maker's page will ask for the printer's model number — it's usually on a label on the printer itself." & vbCrLf & vbCrLf & _
    "Each button opens that manufacturer's own website in your browser." & vbCrLf & vbCrLf & _
    "For a printer already set up on this PC, Printers & Scanners is often all you need."

  ' The vendor set, each at its maker's official driver page.
  Private Shared ReadOnly Vendors As (Caption As String, Url As String)() = { _
    ("HP®", "https://support.hp.com/us-en/drivers/printers"), _
    ("Epson®", "https://epson.com/Support/sl/s"), _
    ("Brother®", "https://www.brother-usa.com/brother-support/driver-downloads"), _
    ("Canon®", "https://www.usa.canon.com/internet/portal/us/home/support/drivers-downloads"), _
    ("Kodak®", "https://www.kodak.com/en/consumer/page/support"), _
    ("Dell®", "https://www.dell.com/support/home/en-us?app=drivers&c=us&l=en&~ck=mn")}

  Public Sub New()
    ' Build the UI in code so the page stays self-contained.
    Text = "IXRORIO | Printer Drivers"
    FormBorderStyle = FormBorderStyle.FixedSingle
    MaximizeBox = False
    MinimizeBox = False
    ShowInTaskbar = False
    StartPosition = FormStartPosition.CenterScreen
    ClientSize = New Size(720, 432)
    Font = New Font("Segoe UI", 9.75!)
    Try
      ' If extracting the icon fails, the form keeps its inherited icon.
      Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
    Catch
      ' Leave the inherited icon in place.
    End Try

    Dim heading As New Label With {.Text = "Printer Manufacturer's Drivers", _
      .Font = New Font("Segoe UI", 13.5!, FontStyle.Bold), _
      .Location = New Point(16, 16), .Size = New Size(688, 34), _
      .TextAlign = ContentAlignment.MiddleCenter}
    heading.Tag = "theme:heading"
    Dim intro As New Label With {.Text = "Open a printer maker's driver download page.", _
      .Font = New Font("Segoe UI", 9.75!), _
      .Location = New Point(20, 92), .Size = New Size(330, 36)}
    intro.Tag = "theme:muted"
    ' Two-wide grid of the six maker buttons along the left, the help pane to the right.
    For i As Integer = 0 To Vendors.Length - 1
      ' Two columns at 170 px steps and rows at 62 px steps. Vendor 5 sits at column 1, row 2,
      ' which is (190, 264) and ends at y 312, above the bottom buttons at y 378.
      Dim col As Integer = i Mod 2
      Dim row As Integer = i \ 2
      ' A local declared inside the loop body is a fresh variable on each pass, so each Click
      ' handler keeps its own caption and URL.
      Dim vendor = Vendors(i)
      Dim vendorButton As New Button With {.Text = vendor.Caption, _
        .Font = New Font("Segoe UI", 9.75!), _
        .Location = New Point(20 + col * 170, 140 + row * 62), .Size = New Size(160, 48)}
      AddHandler vendorButton.Click, Sub() OpenVendor(vendor.Caption, vendor.Url)
      Controls.Add(vendorButton)
    Next
    ' MaximumSize caps the pane at y 88 + 278 = 366, keeping it above the bottom button row.
    _hint = New HintBox With {.Location = New Point(372, 88), .Width = 332, _
      .MaximumSize = New Size(332, 278)}
    _hint.Body = HintBody
    ' For a printer already installed, two buttons open the system's
    ' own printer pages.
    Dim settingsButton As New Button With {.Text = "Printers && Scanners", _
      .Font = New Font("Segoe UI", 9.75!), _
      .Location = New Point(20, 378), .Size = New Size(175, 34)}
    settingsButton.Tag = "theme:accent"
    AddHandler settingsButton.Click, Sub() SystemToolsService.OpenPrintersSettings()
    Dim devicesButton As New Button With {.Text = "Devices && Printers", _
      .Font = New Font("Segoe UI", 9.75!), _
      .Location = New Point(203, 378), .Size = New Size(160, 34)}
    AddHandler devicesButton.Click, Sub() SystemToolsService.OpenDevicesAndPrinters()
    Dim close As New Button With {.Text = "Close", _
      .Font = New Font("Segoe UI", 9.75!), _
      .Location = New Point(622, 378), .Size = New Size(82, 34), _
      .DialogResult = DialogResult.Cancel}

    Controls.Add(heading)
    Controls.Add(intro)
    Controls.Add(_hint)
    Controls.Add(settingsButton)
    Controls.Add(devicesButton)
    Controls.Add(close)
    CancelButton = close
  End Sub

  Protected Overrides Sub OnLoad(ByVal e As EventArgs)
    MyBase.OnLoad(e)
    ' Register runs on load, after the constructor has added every control and set its theme Tag.
    ThemeManager.Register(Me)
  End Sub

  Private Sub OpenVendor(ByVal vendorName As String, ByVal url As String)
    Dim answer = MessageBox.Show(Me, _
      "You are leaving BriroVel and opening " & vendorName & "'s website:" & _
      vbCrLf & vbCrLf & url & vbCrLf & vbCrLf & "Continue?", _
      "BriroVel", _
      MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    ' Nothing opens unless the user answers Yes.
    If answer <> DialogResult.Yes Then Return
    Try
      ProcessRunner.OpenUrl(url)
    Catch ex As Exception
      MessageBox.Show(Me, "That page could not be opened.", "Printer Drivers", _
        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Try
  End Sub
End Class
