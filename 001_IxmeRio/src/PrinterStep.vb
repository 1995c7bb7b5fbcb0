' Optional wizard page offering driver download pages for six printer makers, plus a shortcut to
' the system printer settings. The constructor builds a two-by-three button grid from Vendors.
' Each click asks for confirmation before opening the maker's page, and a failed open is shown in
' a warning box instead of propagating.
Imports System.Drawing
Imports System.Windows.Forms

Friend Class PrinterStep

    Inherits WizardStep

    ''' <summary>
    ''' The grid reads exactly six entries as row*3+col. Fewer would throw an index error, and extra
    ''' entries would never get a button.
    ''' </summary>
    Private Shared ReadOnly Vendors() As (Name As String, Url As String) = {
        ("HP®", "https://support.hp.com/us-en/drivers/printers"),
        ("Epson®", "https://epson.com/Support/sl/s"),
        ("Brother®", "https://www.brother-usa.com/brother-support/driver-downloads"),
        ("Canon®", "https://www.usa.canon.com/internet/portal/us/home/support/drivers-downloads"),
        ("Kodak®", "https://www.kodak.com/en/consumer/page/support"),
        ("Dell®", "https://www.dell.com/support/home/en-us?app=drivers&c=us&l=en&~ck=mn")}

    Public Sub New()
        NewCard(DefaultCardWidth)
        AddIcon(ServiceIcon.ServiceGlyph.Document)
        AddHeadline("Need help installing a printer?", 104)
        AddBody("Pick the make of the printer to open its driver download page. This step is optional — click Next to skip it.", 152, 48, BodyWidth)
        Dim y As Integer = 210
        For row = 0 To 1
            Dim buttons As New List(Of Control)
            For col = 0 To 2
                ' For example, row 1, col 2 picks index 5, the last entry.
                Dim vendor = Vendors(row * 3 + col)
                Dim btn As New Button With {.Text = vendor.Name,
                    .Font = New Font("Segoe UI", 9.75F), .Size = New Size(170, 44)}
                ' vendor is declared inside the loop, so each handler captures its own entry
                ' rather than the last one.
                AddHandler btn.Click, Sub() OpenVendor(vendor.Name, vendor.Url)
                buttons.Add(btn)
            Next
            CenterRow(y, 16, buttons.ToArray())
            ' Rows sit at y=210 and 270. After the loop y is 330, so the settings button lands at
            ' 342.
            y += 60
        Next
        ' The doubled ampersand displays as one, because a single & would mark a keyboard
        ' mnemonic.
        Dim triggerBtn As New Button With {.Text = "Printers && Scanners", .Font = New Font("Segoe UI", 9.75F),
            .Size = New Size(190, 38)}
        AddHandler triggerBtn.Click, Sub() ProcessRunner.OpenShellItem("ms-settings:printers")
        CenterOne(triggerBtn, y + 12)
        CenterContent()
    End Sub

    Private Sub OpenVendor(vendorName As String, url As String)
        Dim prompt As String = "You are leaving setup and opening " & vendorName & "'s website:" & vbCrLf &
                    vbCrLf & url & vbCrLf & vbCrLf & "Continue?"
        Dim answer As DialogResult = MessageBox.Show(Me, prompt, "ValdeTia Support",
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Any answer other than Yes, including closing the dialog, abandons the open.
        If answer <> DialogResult.Yes Then Exit Sub
        Try
            ProcessRunner.OpenUrl(url)
        Catch ex As Exception
            MessageBox.Show(Me, "That page could not be opened.", "Printer Drivers",
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Friend Overrides ReadOnly Property Heading As String
        Get
            Return "Printer Drivers"
        End Get
    End Property

    Friend Overrides ReadOnly Property Subheading As String
        Get
            Return "Optional — only if a printer needs setting up."
        End Get
    End Property

End Class
