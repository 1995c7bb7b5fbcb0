' Decodes a Windows product key from binary registry data and runs the product-key page: showing,
' copying and saving the key, and opening the system key-change dialog, plus two sidebar
' navigation handlers. ProductKey and ConvertToKey both turn the 15 bytes at offsets 52–66 into 25
' base-24 characters grouped in fives. The copy and save handlers share one pattern: they show
' Label103 inside FlowLayoutPanel2 as a notice and enable Timer7, whose tick hides it.
' Label12_Click and Label6_Click each close Form2 to Form8, recolour the sidebar labels for the
' current theme, and show one page panel while hiding the rest.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a binary value from KeyPath\ValueName and returns the key as five dash-separated
    ''' groups of five characters, or "N/A" when the value is absent; with On Error Resume Next, a
    ''' value that is too short or not an array gives a partial or odd string instead of an
    ''' exception.
    ''' </summary>
    Public Function ProductKey(ByVal KeyPath As String, ByVal ValueName As String) As String
        On Error Resume Next
        Dim KeyPID As Object
        KeyPID = My.Computer.Registry.GetValue(KeyPath, ValueName, Nothing)
        If KeyPID Is Nothing Then
            Return "N/A"
        Else
            Dim bKeyValue As String = ""
            Dim i As Integer
            For i = LBound(KeyPID) To UBound(KeyPID) Step 1
                bKeyValue = bKeyValue & " " & Hex(KeyPID(i))
            Next
            ' The 24 symbols used as base-24 digits; a remainder of 0 to 23 picks one of them, and
            ' index 24 is never read.
            Dim KeyArray(24) As String
            KeyArray(0) = "B"
            KeyArray(1) = "C"
            KeyArray(2) = "D"
            KeyArray(3) = "F"
            KeyArray(4) = "G"
            KeyArray(5) = "H"
            KeyArray(6) = "J"
            KeyArray(7) = "K"
            KeyArray(8) = "M"
            KeyArray(9) = "P"
            KeyArray(10) = "Q"
            KeyArray(11) = "R"
            KeyArray(12) = "T"
            KeyArray(13) = "V"
            KeyArray(14) = "W"
            KeyArray(15) = "X"
            KeyArray(16) = "Y"
            KeyArray(17) = "2"
            KeyArray(18) = "3"
            KeyArray(19) = "4"
            KeyArray(20) = "6"
            KeyArray(21) = "7"
            KeyArray(22) = "8"
            KeyArray(23) = "9"
            ' Working copy of registry bytes 52 to 67, filled by the loop below; the division loop
            ' reads and overwrites only indexes 0 to 14, so the key is built from bytes 52 to 66.
            Dim hBuff(15) As String
            Dim f As Integer = 52
            Dim t As Integer = 67
            Dim GetValue(30) As String
            Dim KeyOffset As String
            KeyOffset = ""
            Dim g As Integer
            For g = f To t Step 1
                hBuff(g - f) = KeyPID(g)
                KeyOffset = KeyOffset & " " & Hex(hBuff(g - f))
            Next

            Dim r As String
            r = ""
            ' 25 key characters plus 4 dashes; positions are filled from the last one (x = 28)
            ' back to the first.
            Dim keyLength As Integer = 29
            Dim x As Integer

            For x = keyLength - 1 To 0 Step -1
                ' A dash goes at x = 23, 17, 11 and 5, because x + 1 is then 24, 18, 12 or 6;
                ' after the final reversal the dashes sit at positions 6, 12, 18 and 24, which
                ' splits the key into groups of five.
                If (x + 1) Mod 6 = 0 Then
                    GetValue(x) = "-"
                    r = r & "-"
                Else
                    Dim t1 As Integer
                    Dim a As Integer
                    Dim byteCount As Integer = 15
                    t1 = 0
                    ' Long division of the 15-byte number by 24, starting at index 14 as the most
                    ' significant byte: each step carries the previous remainder times 256 into
                    ' the next byte, stores the quotient back into hBuff, and leaves the final
                    ' remainder in t1 as the next digit.
                    For a = byteCount - 1 To 0 Step -1
                        ' Values in hBuff are held as strings and are converted back to numbers
                        ' here, because the Or operator needs numeric operands.
                        t1 = (t1 * 256) Or hBuff(a)
                        hBuff(a) = CInt(t1 \ 24)
                        t1 = t1 Mod 24
                    Next
                    ' The first remainder found is the least significant digit, so it belongs at
                    ' the end of the key.
                    GetValue(x) = KeyArray(t1)
                    r = r & KeyArray(t1)
                End If
            Next

            ' r was built from the last position to the first; reversing it puts the characters in
            ' key order, for example "...-XY" built as "YX-..." comes back out in the right order.
            Return StrReverse(r)
        End If
    End Function
    ''' <summary>
    ''' Decodes bytes Key(52..66) into a 25-character key with an "N" inserted, in five
    ''' dash-separated groups; the division writes quotients back into Key, so the array passed in
    ''' no longer holds its original bytes afterwards.
    ''' </summary>
    Function ConvertToKey(Key As Object) As Object
        On Error Resume Next
        Dim Keyss As Object = "BCDFGHJKMPQRTVWXY2346789"
        Dim Maps As Object
        Dim isWin8 As Object, i As Object, j As Object, n1 As Object, lastDigit As Object
        ' isWin8 is 0 or 1, taken from the bit of Key(66) \ 6 that has the value 1.
        isWin8 = (Key(66) \ 6) And 1
        ' Masking with &HF7 clears bit 3 (&H08) of byte 66 before that byte enters the base-24
        ' division.
        Key(66) = (Key(66) And &HF7) Or ((isWin8 And 2) * 4)
        ' The outer loop runs while i is 24 down to 0, which is 25 passes, so it yields 25 digits.
        i = 24
        Maps = "BCDFGHJKMPQRTVWXY2346789"
        ' Keyss starts as the 24-symbol alphabet and each digit is prepended, so the 25 decoded
        ' characters end up in front of that starting text, which Mid later drops.
        Do
            n1 = 0
            ' Same long division as in ProductKey: the 15 bytes at 52 to 66 are divided by 24 from
            ' the high end (index 66), and n1 ends as the remainder.
            j = 14
            Do
                n1 = n1 * 256
                n1 = Key(j + 52) + n1
                Key(j + 52) = n1 \ 24
                n1 = n1 Mod 24
                j = j - 1
            Loop While j >= 0
            i = i - 1
            Keyss = Mid(Maps, n1 + 1, 1) & Keyss
            ' After the last pass, lastDigit holds the remainder of the 25th division, which is
            ' also the first character of Keyss.
            lastDigit = n1
        Loop While i >= 0
        ' navn is the lastDigit characters that follow that first character.
        Dim navn As Object = Mid(Keyss, 2, lastDigit)
        Dim navn1 As Object = "N"
        ' Replace with Start 2 returns the string from position 2 onward, so it drops the first
        ' character and puts "N" right after navn; for lastDigit = 3 the output begins with
        ' characters 2 to 4, then "N".
        Keyss = Replace(Keyss, navn, navn & navn1, 2, 1)
        ' With lastDigit = 0, navn is empty, Replace only removes the first character, and the "N"
        ' is put at the front instead.
        If lastDigit = 0 Then
            Keyss = navn1 & Keyss
        End If
        ' Only the first 25 characters are used, so the alphabet text that Keyss started with is
        ' cut off.
        Return ((Mid(Keyss, 1, 5)) + "-" + (Mid(Keyss, 6, 5)) + "-" + (Mid(Keyss, 11, 5)) + "-" + (Mid(Keyss, 16, 5)) + "-" + (Mid(Keyss, 21, 5)))
    End Function
    ''' <summary>
    ''' Label90 mirrors TextBox18, and the copy, save and change-key actions read the key from
    ''' Label90.
    ''' </summary>
    Private Sub TextBox18_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged
        Label90.Text = TextBox18.Text
    End Sub
    ''' <summary>
    ''' The notice is shown on every click, even a repeat one, because the "Downloading" guard comes
    ''' after it.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        On Error Resume Next
        MessageBox.Show("You are downloading a 3rd party application Windows® Media Creation Tool.", "BriroVel")
        ' The button text acts as the in-progress flag, so a second click does not enable Timer16
        ' again.
        If Button24.Text = "Downloading" Then
            Exit Sub
        End If
        ' The download starts only when TextBox8 holds exactly "online"; both checkboxes are
        ' locked while it runs and unlocked when it cannot start.
        If TextBox8.Text = "online" Then
            ProgressBar4.Visible = True
            Timer16.Enabled = True
            Button24.Text = "Downloading"
            CheckBox5.Enabled = False
            CheckBox6.Enabled = False
        Else
            MessageBox.Show("Unable to find www.microsoft.com. Please make sure your device is online.", "BriroVel")
            CheckBox5.Enabled = True
            CheckBox6.Enabled = True
        End If
    End Sub
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        On Error Resume Next
        ' The placeholder "Not Detected" is never copied; the clipboard is cleared in both cases.
        If Label90.Text = "Not Detected" Then
            Clipboard.Clear()
        Else
            Clipboard.Clear()
            Clipboard.SetText(Label90.Text)
        End If
        ' Panel10 opens as an overlay while Panel8 is disabled, so Panel8 cannot take input until
        ' it is enabled again.
        Panel8.Enabled = False
        Panel10.Location = New Point(175, 167)
        Panel10.Size = New Size(652, 443)
        Panel10.Visible = True
        Button123.Select()
    End Sub
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        On Error Resume Next
        ' Builds 7600 and 7601 only get typed instructions; every other value in TextBox3 starts
        ' slui.exe from the System folder with argument 3.
        If TextBox3.Text = "7600" Then
            MessageBox.Show("To change the product key in Windows® 7 press the Windows Key and R at the same time, type in slui 3 and click Ok.", "BriroVel")
        ElseIf TextBox3.Text = "7601" Then
            MessageBox.Show("To change the product key in Windows® 7 press the Windows Key and R at the same time, type in slui 3 and click Ok.", "BriroVel")
        Else
            Dim myProcess2 As New System.Diagnostics.ProcessStartInfo
            myProcess2.FileName = "slui.exe"
            myProcess2.WorkingDirectory = Environment.GetFolderPath(Environment.SpecialFolder.System)
            myProcess2.Arguments = "3"
            System.Diagnostics.Process.Start(myProcess2)
        End If
    End Sub
    ''' <summary>
    ''' One-shot timer that ends the copy and save notices: every branch hides Label103 and stops
    ''' Timer7.
    ''' </summary>
    Private Sub Timer7_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer7.Tick
        If Timer8.Enabled Then
            Label103.Visible = False
            Timer7.Enabled = False
        ElseIf Timer50.Enabled Then
            Label103.Visible = False
            Timer7.Enabled = False
        ElseIf Timer51.Enabled Then
            Label103.Visible = False
            Timer7.Enabled = False
        ElseIf Timer52.Enabled Then
            Label103.Visible = False
            Timer7.Enabled = False
        Else
            ' Button132_Click runs only when Timer8, Timer50, Timer51 and Timer52 are all off and
            ' none of the listed panels is visible; the empty branches stop the call without doing
            ' anything else.
            Label103.Visible = False
            Timer7.Enabled = False
            If Panel28.Visible Then

            ElseIf Panel29.Visible Then

            ElseIf Panel40.Visible Then

            ElseIf Panel39.Visible Then

            ElseIf Panel40.Visible = True Then

            ElseIf Panel45.Visible Then

            Else
                Button132_Click(Button132, EventArgs.Empty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the BIOS key in Label97 and shows the notice; with no error handler, a clipboard
    ''' failure here is not suppressed.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Clipboard.Clear()
        Clipboard.SetText(Label97.Text)
        FlowLayoutPanel2.Location = New Point(515, 53)
        FlowLayoutPanel2.Size = New Size(310, 556)
        FlowLayoutPanel2.Visible = True
        ' Moving Label103 to child index 2 fixes its place among the notices in the flow panel.
        FlowLayoutPanel2.Controls.SetChildIndex(Label103, 2)
        ' The notice panel is raised to the front only while Label80 is hidden, so Label80 stays
        ' on top when it is showing.
        If Label80.Visible = True Then
        Else
            FlowLayoutPanel2.BringToFront()
        End If
        Label103.Visible = True
        Label103.Text = "Product Key Copied to Clipboard"
        ' Starting Timer7 hides the notice on its next tick.
        Timer7.Enabled = True
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Clipboard.Clear()
        Clipboard.SetText(Label90.Text)
        Label103.Text = "Product Key Copied to Clipboard"
        FlowLayoutPanel2.Location = New Point(515, 53)
        FlowLayoutPanel2.Size = New Size(310, 556)
        FlowLayoutPanel2.Visible = True
        FlowLayoutPanel2.Controls.SetChildIndex(Label103, 2)
        If Label80.Visible = True Then
        Else
            FlowLayoutPanel2.BringToFront()
        End If
        Label103.Visible = True
        Timer7.Enabled = True
    End Sub

    ''' <summary>
    ''' ListBox1 is rebuilt as the text of the saved file, one item per line, including the blank
    ''' spacer lines.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        ListBox1.Items.Clear()
        Dim item As Object
        Dim folder As String
        ListBox1.Items.Add("Your Windows Product Key")
        ListBox1.Items.Add("")
        ListBox1.Items.Add("Edition: " & Label92.Text)
        ListBox1.Items.Add("")
        ListBox1.Items.Add("Installed Product Key: " & Label90.Text)
        ListBox1.Items.Add("(BIOS OEM Product Key): " & Label97.Text)
        folder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\"
        ' The StreamWriter overwrites any existing file of the same name on the desktop.
        Dim sw As New StreamWriter(folder & "Your Windows Product Key.txt")
        For Each item In ListBox1.Items
            sw.WriteLine(item.ToString)
        Next

        sw.Close()
        sw.Dispose()
        sw = Nothing
        FlowLayoutPanel2.Location = New Point(515, 53)
        FlowLayoutPanel2.Size = New Size(310, 556)
        FlowLayoutPanel2.Visible = True
        FlowLayoutPanel2.Controls.SetChildIndex(Label103, 2)
        If Label80.Visible = True Then
        Else
            FlowLayoutPanel2.BringToFront()
        End If
        Label103.Visible = True
        Label103.Text = "Saved to your desktop folder named Your Windows Product Key.txt"
        Timer7.Enabled = True
    End Sub

    ''' <summary>
    ''' Navigates to Panel17; if Panel17 is already visible, only the Panel44 and TabStop steps at
    ''' the end run.
    ''' </summary>
    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        On Error Resume Next
        Panel27.Visible = False
        Panel26.Visible = False
        If Panel17.Visible Then

        Else
            ' Form2 to Form8 are closed so no secondary window stays open across the page change.
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            ' When the theme button reads "Dark Mode", the light colours are applied; otherwise
            ' the dark grey (54, 54, 54) colours are used.
            If Button115.Text = "Dark Mode" Then
                Label2.BackColor = SystemColors.Control
                Label2.ForeColor = Color.Black
                Label14.BackColor = SystemColors.Control
                Label14.ForeColor = Color.Black
                Label3.BackColor = SystemColors.Control
                Label3.ForeColor = Color.Black
                ' Label4 keeps its red background so its alert state is not painted over by the
                ' theme.
                If Label4.BackColor = Color.Red Then

                Else
                    Label4.BackColor = SystemColors.Control
                    Label4.ForeColor = Color.Black
                End If

                Label5.BackColor = SystemColors.Control
                Label5.ForeColor = Color.Black
                Label6.BackColor = SystemColors.Control
                Label6.ForeColor = Color.Black
                Label7.BackColor = SystemColors.Control
                Label7.ForeColor = Color.Black
                Label8.BackColor = SystemColors.Control
                Label8.ForeColor = Color.Black
                Label9.BackColor = SystemColors.Control
                Label9.ForeColor = Color.Black
                Label10.BackColor = SystemColors.Control
                Label10.ForeColor = Color.Black
                Label11.BackColor = SystemColors.Control
                Label11.ForeColor = Color.Black
                ' The label for the current page is painted silver with black text in both themes.
                Label12.BackColor = Color.Silver
                Label12.ForeColor = Color.Black
                Label13.BackColor = SystemColors.Control
                Label13.ForeColor = Color.Black
            Else
                Label2.BackColor = Color.FromArgb(54, 54, 54)
                Label2.ForeColor = Color.White
                Label14.BackColor = Color.FromArgb(54, 54, 54)
                Label14.ForeColor = Color.White
                Label3.BackColor = Color.FromArgb(54, 54, 54)
                Label3.ForeColor = Color.White
                If Label4.BackColor = Color.Red Then

                Else
                    Label4.BackColor = Color.FromArgb(54, 54, 54)
                    Label4.ForeColor = Color.White
                End If

                Label5.BackColor = Color.FromArgb(54, 54, 54)
                Label5.ForeColor = Color.White
                Label6.BackColor = Color.FromArgb(54, 54, 54)
                Label6.ForeColor = Color.White
                Label7.BackColor = Color.FromArgb(54, 54, 54)
                Label7.ForeColor = Color.White
                Label8.BackColor = Color.FromArgb(54, 54, 54)
                Label8.ForeColor = Color.White
                Label9.BackColor = Color.FromArgb(54, 54, 54)
                Label9.ForeColor = Color.White
                Label10.BackColor = Color.FromArgb(54, 54, 54)
                Label10.ForeColor = Color.White
                Label11.BackColor = Color.FromArgb(54, 54, 54)
                Label11.ForeColor = Color.White
                Label12.BackColor = Color.Silver
                Label12.ForeColor = Color.Black
                Label13.BackColor = Color.FromArgb(54, 54, 54)
                Label13.ForeColor = Color.White

            End If
            ' Only Panel17 is left visible, so the pages behave as one view at a time.
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            Panel6.Visible = False
            Panel7.Visible = False
            Panel8.Visible = False
            Panel9.Visible = False
            Panel10.Visible = False
            Panel11.Visible = False
            Panel12.Visible = False
            Panel13.Visible = False
            Panel14.Visible = False
            Panel15.Visible = False
            Panel16.Visible = False
            Panel17.Visible = True
            Panel18.Visible = False
            Panel19.Visible = False
            Panel20.Visible = False
            Panel21.Visible = False
            Panel22.Visible = False
            Panel23.Visible = False
            Panel24.Visible = False
            Panel31.Visible = False

            Dim sAll As Object
            ' Each Run entry is checked under both the native and the WOW6432Node key, because
            ' either may hold it.
            sAll = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", "BriroVel", Nothing)

            Dim sAll_32 As Object
            sAll_32 = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Run\", "BriroVel", Nothing)

            Dim sAll_P As Object
            sAll_P = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", "Calsarex Uptime", Nothing)

            Dim sAll_P_32 As Object
            sAll_P_32 = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Run\", "Calsarex Uptime", Nothing)


            ' A missing value comes back as Nothing, and in a late-bound comparison Nothing equals
            ' "", so absence reads as "off"; the combined check that follows decides the final
            ' button text.
            If sAll = "" Then
                Button44.Text = "Turn Autorun On"
            Else
                Button44.Text = "Turn Autorun Off"
            End If

            If sAll = "" AndAlso sAll_32 = "" Then
                Button44.Text = "Turn Autorun On"
            Else
                Button44.Text = "Turn Autorun Off"
            End If

            If sAll_P = "" Then
                Button117.Text = "Turn Uptime On"
            Else
                Button117.Text = "Turn Uptime Off"
            End If

            If sAll_P = "" AndAlso sAll_P_32 = "" Then
                Button117.Text = "Turn Uptime On"
            Else
                Button117.Text = "Turn Uptime Off"
            End If
            ' The page is enabled and placed at the same location and size as the other pages.
            Panel17.Enabled = True
            Panel17.Location = New Point(182, 57)
            Panel17.Size = New Size(636, 545)
        End If
        ' Panel44 is moved to x 1994 on every navigation, even when the page was already showing.
        Panel44.Location = New Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False
    End Sub

    ''' <summary>
    ''' Same as Button18_Click, but copies the BIOS key from Label97.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        On Error Resume Next
        If Label97.Text = "Not Detected" Then
            Clipboard.Clear()
        Else
            Clipboard.Clear()
            Clipboard.SetText(Label97.Text)
        End If
        Panel8.Enabled = False
        Panel10.Location = New Point(175, 167)
        Panel10.Size = New Size(652, 443)
        Panel10.Visible = True
        Button123.Select()
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click

        Try
            MessageBox.Show("You will be prompted by a Windows UAC prompt to start Calsarex Remote. Click Yes to finish opening Calsarex Remote.", "BriroVel")
            ' The window is minimized before the launch so it does not stay in front.
            Me.WindowState = FormWindowState.Minimized
            System.Diagnostics.Process.Start(TextBox11.Text & "\IXRORIO_Remote.exe")
        Catch ex As Exception
            ' If IXRORIO_Remote.exe cannot be started, including when the UAC prompt is declined,
            ' BriroVel.exe from the same folder is started instead, and errors from this call are
            ' not caught.
            System.Diagnostics.Process.Start(TextBox11.Text & "\BriroVel.exe")
        End Try
    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        Try
            Dim filetp = "https://www.vendor-site.example/download/ixrorio/Calsarex Computers Alerts.html"
            Process.Start(filetp)
            ' Writes TextBox10's value under [MAIN] MESSAGERELEASE in the INI file named by
            ' TextBox2, then sets Label4 back to silver "Alert".
            WritePrivateProfileString("MAIN", "MESSAGERELEASE", TextBox10.Text, TextBox2.Text)
            Label4.BackColor = Color.Silver
            Label4.ForeColor = Color.Black
            Label4.Text = "  Alert"
        Catch ex As Exception
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible = True Then
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Navigates to Panel13, following the same steps as Label12_Click but without the Run-key
    ''' checks; Label6 is the one painted silver.
    ''' </summary>
    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        On Error Resume Next
        If Panel13.Visible Then

        Else
            On Error Resume Next
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            If Button115.Text = "Dark Mode" Then
                Label2.BackColor = SystemColors.Control
                Label2.ForeColor = Color.Black
                Label14.BackColor = SystemColors.Control
                Label14.ForeColor = Color.Black
                Label3.BackColor = SystemColors.Control
                Label3.ForeColor = Color.Black
                If Label4.BackColor = Color.Red Then

                Else
                    Label4.BackColor = SystemColors.Control
                    Label4.ForeColor = Color.Black
                End If

                Label5.BackColor = SystemColors.Control
                Label5.ForeColor = Color.Black
                Label6.BackColor = Color.Silver
                Label6.ForeColor = Color.Black
                Label7.BackColor = SystemColors.Control
                Label7.ForeColor = Color.Black
                Label8.BackColor = SystemColors.Control
                Label8.ForeColor = Color.Black
                Label9.BackColor = SystemColors.Control
                Label9.ForeColor = Color.Black
                Label10.BackColor = SystemColors.Control
                Label10.ForeColor = Color.Black
                Label11.BackColor = SystemColors.Control
                Label11.ForeColor = Color.Black
                Label12.BackColor = SystemColors.Control
                Label12.ForeColor = Color.Black
                Label13.BackColor = SystemColors.Control
                Label13.ForeColor = Color.Black
            Else
                Label2.BackColor = Color.FromArgb(54, 54, 54)
                Label2.ForeColor = Color.White
                Label14.BackColor = Color.FromArgb(54, 54, 54)
                Label14.ForeColor = Color.White
                Label3.BackColor = Color.FromArgb(54, 54, 54)
                Label3.ForeColor = Color.White
                If Label4.BackColor = Color.Red Then

                Else
                    Label4.BackColor = Color.FromArgb(54, 54, 54)
                    Label4.ForeColor = Color.White
                End If

                Label5.BackColor = Color.FromArgb(54, 54, 54)
                Label5.ForeColor = Color.White
                Label6.BackColor = Color.Silver
                Label6.ForeColor = Color.Black
                Label7.BackColor = Color.FromArgb(54, 54, 54)
                Label7.ForeColor = Color.White
                Label8.BackColor = Color.FromArgb(54, 54, 54)
                Label8.ForeColor = Color.White
                Label9.BackColor = Color.FromArgb(54, 54, 54)
                Label9.ForeColor = Color.White
                Label10.BackColor = Color.FromArgb(54, 54, 54)
                Label10.ForeColor = Color.White
                Label11.BackColor = Color.FromArgb(54, 54, 54)
                Label11.ForeColor = Color.White
                Label12.BackColor = Color.FromArgb(54, 54, 54)
                Label12.ForeColor = Color.White
                Label13.BackColor = Color.FromArgb(54, 54, 54)
                Label13.ForeColor = Color.White
            End If
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            Panel6.Visible = False
            Panel7.Visible = False
            Panel8.Visible = False
            Panel9.Visible = False
            Panel10.Visible = False
            Panel11.Visible = False
            Panel12.Visible = False
            Panel13.Visible = True
            Panel14.Visible = False
            Panel15.Visible = False
            Panel16.Visible = False
            Panel17.Visible = False
            Panel18.Visible = False
            Panel19.Visible = False
            Panel20.Visible = False
            Panel21.Visible = False
            Panel22.Visible = False
            Panel23.Visible = False
            Panel24.Visible = False
            Panel31.Visible = False
            Panel13.Location = New Point(182, 57)
            Panel13.Size = New Size(636, 545)
        End If
        ' As in Label12_Click, these run whether or not the page changed.
        Panel44.Location = New Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False
    End Sub

End Class
