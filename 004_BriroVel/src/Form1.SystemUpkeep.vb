' Switches the main window to the view in Panel21 when Label3 is clicked, and rebuilds everything
' that view shows. Label3_Click starts a background check for three maker tools through the three
' Is…Installed helpers. It then sets up the BitLocker button, closes Forms 2 to 8, recolours the
' side labels for the current theme and leaves Panel21 as the only visible content panel. Next it
' reads five last-run dates and three stored values from the INI file named in TextBox2, colouring
' each task row red, green or neutral and showing Panel23 when a value is missing. The defrag
' row's height follows the DSL2 value.
Imports System.Net.Configuration
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Principal
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.IO.Compression

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Runs on the UI thread for every Label3 click, so each step below repeats on every visit and
    ''' every INI value is read fresh. Nothing is cached between clicks. The order matters here: all
    ''' panels are hidden before Panel21 is shown, and the five date rows are coloured before the
    ''' value checks that may disable Panel21 and show Panel23. The defrag row layout is settled
    ''' last, from its own read of DSL2.
    ''' </summary>
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        ' The maker-tool checks block until their scans finish, so they run on a pool thread and
        ' the click handler carries on at once without waiting. The Task returned by Task.Run is
        ' not kept. If a scan throws, that task faults, the exception stays inside it and the
        ' Invoke step after the checks never runs.
        Task.Run(Sub()
                     Dim vantageInstalled As Boolean
                     vantageInstalled = IsVantageInstalled()

                     Dim hpAssistantInstalled As Boolean
                     hpAssistantInstalled = IsHPSupportAssistantInstalled()

                     Dim asusInstalled As Boolean
                     asusInstalled = IsASUSInstalled()

                     ' Invoke hands the three results back to the UI thread, because controls may
                     ' only be touched from the thread that created them. The pool thread waits
                     ' here until the form's message loop has run the delegate.
                     Me.Invoke(Sub()
                                   If vantageInstalled = True Then
                                   End If

                                   If hpAssistantInstalled = True Then
                                   End If

                                   If asusInstalled = True Then
                                   End If

                               End Sub)

                 End Sub)

        ' Button173 is shown when IsBitLockerSupportedEdition reports true, or when Label279 reads
        ' "Server". On any other edition it is hidden, and Button4 on both Form16 and Form17 is
        ' disabled as well. Nothing in this method re-enables those two buttons, so they stay as
        ' they were whenever one of the first two cases applies.
        If IsBitLockerSupportedEdition() Then
            Button173.Visible = True
        Else
            ' Label279's whole text must equal "Server"; a longer caption that merely contains the
            ' word does not match and takes the hiding branch.
            If Label279.Text = "Server" Then
                Button173.Visible = True
            Else
                Button173.Visible = False
                Form16.Button4.Enabled = False
                Form17.Button4.Enabled = False
            End If
        End If

        Panel53.Visible = False

        ' Forms 2 to 9 are reached through Visual Basic's default instances by type name. Form9's
        ' Timer1 is started on every visit, and Forms 2 to 8 are closed, so none of them stays
        ' open alongside Panel21's view.
        Form9.Timer1.Enabled = True

        Form2.Close()
        Form3.Close()
        Form4.Close()
        Form5.Close()
        Form6.Close()
        Form7.Close()
        Form8.Close()

        ' Panel21 is enabled here but may be disabled again further down if DUL2, DSL2 or AVL2 is
        ' "" or "None". Its final state therefore depends on the INI file, not on this line.
        Panel21.Enabled = True

        ' The theme is read from Button115's caption. When it reads "Dark Mode" the labels get the
        ' light system colours with black text; otherwise they get dark grey 54,54,54 with white
        ' text. Label3, the label that raised this click, is set to silver with black text in both
        ' themes, so it stands apart from the others.
        If Button115.Text = "Dark Mode" Then

            Label2.BackColor = SystemColors.Control
            Label2.ForeColor = Color.Black
            Label3.BackColor = Color.Silver
            Label3.ForeColor = Color.Black
            ' Label4 is left untouched while its background is red, so a red colour set on it
            ' elsewhere survives this theme reset, text colour included. Any other background is
            ' replaced like the rest.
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
            Label13.BackColor = SystemColors.Control
            Label13.ForeColor = Color.Black
            Label14.BackColor = SystemColors.Control
            Label14.ForeColor = Color.Black

        Else

            ' In the dark branch every label except Label3 gets background 54,54,54 with white
            ' text. Label4 again keeps both of its colours while its background is red.
            Label2.BackColor = Color.FromArgb(54, 54, 54)
            Label2.ForeColor = Color.White
            Label14.BackColor = Color.FromArgb(54, 54, 54)
            Label14.ForeColor = Color.White

            Label3.BackColor = Color.Silver
            Label3.ForeColor = Color.Black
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
            Label13.BackColor = Color.FromArgb(54, 54, 54)
            Label13.ForeColor = Color.White

        End If
        ' All the other content panels are hidden and only Panel21 is shown, so just one of these
        ' views is visible. Panel23 may be shown again further down, over Panel21, when a stored
        ' value is missing.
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
        Panel17.Visible = False
        Panel18.Visible = False
        Panel19.Visible = False
        Panel20.Visible = False
        Panel21.Visible = True
        Panel22.Visible = False
        Panel23.Visible = False
        Panel24.Visible = False
        Panel31.Visible = False

        ' ReadINI is given the section MAIN, a key and the INI file path held in TextBox2. These
        ' five keys hold when each task last ran. Each value is parsed inside its own Try below,
        ' so an unreadable value affects only its own row.
        Dim SDD1 As String = ReadINI("MAIN", "MSUD", Me.TextBox2.Text)
        Dim LDD1 As String
        Dim SDD2 As String = ReadINI("MAIN", "SOFTWAREUPGRADE", Me.TextBox2.Text)
        Dim LDD2 As String
        Dim SDD3 As String = ReadINI("MAIN", "CLEANER", Me.TextBox2.Text)
        Dim LDD3 As String
        Dim SDD4 As String = ReadINI("MAIN", "DEFRAG", Me.TextBox2.Text)
        Dim LDD4 As String
        Dim SDD5 As String = ReadINI("MAIN", "SECURITY", Me.TextBox2.Text)
        Dim LDD5 As String

        ' Row for MSUD: Button43, Panel33, Label210 and Label216. DateDiff turns the stored text
        ' into a date and counts days from it to now. Text it cannot read as a date, such as
        ' "None", throws, and the Catch gives the neutral never-run look.
        Try
            LDD1 = DateDiff("d", SDD1, Now())
            ' The count is formatted with N0, which gives no decimals and adds group separators,
            ' and is stored back as text. The comparisons below rely on Visual Basic converting
            ' that text back to a number.
            LDD1 = CDbl(LDD1).ToString("N0")

            ' Thresholds for this row: 8 or more days is red with the count shown, 1 to 7 days is
            ' green with the count, and anything below 1 falls through. Example: a date stored 10
            ' days ago gives "10", so the row turns red and reads "Last Run: 10 days ago". A date
            ' 3 days ago gives green "Last Run: 3 days ago".
            If LDD1 >= 8 Then
                Me.Button43.FlatStyle = FlatStyle.Flat
                Me.Button43.BackColor = Color.FromArgb(255, 178, 178)
                Me.Button43.ForeColor = Color.Black
                Me.Button43.FlatAppearance.BorderColor = Color.Red
                Me.Panel33.BackColor = Color.Red
                Me.Label210.BackColor = Color.Red
                Me.Label216.BackColor = Color.Red
                Me.Label210.ForeColor = Color.White
                Me.Label216.ForeColor = Color.White
                Me.Label216.Text = "Last Run: " & LDD1 & " days ago"
                Me.Label216.TextAlign = ContentAlignment.MiddleRight
            Else
                If LDD1 >= 1 Then
                    Me.Button43.FlatStyle = FlatStyle.Flat
                    Me.Button43.BackColor = Color.FromArgb(196, 232, 212)
                    Me.Button43.ForeColor = Color.Black
                    Me.Button43.FlatAppearance.BorderColor = Color.Green
                    Me.Panel33.BackColor = Color.Green
                    Me.Label210.BackColor = Color.Green
                    Me.Label216.BackColor = Color.Green
                    Me.Label210.ForeColor = Color.White
                    Me.Label216.ForeColor = Color.White
                    Me.Label216.Text = "Last Run: " & LDD1 & " days ago"
                    Me.Label216.TextAlign = ContentAlignment.MiddleRight
                Else
                    ' Below one day the stored text decides. "" or "None" shows system colours and
                    ' "Last Run: Never", and any other value shows green "Last Run: Today". A
                    ' stored date later than now gives a negative count, for example -2, so it
                    ' also reads as Today.
                    If SDD1 = "" Then
                        Me.Button43.FlatStyle = FlatStyle.System
                        Me.Button43.ForeColor = Color.Black
                        Me.Button43.BackColor = SystemColors.Control
                        Me.Panel33.BackColor = SystemColors.Control
                        Me.Label210.BackColor = SystemColors.Control
                        Me.Label216.BackColor = SystemColors.Control
                        Me.Label210.ForeColor = Color.Black
                        Me.Label216.ForeColor = Color.Black
                        Me.Label216.Text = "Last Run: Never"
                        Me.Label216.TextAlign = ContentAlignment.MiddleRight
                    Else
                        If SDD1 = "None" Then
                            Me.Button43.FlatStyle = FlatStyle.System
                            Me.Button43.ForeColor = Color.Black
                            Me.Button43.BackColor = SystemColors.Control
                            Me.Panel33.BackColor = SystemColors.Control
                            Me.Label210.BackColor = SystemColors.Control
                            Me.Label216.BackColor = SystemColors.Control
                            Me.Label210.ForeColor = Color.Black
                            Me.Label216.ForeColor = Color.Black
                            Me.Label216.Text = "Last Run: Never"
                            Me.Label216.TextAlign = ContentAlignment.MiddleRight
                        Else
                            Me.Button43.FlatStyle = FlatStyle.Flat
                            Me.Button43.BackColor = Color.FromArgb(196, 232, 212)
                            Me.Button43.ForeColor = Color.Black
                            Me.Button43.FlatAppearance.BorderColor = Color.Green
                            Me.Panel33.BackColor = Color.Green
                            Me.Label210.BackColor = Color.Green
                            Me.Label216.BackColor = Color.Green
                            Me.Label210.ForeColor = Color.White
                            Me.Label216.ForeColor = Color.White
                            Me.Label216.Text = "Last Run: Today"
                            Me.Label216.TextAlign = ContentAlignment.MiddleRight
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure inside the Try, such as a stored value that is not a date, resets the
            ' row to system colours and "Last Run: Never". This is the same look as the "" and
            ' "None" case.
            Me.Button43.FlatStyle = FlatStyle.System
            Me.Button43.ForeColor = Color.Black
            Me.Button43.BackColor = SystemColors.Control
            Me.Panel33.BackColor = SystemColors.Control
            Me.Label210.BackColor = SystemColors.Control
            Me.Label216.BackColor = SystemColors.Control
            Me.Label210.ForeColor = Color.Black
            Me.Label216.ForeColor = Color.Black
            Me.Label216.Text = "Last Run: Never"
            Me.Label216.TextAlign = ContentAlignment.MiddleRight
        End Try

        ' Row for SOFTWAREUPGRADE: Button59, Panel34 and Labels 206, 211 and 217. It uses the same
        ' 8-day red and 1-day green thresholds as the MSUD row, and Label206 and Label211 change
        ' together with Label217. Button59's border is set to blue in every branch, so only its
        ' fill, the panel and the labels carry the red, green or neutral state.
        Try
            LDD2 = DateDiff("d", SDD2, Now())
            LDD2 = CDbl(LDD2).ToString("N0")

            ' Example: exactly 8 days already turns the row red, while 7 days keeps it green with
            ' "Last Run: 7 days ago".
            If LDD2 >= 8 Then
                Me.Button59.FlatStyle = FlatStyle.Flat
                Me.Button59.BackColor = Color.FromArgb(255, 178, 178)
                Me.Button59.ForeColor = Color.Black
                Me.Button59.FlatAppearance.BorderColor = Color.Blue
                Me.Panel34.BackColor = Color.Red
                Me.Label206.BackColor = Color.Red
                Me.Label211.BackColor = Color.Red
                Me.Label217.BackColor = Color.Red
                Me.Label206.ForeColor = Color.White
                Me.Label211.ForeColor = Color.White
                Me.Label217.ForeColor = Color.White
                Me.Label217.Text = "Last Run: " & LDD2 & " days ago"
                Me.Label217.TextAlign = ContentAlignment.MiddleRight
            Else
                If LDD2 >= 1 Then
                    Me.Button59.FlatStyle = FlatStyle.Flat
                    Me.Button59.BackColor = Color.FromArgb(196, 232, 212)
                    Me.Button59.ForeColor = Color.Black
                    Me.Button59.FlatAppearance.BorderColor = Color.Blue
                    Me.Panel34.BackColor = Color.Green
                    Me.Label206.BackColor = Color.Green
                    Me.Label211.BackColor = Color.Green
                    Me.Label217.BackColor = Color.Green
                    Me.Label206.ForeColor = Color.White
                    Me.Label211.ForeColor = Color.White
                    Me.Label217.ForeColor = Color.White
                    Me.Label217.Text = "Last Run: " & LDD2 & " days ago"
                    Me.Label217.TextAlign = ContentAlignment.MiddleRight
                Else
                    If SDD2 = "" Then
                        Me.Button59.FlatStyle = FlatStyle.System
                        Me.Button59.ForeColor = Color.Black
                        Me.Button59.BackColor = SystemColors.Control
                        Me.Button59.FlatAppearance.BorderColor = Color.Blue
                        Me.Panel34.BackColor = SystemColors.Control
                        Me.Label206.BackColor = SystemColors.Control
                        Me.Label211.BackColor = SystemColors.Control
                        Me.Label217.BackColor = SystemColors.Control
                        Me.Label206.ForeColor = Color.Black
                        Me.Label211.ForeColor = Color.Black
                        Me.Label217.ForeColor = Color.Black
                        Me.Label217.Text = "Last Run: Never"
                        Me.Label217.TextAlign = ContentAlignment.MiddleRight
                    Else
                        If SDD2 = "None" Then
                            Me.Button59.FlatStyle = FlatStyle.System
                            Me.Button59.ForeColor = Color.Black
                            Me.Button59.BackColor = SystemColors.Control
                            Me.Button59.FlatAppearance.BorderColor = Color.Blue
                            Me.Panel34.BackColor = SystemColors.Control
                            Me.Label206.BackColor = SystemColors.Control
                            Me.Label211.BackColor = SystemColors.Control
                            Me.Label217.BackColor = SystemColors.Control
                            Me.Label206.ForeColor = Color.Black
                            Me.Label211.ForeColor = Color.Black
                            Me.Label217.ForeColor = Color.Black
                            Me.Label217.Text = "Last Run: Never"
                            Me.Label217.TextAlign = ContentAlignment.MiddleRight
                        Else
                            Me.Button59.FlatStyle = FlatStyle.Flat
                            Me.Button59.BackColor = Color.FromArgb(196, 232, 212)
                            Me.Button59.ForeColor = Color.Black
                            Me.Button59.FlatAppearance.BorderColor = Color.Blue
                            Me.Panel34.BackColor = Color.Green
                            Me.Label206.BackColor = Color.Green
                            Me.Label211.BackColor = Color.Green
                            Me.Label217.BackColor = Color.Green
                            Me.Label206.ForeColor = Color.White
                            Me.Label211.ForeColor = Color.White
                            Me.Label217.ForeColor = Color.White
                            Me.Label217.Text = "Last Run: Today"
                            Me.Label217.TextAlign = ContentAlignment.MiddleRight
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Same neutral fallback as the other rows; Button59's border is again set to blue.
            Me.Button59.FlatStyle = FlatStyle.System
            Me.Button59.ForeColor = Color.Black
            Me.Button59.BackColor = SystemColors.Control
            Me.Button59.FlatAppearance.BorderColor = Color.Blue
            Me.Panel34.BackColor = SystemColors.Control
            Me.Label206.BackColor = SystemColors.Control
            Me.Label211.BackColor = SystemColors.Control
            Me.Label217.BackColor = SystemColors.Control
            Me.Label206.ForeColor = Color.Black
            Me.Label211.ForeColor = Color.Black
            Me.Label217.ForeColor = Color.Black
            Me.Label217.Text = "Last Run: Never"
            Me.Label217.TextAlign = ContentAlignment.MiddleRight
        End Try

        ' Row for CLEANER uses a 16-day threshold: 16 or more days is red and 1 to 15 days is
        ' green. Example: 12 days gives green "Last Run: 12 days ago", where the 8-day rows would
        ' already be red. Button60 and Button64 both follow the row's state; Button64's border
        ' turns red or green, while Button60's stays blue.
        Try
            LDD3 = DateDiff("d", SDD3, Now())
            LDD3 = CDbl(LDD3).ToString("N0")

            If LDD3 >= 16 Then

                Me.Button60.FlatStyle = FlatStyle.Flat
                Me.Button60.BackColor = Color.FromArgb(255, 178, 178)
                Me.Button60.ForeColor = Color.Black
                Me.Button60.FlatAppearance.BorderColor = Color.Blue
                Me.Button64.FlatStyle = FlatStyle.Flat
                Me.Button64.BackColor = Color.FromArgb(255, 178, 178)
                Me.Button64.ForeColor = Color.Black
                Me.Button64.FlatAppearance.BorderColor = Color.Red
                Me.Panel35.BackColor = Color.Red
                Me.Label212.BackColor = Color.Red
                Me.Label218.BackColor = Color.Red
                Me.Label212.ForeColor = Color.White
                Me.Label218.ForeColor = Color.White
                Me.Label218.Text = "Last Run: " & LDD3 & " days ago"
                Me.Label218.TextAlign = ContentAlignment.MiddleRight
            Else
                If LDD3 >= 1 Then
                    Me.Button60.FlatStyle = FlatStyle.Flat
                    Me.Button60.BackColor = Color.FromArgb(196, 232, 212)
                    Me.Button60.ForeColor = Color.Black
                    Me.Button60.FlatAppearance.BorderColor = Color.Blue
                    Me.Button64.FlatStyle = FlatStyle.Flat
                    Me.Button64.BackColor = Color.FromArgb(196, 232, 212)
                    Me.Button64.ForeColor = Color.Black
                    Me.Button64.FlatAppearance.BorderColor = Color.Green
                    Me.Panel35.BackColor = Color.Green
                    Me.Label212.BackColor = Color.Green
                    Me.Label218.BackColor = Color.Green
                    Me.Label212.ForeColor = Color.White
                    Me.Label218.ForeColor = Color.White
                    Me.Label218.Text = "Last Run: " & LDD3 & " days ago"
                    Me.Label218.TextAlign = ContentAlignment.MiddleRight
                Else
                    ' In the neutral states Button64's border colour is not set. With
                    ' FlatStyle.System the FlatAppearance border is not drawn, so whatever value
                    ' it keeps has no visible effect until the row turns flat again, and those
                    ' branches set it afresh.
                    If SDD3 = "" Then
                        Me.Button60.FlatStyle = FlatStyle.System
                        Me.Button60.ForeColor = Color.Black
                        Me.Button60.BackColor = SystemColors.Control
                        Me.Button60.FlatAppearance.BorderColor = Color.Blue
                        Me.Button64.FlatStyle = FlatStyle.System
                        Me.Button64.ForeColor = Color.Black
                        Me.Button64.BackColor = SystemColors.Control
                        Me.Panel35.BackColor = SystemColors.Control
                        Me.Label212.BackColor = SystemColors.Control
                        Me.Label218.BackColor = SystemColors.Control
                        Me.Label212.ForeColor = Color.Black
                        Me.Label218.ForeColor = Color.Black
                        Me.Label218.Text = "Last Run: Never"
                        Me.Label218.TextAlign = ContentAlignment.MiddleRight
                    Else
                        If SDD3 = "None" Then
                            Me.Button60.FlatStyle = FlatStyle.System
                            Me.Button60.ForeColor = Color.Black
                            Me.Button60.BackColor = SystemColors.Control
                            Me.Button60.FlatAppearance.BorderColor = Color.Blue
                            Me.Button64.FlatStyle = FlatStyle.System
                            Me.Button64.ForeColor = Color.Black
                            Me.Button64.BackColor = SystemColors.Control
                            Me.Panel35.BackColor = SystemColors.Control
                            Me.Label212.BackColor = SystemColors.Control
                            Me.Label218.BackColor = SystemColors.Control
                            Me.Label212.ForeColor = Color.Black
                            Me.Label218.ForeColor = Color.Black
                            Me.Label218.Text = "Last Run: Never"
                            Me.Label218.TextAlign = ContentAlignment.MiddleRight
                        Else
                            Me.Button60.FlatStyle = FlatStyle.Flat
                            Me.Button60.BackColor = Color.FromArgb(196, 232, 212)
                            Me.Button60.ForeColor = Color.Black
                            Me.Button60.FlatAppearance.BorderColor = Color.Blue
                            Me.Button64.FlatStyle = FlatStyle.Flat
                            Me.Button64.BackColor = Color.FromArgb(196, 232, 212)
                            Me.Button64.ForeColor = Color.Black
                            Me.Button64.FlatAppearance.BorderColor = Color.Green
                            Me.Panel35.BackColor = Color.Green
                            Me.Label212.BackColor = Color.Green
                            Me.Label218.BackColor = Color.Green
                            Me.Label212.ForeColor = Color.White
                            Me.Label218.ForeColor = Color.White
                            Me.Label218.Text = "Last Run: Today"
                            Me.Label218.TextAlign = ContentAlignment.MiddleRight
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' The fallback resets both Button60 and Button64 to system style, so neither shows a
            ' stale red or green fill after a failed parse.
            Me.Button60.FlatStyle = FlatStyle.System
            Me.Button60.ForeColor = Color.Black
            Me.Button60.BackColor = SystemColors.Control
            Me.Button60.FlatAppearance.BorderColor = Color.Blue
            Me.Button64.FlatStyle = FlatStyle.System
            Me.Button64.ForeColor = Color.Black
            Me.Button64.BackColor = SystemColors.Control
            Me.Panel35.BackColor = SystemColors.Control
            Me.Label212.BackColor = SystemColors.Control
            Me.Label218.BackColor = SystemColors.Control
            Me.Label212.ForeColor = Color.Black
            Me.Label218.ForeColor = Color.Black
            Me.Label218.Text = "Last Run: Never"
            Me.Label218.TextAlign = ContentAlignment.MiddleRight
        End Try

        ' Row for DEFRAG also uses the 16-day threshold and drives Button61 and Button114
        ' together. Both keep a blue border in every state. Whether Button114 is visible at all is
        ' decided separately, near the end of the method, from the DSL2 value.
        Try
            LDD4 = DateDiff("d", SDD4, Now())
            LDD4 = CDbl(LDD4).ToString("N0")

            If LDD4 >= 16 Then

                Me.Button61.FlatStyle = FlatStyle.Flat
                Me.Button61.BackColor = Color.FromArgb(255, 178, 178)
                Me.Button61.ForeColor = Color.Black
                Me.Button61.FlatAppearance.BorderColor = Color.Blue
                Me.Button114.FlatStyle = FlatStyle.Flat
                Me.Button114.BackColor = Color.FromArgb(255, 178, 178)
                Me.Button114.ForeColor = Color.Black
                Me.Button114.FlatAppearance.BorderColor = Color.Blue
                Me.Panel36.BackColor = Color.Red
                Me.Label213.BackColor = Color.Red
                Me.Label219.BackColor = Color.Red
                Me.Label213.ForeColor = Color.White
                Me.Label219.ForeColor = Color.White
                Me.Label219.Text = "Last Run: " & LDD4 & " days ago"
                Me.Label219.TextAlign = ContentAlignment.MiddleRight
            Else
                ' Example: a date stored 15 days ago is still green here, and one stored 16 days
                ' ago turns red.
                If LDD4 >= 1 Then
                    Me.Button61.FlatStyle = FlatStyle.Flat
                    Me.Button61.BackColor = Color.FromArgb(196, 232, 212)
                    Me.Button61.ForeColor = Color.Black
                    Me.Button61.FlatAppearance.BorderColor = Color.Blue
                    Me.Button114.FlatStyle = FlatStyle.Flat
                    Me.Button114.BackColor = Color.FromArgb(196, 232, 212)
                    Me.Button114.ForeColor = Color.Black
                    Me.Button114.FlatAppearance.BorderColor = Color.Blue
                    Me.Panel36.BackColor = Color.Green
                    Me.Label213.BackColor = Color.Green
                    Me.Label219.BackColor = Color.Green
                    Me.Label213.ForeColor = Color.White
                    Me.Label219.ForeColor = Color.White
                    Me.Label219.Text = "Last Run: " & LDD4 & " days ago"
                    Me.Label219.TextAlign = ContentAlignment.MiddleRight
                Else
                    If SDD4 = "" Then
                        Me.Button61.FlatStyle = FlatStyle.System
                        Me.Button61.ForeColor = Color.Black
                        Me.Button61.BackColor = SystemColors.Control
                        Me.Button61.FlatAppearance.BorderColor = Color.Blue
                        Me.Button114.FlatStyle = FlatStyle.System
                        Me.Button114.ForeColor = Color.Black
                        Me.Button114.BackColor = SystemColors.Control
                        Me.Button114.FlatAppearance.BorderColor = Color.Blue
                        Me.Panel36.BackColor = SystemColors.Control
                        Me.Label213.BackColor = SystemColors.Control
                        Me.Label219.BackColor = SystemColors.Control
                        Me.Label213.ForeColor = Color.Black
                        Me.Label219.ForeColor = Color.Black
                        Me.Label219.Text = "Last Run: Never"
                        Me.Label219.TextAlign = ContentAlignment.MiddleRight
                    Else
                        If SDD4 = "None" Then
                            Me.Button61.FlatStyle = FlatStyle.System
                            Me.Button61.ForeColor = Color.Black
                            Me.Button61.BackColor = SystemColors.Control
                            Me.Button61.FlatAppearance.BorderColor = Color.Blue
                            Me.Button114.FlatStyle = FlatStyle.System
                            Me.Button114.ForeColor = Color.Black
                            Me.Button114.BackColor = SystemColors.Control
                            Me.Button114.FlatAppearance.BorderColor = Color.Blue
                            Me.Panel36.BackColor = SystemColors.Control
                            Me.Label213.BackColor = SystemColors.Control
                            Me.Label219.BackColor = SystemColors.Control
                            Me.Label213.ForeColor = Color.Black
                            Me.Label219.ForeColor = Color.Black
                            Me.Label219.Text = "Last Run: Never"
                            Me.Label219.TextAlign = ContentAlignment.MiddleRight
                        Else
                            Me.Button61.FlatStyle = FlatStyle.Flat
                            Me.Button61.BackColor = Color.FromArgb(196, 232, 212)
                            Me.Button61.ForeColor = Color.Black
                            Me.Button61.FlatAppearance.BorderColor = Color.Blue
                            Me.Button114.FlatStyle = FlatStyle.Flat
                            Me.Button114.BackColor = Color.FromArgb(196, 232, 212)
                            Me.Button114.ForeColor = Color.Black
                            Me.Button114.FlatAppearance.BorderColor = Color.Blue
                            Me.Panel36.BackColor = Color.Green
                            Me.Label213.BackColor = Color.Green
                            Me.Label219.BackColor = Color.Green
                            Me.Label213.ForeColor = Color.White
                            Me.Label219.ForeColor = Color.White
                            Me.Label219.Text = "Last Run: Today"
                            Me.Label219.TextAlign = ContentAlignment.MiddleRight
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Me.Button61.FlatStyle = FlatStyle.System
            Me.Button61.ForeColor = Color.Black
            Me.Button61.BackColor = SystemColors.Control
            Me.Button61.FlatAppearance.BorderColor = Color.Blue
            Me.Button114.FlatStyle = FlatStyle.System
            Me.Button114.ForeColor = Color.Black
            Me.Button114.BackColor = SystemColors.Control
            Me.Button114.FlatAppearance.BorderColor = Color.Blue
            Me.Panel36.BackColor = SystemColors.Control
            Me.Label213.BackColor = SystemColors.Control
            Me.Label219.BackColor = SystemColors.Control
            Me.Label213.ForeColor = Color.Black
            Me.Label219.ForeColor = Color.Black
            Me.Label219.Text = "Last Run: Never"
            Me.Label219.TextAlign = ContentAlignment.MiddleRight
        End Try

        ' Row for SECURITY uses the 8-day threshold with Button62, Panel37, Label215 and Label220.
        ' Button62's border turns red or green in the flat states and is left alone in the neutral
        ' ones, where FlatStyle.System does not draw it.
        Try
            LDD5 = DateDiff("d", SDD5, Now())
            LDD5 = CDbl(LDD5).ToString("N0")

            If LDD5 >= 8 Then
                Me.Button62.FlatStyle = FlatStyle.Flat
                Me.Button62.BackColor = Color.FromArgb(255, 178, 178)
                Me.Button62.ForeColor = Color.Black
                Me.Button62.FlatAppearance.BorderColor = Color.Red
                Me.Panel37.BackColor = Color.Red
                Me.Label215.BackColor = Color.Red
                Me.Label220.BackColor = Color.Red
                Me.Label215.ForeColor = Color.White
                Me.Label220.ForeColor = Color.White
                Me.Label220.Text = "Last Run: " & LDD5 & " days ago"
                Me.Label220.TextAlign = ContentAlignment.MiddleRight
            Else
                If LDD5 >= 1 Then
                    Me.Button62.FlatStyle = FlatStyle.Flat
                    Me.Button62.BackColor = Color.FromArgb(196, 232, 212)
                    Me.Button62.ForeColor = Color.Black
                    Me.Button62.FlatAppearance.BorderColor = Color.Green
                    Me.Panel37.BackColor = Color.Green
                    Me.Label215.BackColor = Color.Green
                    Me.Label220.BackColor = Color.Green
                    Me.Label215.ForeColor = Color.White
                    Me.Label220.ForeColor = Color.White
                    Me.Label220.Text = "Last Run: " & LDD5 & " days ago"
                    Me.Label220.TextAlign = ContentAlignment.MiddleRight
                Else
                    If LDD5 >= 8 Then
                        Me.Button62.FlatStyle = FlatStyle.Flat
                        Me.Button62.BackColor = Color.FromArgb(196, 232, 212)
                        Me.Button62.ForeColor = Color.Black
                        Me.Button62.FlatAppearance.BorderColor = Color.Green
                        Me.Panel37.BackColor = Color.Green
                        Me.Label215.BackColor = Color.Green
                        Me.Label220.BackColor = Color.Green
                        Me.Label215.ForeColor = Color.White
                        Me.Label220.ForeColor = Color.White
                        Me.Label220.Text = "Last Run: " & LDD5 & " days ago"
                        Me.Label220.TextAlign = ContentAlignment.MiddleRight
                    Else
                        ' As in the other rows, "" or "None" gives the neutral never-run look, and
                        ' any other value below one day gives green "Last Run: Today".
                        If SDD5 = "" Then
                            Me.Button62.FlatStyle = FlatStyle.System
                            Me.Button62.ForeColor = Color.Black
                            Me.Button62.BackColor = SystemColors.Control
                            Me.Panel37.BackColor = SystemColors.Control
                            Me.Label215.BackColor = SystemColors.Control
                            Me.Label220.BackColor = SystemColors.Control
                            Me.Label215.ForeColor = Color.Black
                            Me.Label220.ForeColor = Color.Black
                            Me.Label220.Text = "Last Run: Never"
                            Me.Label220.TextAlign = ContentAlignment.MiddleRight
                        Else
                            If SDD5 = "None" Then
                                Me.Button62.FlatStyle = FlatStyle.System
                                Me.Button62.ForeColor = Color.Black
                                Me.Button62.BackColor = SystemColors.Control
                                Me.Panel37.BackColor = SystemColors.Control
                                Me.Label215.BackColor = SystemColors.Control
                                Me.Label220.BackColor = SystemColors.Control
                                Me.Label215.ForeColor = Color.Black
                                Me.Label220.ForeColor = Color.Black
                                Me.Label220.Text = "Last Run: Never"
                                Me.Label220.TextAlign = ContentAlignment.MiddleRight
                            Else
                                Me.Button62.FlatStyle = FlatStyle.Flat
                                Me.Button62.BackColor = Color.FromArgb(196, 232, 212)
                                Me.Button62.ForeColor = Color.Black
                                Me.Button62.FlatAppearance.BorderColor = Color.Green
                                Me.Panel37.BackColor = Color.Green
                                Me.Label215.BackColor = Color.Green
                                Me.Label220.BackColor = Color.Green
                                Me.Label215.ForeColor = Color.White
                                Me.Label220.ForeColor = Color.White
                                Me.Label220.Text = "Last Run: Today"
                                Me.Label220.TextAlign = ContentAlignment.MiddleRight
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Me.Button62.FlatStyle = FlatStyle.System
            Me.Button62.ForeColor = Color.Black
            Me.Button62.BackColor = SystemColors.Control
            Me.Panel37.BackColor = SystemColors.Control
            Me.Label215.BackColor = SystemColors.Control
            Me.Label220.BackColor = SystemColors.Control
            Me.Label215.ForeColor = Color.Black
            Me.Label220.ForeColor = Color.Black
            Me.Label220.Text = "Last Run: Never"
            Me.Label220.TextAlign = ContentAlignment.MiddleRight
        End Try

        ' Panel21 is fixed at (182, 57) with a size of 636 by 545 pixels, so its right edge is at
        ' x 818 and its bottom at y 602.
        Panel21.Location = New Point(182, 57)
        Panel21.Size = New Size(636, 545)

        ' The three stored values DUL2, DSL2 and AVL2 are checked one after another. If any of
        ' them is "" or "None", Panel21 and Buttons 60, 61 and 62 are disabled and Panel23 is
        ' shown, with TextBox33 to TextBox35 holding the stored values. Button43 and Button59 are
        ' not disabled by these checks.
        Dim DUL2 As String = ReadINI("MAIN", "DUL2", Me.TextBox2.Text)

        Dim DSL2 As String = ReadINI("MAIN", "DSL2", Me.TextBox2.Text)

        Dim AVL2 As String = ReadINI("MAIN", "AVL2", Me.TextBox2.Text)

        ' The six checks are separate Ifs, not an ElseIf chain. Several can fire on one visit, and
        ' the last one to fire decides what TextBox33 to TextBox35 show.
        If DUL2 = "" Then
            Panel21.Enabled = False
            Me.Button60.Enabled = False
            Me.Button61.Enabled = False
            Me.Button62.Enabled = False
            ' The boxes are filled by reading the same keys from the same file again rather than
            ' from the variables above, so they end up with the same text.
            Me.TextBox33.Text = ReadINI("MAIN", "DUL2", Me.TextBox2.Text)
            Me.TextBox34.Text = ReadINI("MAIN", "DSL2", Me.TextBox2.Text)
            Me.TextBox35.Text = ReadINI("MAIN", "AVL2", Me.TextBox2.Text)
            Me.Panel23.Visible = True
            ' Panel23 spans x 174 to 826 and y 257 to 611. It covers the lower part of Panel21 and
            ' reaches a little past it on each side.
            Me.Panel23.Location = New Point(174, 257)
            Me.Panel23.Size = New Size(652, 354)
        End If

        ' DUL2 set to "None" is the only case that clears the three boxes instead of reloading
        ' them. Example: DUL2 "None" with DSL2 and AVL2 filled leaves all three boxes empty. DUL2
        ' "None" with DSL2 "" refills them in the next block, so TextBox33 ends up showing "None".
        If DUL2 = "None" Then
            Panel21.Enabled = False
            Me.Button60.Enabled = False
            Me.Button61.Enabled = False
            Me.Button62.Enabled = False
            Me.TextBox33.Text = ""
            Me.TextBox34.Text = ""
            Me.TextBox35.Text = ""
            Me.Panel23.Visible = True
            Me.Panel23.Location = New Point(174, 257)
            Me.Panel23.Size = New Size(652, 354)
        End If

        ' DSL2 is also the value the defrag layout below tests, so an empty DSL2 both disables
        ' Panel21 here and gives that row its compact layout.
        If DSL2 = "" Then
            Panel21.Enabled = False
            Me.Button60.Enabled = False
            Me.Button61.Enabled = False
            Me.Button62.Enabled = False
            Me.TextBox33.Text = ReadINI("MAIN", "DUL2", Me.TextBox2.Text)
            Me.TextBox34.Text = ReadINI("MAIN", "DSL2", Me.TextBox2.Text)
            Me.TextBox35.Text = ReadINI("MAIN", "AVL2", Me.TextBox2.Text)
            Me.Panel23.Visible = True
            Me.Panel23.Location = New Point(174, 257)
            Me.Panel23.Size = New Size(652, 354)
        End If

        ' A DSL2 of "None" disables Panel21 here, but it matches none of the defrag names below,
        ' so the defrag row gets the tall layout with Button114 visible.
        If DSL2 = "None" Then
            Panel21.Enabled = False
            Me.Button60.Enabled = False
            Me.Button61.Enabled = False
            Me.Button62.Enabled = False
            Me.TextBox33.Text = ReadINI("MAIN", "DUL2", Me.TextBox2.Text)
            Me.TextBox34.Text = ReadINI("MAIN", "DSL2", Me.TextBox2.Text)
            Me.TextBox35.Text = ReadINI("MAIN", "AVL2", Me.TextBox2.Text)
            Me.Panel23.Visible = True
            Me.Panel23.Location = New Point(174, 257)
            Me.Panel23.Size = New Size(652, 354)
        End If

        If AVL2 = "" Then
            Panel21.Enabled = False
            Me.Button60.Enabled = False
            Me.Button61.Enabled = False
            Me.Button62.Enabled = False
            Me.TextBox33.Text = ReadINI("MAIN", "DUL2", Me.TextBox2.Text)
            Me.TextBox34.Text = ReadINI("MAIN", "DSL2", Me.TextBox2.Text)
            Me.TextBox35.Text = ReadINI("MAIN", "AVL2", Me.TextBox2.Text)
            Me.Panel23.Visible = True
            Me.Panel23.Location = New Point(174, 257)
            Me.Panel23.Size = New Size(652, 354)
        End If

        If AVL2 = "None" Then
            Panel21.Enabled = False
            Me.Button60.Enabled = False
            Me.Button61.Enabled = False
            Me.Button62.Enabled = False
            Me.TextBox33.Text = ReadINI("MAIN", "DUL2", Me.TextBox2.Text)
            Me.TextBox34.Text = ReadINI("MAIN", "DSL2", Me.TextBox2.Text)
            Me.TextBox35.Text = ReadINI("MAIN", "AVL2", Me.TextBox2.Text)
            Me.Panel23.Visible = True
            Me.Panel23.Location = New Point(174, 257)
            Me.Panel23.Size = New Size(652, 354)
        End If

        ' DSL2 is read again from the same key and file. It is the value the layout choice below
        ' is made on.
        Dim EXE2 As String = ReadINI("MAIN", "DSL2", Me.TextBox2.Text)

        ' The built-in defrag tool, given as one of the listed paths or as the bare file name,
        ' and an empty path get the compact layout. That layout is 51 pixels high with the
        ' labels at y 15 and Button114 hidden. The full path matches in any capitalisation.
        ' The bare file name matches only as spelled here; any other capitalisation of it
        ' falls through to the tall layout.
        If String.Equals(EXE2, "c:\windows\system32\dfrgui.exe", StringComparison.OrdinalIgnoreCase) Then
            Me.Panel36.Size = New Size(615, 51)
            Me.Label213.Location = New Point(215, 15)
            Me.Label219.Location = New Point(403, 15)
            Me.Button114.Visible = False
        Else
            If EXE2 = "C:\WINDOWS\system32\dfrgui.exe" Then
                Me.Panel36.Size = New Size(615, 51)
                Me.Label213.Location = New Point(215, 15)
                Me.Label219.Location = New Point(403, 15)
                Me.Button114.Visible = False
            Else
                If EXE2 = "C:\Windows\system32\dfrgui.exe" Then
                    Me.Panel36.Size = New Size(615, 51)
                    Me.Label213.Location = New Point(215, 15)
                    Me.Label219.Location = New Point(403, 15)
                    Me.Button114.Visible = False
                Else
                    If EXE2 = "dfrgui.exe" Then
                        Me.Panel36.Size = New Size(615, 51)
                        Me.Label213.Location = New Point(215, 15)
                        Me.Label219.Location = New Point(403, 15)
                        Me.Button114.Visible = False
                    Else
                        If EXE2 = "" Then
                            Me.Panel36.Size = New Size(615, 51)
                            Me.Label213.Location = New Point(215, 15)
                            Me.Label219.Location = New Point(403, 15)
                            Me.Button114.Visible = False
                        Else
                            ' Any other value, including "None", gives the tall layout. Panel36
                            ' grows to 90 pixels, Label213 and Label219 move down to y 35, and
                            ' Button114 is shown.
                            Me.Panel36.Size = New Size(615, 90)
                            Me.Label213.Location = New Point(215, 35)
                            Me.Label219.Location = New Point(403, 35)
                            Me.Button114.Visible = True
                        End If
                    End If
                End If
            End If
        End If

        ' Button43 receives focus once the view is built, so keyboard input starts on the MSUD
        ' row.
        Me.Button43.Select()
        ' Panel44 is placed at x 1994, far to the right of Panel21's edge at x 818.
        Me.Panel44.Location = New Point(1994, 342)
        ' These four buttons are taken out of the Tab order, so tabbing through the view skips
        ' them.
        Me.Button146.TabStop = False
        Me.Button162.TabStop = False
        Me.Button155.TabStop = False
        Me.Button168.TabStop = False
        ' Timer19 is started on every visit; setting Enabled to true on a timer that is already
        ' running leaves it running.
        Me.Timer19.Enabled = True
    End Sub

    ''' <summary>
    ''' The three maker-tool checks ask the vendor tool scan (VendorToolsService) whether the maker's
    ''' app is installed. They block, so Label3_Click runs them on a pool thread.
    ''' </summary>
    Private Function IsVantageInstalled() As Boolean
        ' Each helper calls InstalledAsync separately and waits on .Result, so one click makes
        ' three calls in turn. A fault in that task comes out of .Result as an AggregateException.
        ' The match needs a tool whose Name equals the fixed text, and Any returns False for an
        ' empty list.
        Return VendorToolsService.InstalledAsync().Result.Any(Function(t) t.Name = "Lenovo Vantage")
    End Function

    Private Function IsHPSupportAssistantInstalled() As Boolean
        ' Same check with a different tool name. A name that differs in spelling or spacing does
        ' not match.
        Return VendorToolsService.InstalledAsync().Result.Any(Function(t) t.Name = "HP Support Assistant")
    End Function

    Private Function IsASUSInstalled() As Boolean
        ' Same check again. Label3_Click runs this third, after the other two have returned.
        Return VendorToolsService.InstalledAsync().Result.Any(Function(t) t.Name = "MyASUS")
    End Function
End Class
