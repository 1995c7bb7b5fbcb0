' Switches the main window between its content panels and handles the warranty page, which keeps a
' warranty expiry date under key WDATE of section MAIN in the INI file whose path is in
' TextBox2.Text. Each navigation label closes the secondary forms, recolours the side labels for
' the current theme, shows one panel and hides the rest. On the warranty page, Label44 holds the
' stored date text and Label45 the day count derived from it, and the preset checkboxes and the
' date picker change only the picker until Button9 writes it back. Button9 and Button10 being
' enabled marks an unsaved edit, which the Panel3 visibility handler and the form's Closing
' handler both check.
Imports BriroVel
Imports System.ComponentModel
Imports System.IO
Imports System.Net.Mail
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Drawing.Drawing2D
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the warranty page (Panel3); when it is already visible only the Panel44 and TabStop
    ''' lines after the If run.
    ''' </summary>
    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        If Panel3.Visible Then
        Else
            ' Resume Next lets the Close calls and the date conversions below fail without
            ' aborting the page switch.
            On Error Resume Next
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            ' Clearing the four preset boxes drops any selection left from an earlier visit to the
            ' page.
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            ' The button text names the theme it would switch to, so "Dark Mode" means the light
            ' palette is current and is applied here.
            If Button115.Text = "Dark Mode" Then
                Label2.BackColor = SystemColors.Control
                Label2.ForeColor = Color.Black
                Label14.BackColor = SystemColors.Control
                Label14.ForeColor = Color.Black
                Label3.BackColor = SystemColors.Control
                Label3.ForeColor = Color.Black
                ' A red Label4 keeps its colours in both themes; only a non-red Label4 is
                ' recoloured.
                If Label4.BackColor = Color.Red Then
                Else
                    Label4.BackColor = SystemColors.Control
                    Label4.ForeColor = Color.Black
                End If
                ' Label5 is this page's own entry and is highlighted silver in both themes.
                Label5.BackColor = Color.Silver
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
                Label5.BackColor = Color.Silver
                Label5.ForeColor = Color.Black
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
                Label12.BackColor = Color.FromArgb(54, 54, 54)
                Label12.ForeColor = Color.White
                Label13.BackColor = Color.FromArgb(54, 54, 54)
                Label13.ForeColor = Color.White
            End If
            ' Exactly one content panel stays visible; Panel3 becoming visible also raises
            ' Panel3_VisibleChanged.
            Panel2.Visible = False
            Panel3.Visible = True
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
            Panel17.Visible = False
            Panel18.Visible = False
            Panel19.Visible = False
            Panel20.Visible = False
            Panel21.Visible = False
            Panel22.Visible = False
            Panel23.Visible = False
            Panel24.Visible = False
            Panel31.Visible = False
            ' Button12 disables Panel3 while its overlay is open, so it is re-enabled here.
            Panel3.Enabled = True
            Panel3.Location = New System.Drawing.Point(182, 57)
            Panel3.Size = New System.Drawing.Size(636, 545)
            ' The stored text is loaded into Label44 and then into the picker, so the picker
            ' starts at the saved date.
            Label44.Text = ReadINI("MAIN", "WDATE", TextBox2.Text)
            DateTimePicker1.Value = Label44.Text
            ' Both buttons are disabled after the picker assignment, because that assignment
            ' raises ValueChanged, which enables them.
            Button10.Enabled = False
            Button9.Enabled = False
            Dim str As String = Now()
            Dim nowDate As DateTime = Convert.ToDateTime(str)
            ' This block runs only when the stored text is exactly this literal.
            If Label44.Text = "dd-MMM-yy" Then
                Dim strDate As String = Label44.Text
                Dim myDate As DateTime = DateTime.ParseExact(strDate, "M/d/yyyy", Nothing)
                Dim formatDate As String = myDate.ToString("d.M.yyyy")
                Label44.Text = formatDate
            End If
            ' DateDiff counts days from now to the stored date, so a future date gives a positive
            ' count and a past one a negative count.
            Label45.Text = DateDiff("d", Now, Label44.Text)
            ' One is added before display, so a date that DateDiff puts 9 days away is shown as 10
            ' days; N0 then formats the count with no decimals.
            Dim misces As Double = Label45.Text + 1
            Label45.Text = misces.ToString("N0")
            ' A stored date equal to today counts as no warranty set, which matches the CheckBox4
            ' preset of today's date.
            If (Label44.Text) = Date.Today Then
                Label43.Text = "Your warranty expires In: Not Set"
                Label42.Text = "Your warranty expires on: Not Set"
                DateTimePicker1.Value = DateTime.Today
            Else
                ' Both sides are strings, so this is a text comparison: "12" sorts after "0",
                ' while "0" and a negative count such as "-3" do not, so those fall through to the
                ' expired message.
                If (Label45.Text) > ("0") Then
                    If (Label45.Text) = ("1") Then
                        Label43.Text = "Your warranty expires In: " & Label45.Text & " day"
                        Label42.Text = "Your warranty expires on: " & Label44.Text
                    Else
                        Label43.Text = "Your warranty expires In: " & Label45.Text & " days"
                        Label42.Text = "Your warranty expires on: " & Label44.Text
                    End If
                Else
                    Label43.Text = "Your warranty has Expired"
                    Label42.Text = "Your warranty expired on: " & Label44.Text
                End If
            End If
            ' Centres each label in Panel3, for example a panel 636 wide and a label 200 wide
            ' gives x = 318 - 100 = 218; the vertical position is kept.
            Label42.Location = New System.Drawing.Point((Panel3.Width \ 2 - Label42.Width \ 2), Label42.Location.Y)
            Label43.Location = New System.Drawing.Point((Panel3.Width \ 2 - Label43.Width \ 2), Label43.Location.Y)
            ' Button11_Click rereads the INI and also rewrites the day count into Label5's own
            ' caption.
            Button11_Click(Button11, System.EventArgs.Empty)


        End If


        ' These lines run on every click, even when the page was already shown.
        Panel44.Location = New System.Drawing.Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False

    End Sub


    ''' <summary>
    ''' Discards an unsaved edit by putting the picker back to the stored date.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        On Error Resume Next
        Timer32.Enabled = False
        ' The picker is reset before the buttons are disabled, since the assignment raises
        ' ValueChanged and would enable them again.
        DateTimePicker1.Value = Label44.Text
        Button10.Enabled = False
        Button9.Enabled = False
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False

    End Sub

    ''' <summary>
    ''' Preset of 30 days past the stored date; the other three presets are unchecked so only one is
    ''' chosen at a time.
    ''' </summary>
    Private Sub CheckBox1_Click(sender As Object, e As EventArgs) Handles CheckBox1.Click
        On Error Resume Next
        Timer32.Enabled = False
        If CheckBox1.Checked = True Then
            ' The picker is first reset to the stored date so repeated clicks do not keep adding
            ' days onto an earlier preset.
            DateTimePicker1.Value = Label44.Text
            DateTimePicker1.Value = DateTimePicker1.Value.AddDays(30)
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            Button10.Enabled = True
            Button9.Enabled = True
        ElseIf CheckBox1.Checked = False Then
            DateTimePicker1.Value = Label44.Text
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as CheckBox1 with a 365-day offset from the stored date.
    ''' </summary>
    Private Sub CheckBox2_Click(sender As Object, e As EventArgs) Handles CheckBox2.Click
        On Error Resume Next
        Timer32.Enabled = False
        If CheckBox2.Checked = True Then
            DateTimePicker1.Value = Label44.Text
            DateTimePicker1.Value = DateTimePicker1.Value.AddDays(365)
            CheckBox1.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            Button10.Enabled = True
            Button9.Enabled = True
        ElseIf CheckBox2.Checked = False Then
            DateTimePicker1.Value = Label44.Text
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as CheckBox1 with a 1095-day offset from the stored date.
    ''' </summary>
    Private Sub CheckBox3_Click(sender As Object, e As EventArgs) Handles CheckBox3.Click
        On Error Resume Next
        Timer32.Enabled = False
        If CheckBox3.Checked = True Then
            DateTimePicker1.Value = Label44.Text
            DateTimePicker1.Value = DateTimePicker1.Value.AddDays(1095)
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox4.Checked = False
            Button10.Enabled = True
            Button9.Enabled = True
        ElseIf CheckBox3.Checked = False Then
            DateTimePicker1.Value = Label44.Text
        End If

    End Sub

    ''' <summary>
    ''' Any manual use of the picker counts as an unsaved edit: Timer32 is stopped and save and
    ''' cancel are offered.
    ''' </summary>
    Private Sub DateTimePicker1_Click(sender As Object, e As EventArgs) Handles DateTimePicker1.Click
        On Error Resume Next
        Timer32.Enabled = False
        Button10.Enabled = True
        Button9.Enabled = True

    End Sub

    ''' <summary>
    ''' Also raised by the preset handlers' own picker assignments, which is how those paths enable
    ''' the buttons and stop Timer32.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        On Error Resume Next
        Timer32.Enabled = False
        Button10.Enabled = True
        Button9.Enabled = True

    End Sub

    ''' <summary>
    ''' Saves the picker date to the INI, restarts Timer32, and refreshes the labels from what was
    ''' actually stored.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        On Error Resume Next
        Timer32.Enabled = True
        ' When the picker equals this fixed date literal nothing is written, and the text below
        ' reflects the value already in the file.
        If DateTimePicker1.Value = "6/25/2025" Then
        Else
            WritePrivateProfileString("MAIN", "WDATE", DateTimePicker1.Value, TextBox2.Text)
        End If
        ' Reading the file back rather than using the picker means Label44 shows the saved form of
        ' the date.
        Label44.Text = ReadINI("MAIN", "WDATE", TextBox2.Text)
        Dim str As String = Now()
        Dim nowDate As DateTime = Convert.ToDateTime(str)

        If Label44.Text = "dd-MMM-yy" Then
            Dim strDate As String = Label44.Text
            Dim myDate As DateTime = DateTime.ParseExact(strDate, "M/d/yyyy",
                                          System.Globalization.CultureInfo.InvariantCulture)
            Dim formatDate As String = myDate.ToString("d.M.yyyy")
        End If
        ' Unlike Label5_Click and Button11_Click, no day is added here; this text is replaced
        ' again by the Button11_Click call further down.
        Label45.Text = DateDiff("d", Now, Label44.Text)

        If (Label44.Text) = Date.Today Then
            Label43.Text = "Your warranty expires In: Not Set"
            Label42.Text = "Your warranty expires on: Not Set"
        Else
            ' A text comparison: a count starting with "-" sorts before "0", so past dates take
            ' the expired branch and "0" itself takes the days branch.
            If (Label45.Text) < ("0") Then
                Label43.Text = "Your warranty has Expired"
                Label42.Text = "Your warranty expired on: " & Label44.Text
            Else

                If (Label45.Text) = ("1") Then
                    Label43.Text = "Your warranty expires In: " & Label45.Text & " day"
                    Label42.Text = "Your warranty expires on: " & Label44.Text
                Else
                    Label43.Text = "Your warranty expires In: " & Label45.Text & " days"
                    Label42.Text = "Your warranty expires on: " & Label44.Text
                End If
            End If
        End If
        ' Button11_Click reloads from the INI and overwrites Label42, Label43, Label44 and Label45
        ' with its +1 count, and disables save and cancel, so those are the values left showing.
        Button11_Click(Button11, System.EventArgs.Empty)

        ' Clearing the presets after the save means reopening the page starts with none selected.
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        ' Converts the count Button11_Click left in Label45 to a number and formats it again with
        ' N0.
        Dim misces As Double = Label45.Text
        Label45.Text = misces.ToString("N0")
        ' The label texts may have changed length, so both are centred again in Panel3.
        Label42.Location = New System.Drawing.Point((Panel3.Width \ 2 - Label42.Width \ 2), Label42.Location.Y)
        Label43.Location = New System.Drawing.Point((Panel3.Width \ 2 - Label43.Width \ 2), Label43.Location.Y)

    End Sub

    ''' <summary>
    ''' Preset that sets the picker to today, which the refresh code then reports as not set.
    ''' </summary>
    Private Sub CheckBox4_Click(sender As Object, e As EventArgs) Handles CheckBox4.Click
        On Error Resume Next
        Timer32.Enabled = False
        If CheckBox4.Checked = True Then
            DateTimePicker1.Value = DateTime.Today
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            ' Only Button10 is enabled directly; Button9 becomes enabled when the picker value
            ' actually changes and ValueChanged fires.
            Button10.Enabled = True
        ElseIf CheckBox4.Checked = False Then
            ' Unchecking restores the stored date, as in the other presets.
            DateTimePicker1.Value = Label44.Text
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the warranty display from the INI without saving, and is also called by
    ''' Label5_Click and Button9_Click to refresh the labels.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        On Error Resume Next
        ' Loading the picker from the file drops any unsaved edit; the buttons are then disabled
        ' after ValueChanged has run.
        Label44.Text = ReadINI("MAIN", "WDATE", TextBox2.Text)
        DateTimePicker1.Value = Label44.Text
        Button10.Enabled = False
        Button9.Enabled = False
        Dim str As String = Now()
        Dim nowDate As DateTime = Convert.ToDateTime(str)
        If Label44.Text = "dd-MMM-yy" Then
            Dim strDate As String = Label44.Text
            Dim myDate As DateTime = DateTime.ParseExact(strDate, "M/d/yyyy", Nothing)
            Dim formatDate As String = myDate.ToString("d.M.yyyy")
            Label44.Text = formatDate
        End If
        Label45.Text = DateDiff("d", Now, Label44.Text)
        ' Same +1 as in Label5_Click, so this count is the one that ends up in Label5's caption.
        Dim misces As Double = Label45.Text + 1
        Label45.Text = misces.ToString("N0")


        ' In the not-set case Label42 is left as it was and only Label43 and the Label5 caption
        ' change.
        If (Label44.Text) = Date.Today Then
            Label43.Text = "Your warranty expires In: Not Set"
            ' Label5's caption carries the day count, for example "  Warranty (12 days)", so it is
            ' visible from any page.
            Label5.Text = "  Warranty"
        Else
            If (Label45.Text) > ("0") Then
                If (Label45.Text) = ("1") Then
                    Label43.Text = "Your warranty expires In: " & Label45.Text & " day"
                    Label42.Text = "Your warranty expires on: " & Label44.Text
                    Label5.Text = "  Warranty (" & Label45.Text & " day)"
                Else
                    Label43.Text = "Your warranty expires In: " & Label45.Text & " days"
                    Label42.Text = "Your warranty expires on: " & Label44.Text
                    Label5.Text = "  Warranty (" & Label45.Text & " days)"
                End If
            Else
                Label43.Text = "Your warranty has Expired"
                Label42.Text = "Your warranty expired on: " & Label44.Text
                ' Counts of zero or below all land here, so the caption reads Expired.
                Label5.Text = "  Warranty (Expired)"
            End If
        End If

    End Sub
    ''' <summary>
    ''' Raised whenever Panel3 is shown or hidden; leaving the warranty page with save still enabled
    ''' counts as an unsaved edit.
    ''' </summary>
    Private Sub Panel3_VisibleChanged(sender As Object, e As EventArgs) Handles Panel3.VisibleChanged
        ' Disabling Button9 first means the prompt appears once, and Form1_Closing will then not
        ' save the edit.
        If Me.Button9.Enabled = True Then
            Me.Button9.Enabled = False
            Me.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
            Me.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
            Me.FlowLayoutPanel2.Visible = True
            ' FlowLayoutPanel2 is brought to the front only when Label80 is hidden.
            If Me.Label80.Visible = True Then
            Else
                Me.FlowLayoutPanel2.BringToFront()
            End If
            Me.Panel29.Visible = True
            ' Focus moves to Button89 inside the panel that was just shown.
            Me.Button89.Select()
        End If
    End Sub
    ''' <summary>
    ''' Runs while the main form closes; Resume Next keeps a failed delete from skipping the INI
    ''' write after it.
    ''' </summary>
    Private Sub Form1_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        On Error Resume Next
        ' An edit that was never saved or cancelled is saved through the normal Button9 path
        ' before the window closes.
        If Button9.Enabled = True Then
            Button9_Click(Button9, System.EventArgs.Empty)
        End If
        Dim strLine As String
        ' The folder is on the user's desktop and is deleted with everything in it each time the
        ' form closes.
        strLine = Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\Calsarex Downloads"
        Directory.Delete(strLine, True)
        ' Resets this key in the same INI file to "0" on every close.
        WritePrivateProfileString("MAIN", "SERVERCHANGEDECTION.TXT", "0", TextBox2.Text)

    End Sub

    ''' <summary>
    ''' Opens the Panel4 overlay above the warranty page and disables Panel3 until Label5_Click
    ''' enables it again.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Panel3.Enabled = False

        Panel4.Visible = True
        Panel4.Location = New System.Drawing.Point(175, 257)
        Panel4.Size = New System.Drawing.Size(652, 354)
        ' Focus starts on the CheckBox4 preset.
        CheckBox4.Select()

    End Sub

    ''' <summary>
    ''' Opens Panel5 using the same steps as Label5_Click but without the warranty refresh or the
    ''' preset clearing.
    ''' </summary>
    Private Sub Label13_Click(sender As Object, e As EventArgs) Handles Label13.Click
        On Error Resume Next
        ' Resume Next is set before this test here, so a failing Close is skipped as in the other
        ' handlers.
        If Panel5.Visible Then
        Else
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
                Label12.BackColor = SystemColors.Control
                Label12.ForeColor = Color.Black
                ' Label13 is the highlighted entry in both themes, and Label5 goes back to the
                ' normal palette.
                Label13.BackColor = Color.Silver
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
                Label12.BackColor = Color.FromArgb(54, 54, 54)
                Label12.ForeColor = Color.White
                Label13.BackColor = Color.Silver
                Label13.ForeColor = Color.Black
            End If
            ' Hiding Panel3 here can raise Panel3_VisibleChanged and show the unsaved-edit prompt.
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = True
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
            Panel17.Visible = False
            Panel18.Visible = False
            Panel19.Visible = False
            Panel20.Visible = False
            Panel21.Visible = False
            Panel22.Visible = False
            Panel23.Visible = False
            Panel24.Visible = False
            Panel31.Visible = False
            Panel5.Location = New System.Drawing.Point(182, 57)
            Panel5.Size = New System.Drawing.Size(636, 545)
        End If
        ' As in Label5_Click, these lines run whether or not Panel5 was already shown.
        Panel44.Location = New System.Drawing.Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False
    End Sub

    ''' <summary>
    ''' Opens Panel8 using the same steps as Label13_Click, with Label11 highlighted.
    ''' </summary>
    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click
        On Error Resume Next
        If Panel8.Visible Then
        Else
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            ' Panel8 is re-enabled before it is shown, so a disabled Panel8 becomes usable again
            ' when this page opens.
            Panel8.Enabled = True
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
                Label11.BackColor = Color.Silver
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
                Label11.BackColor = Color.Silver
                Label11.ForeColor = Color.Black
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
            Panel8.Visible = True
            Panel9.Visible = False
            Panel10.Visible = False
            Panel11.Visible = False
            Panel12.Visible = False
            Panel13.Visible = False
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
            Panel8.Location = New System.Drawing.Point(182, 57)
            Panel8.Size = New System.Drawing.Size(636, 545)
        End If
        Panel44.Location = New System.Drawing.Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False
    End Sub

End Class
