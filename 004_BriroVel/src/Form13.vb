Partial Public Class Form13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the build, edition and ESU value, then runs one block per known build. Each block
    ''' counts the days to that build's end date and sets this form's labels and the main window's
    ''' banner. The blocks are separate If statements rather than ElseIf, but each tests a different
    ''' exact build string, so at most one block writes the status for a given build. Because the
    ''' method is Public, it can also be called directly, not only through the click.
    ''' </summary>
    Public Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' GetValue returns Nothing when the value is absent, and the default passed here is also
        ' Nothing, so a missing CurrentBuild matches none of the build blocks below.
        Dim CBV = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "CurrentBuild", Nothing)
        ' Every later test reads Label72.Text, not CBV, so the build is compared as text and must
        ' equal a block's string exactly, e.g. "19045".
        Label72.Text = CBV

        Dim UBR = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "UBR", Nothing)
        ' The 17763 block compares this full edition name against exact strings, so any difference
        ' in its wording moves a machine to that block's fallback date.
        Dim FullName = My.Computer.Info.OSFullName
        ' Label258 is written here so the 17763 block further down can compare against it. It is
        ' overwritten on every run before any build test, so that comparison always sees the name
        ' read in this same call, not one left over from an earlier click.
        Label258.Text = FullName
        ' Label37 gets the same build text as Label72. No test in this method reads Label37, so
        ' changing how it is filled does not change which block runs.
        Label37.Text = Label72.Text

        ' The key is under HKEY_CURRENT_USER, so the value is read for the current user only; its
        ' text is used only in the 19045 test against "3".
        Dim ESU = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Windows\ConsumerESU", "ESUEligibility", Nothing)
        ' The If that picks between the two 19045 dates reads Label4.Text, not the ESU variable,
        ' so this assignment has to come first. A DWORD value arrives as an Integer and becomes
        ' text here, so a stored 3 becomes "3". A string value is used as its text, and an absent
        ' value leaves Label4 empty.
        Label4.Text = ESU

        ' Val reads leading digits and gives 0 for text with none, so an unreadable build never
        ' counts as pre-release. No later block tests a build of 26201 or above, so the yellow
        ' banner set here is the final state for those builds; Label3 is not written on this path.
        If Val(Label72.Text) >= 26201 Then
            ' Label1 is what the final line copies into Form1.Label327. For builds from 26201 up,
            ' the main window therefore shows this pre-release sentence in Label327 as well as in
            ' Label17.
            Label1.Text = "Your copy of Windows is a Pre-Release version"
            ' Form1 here is the default form instance, so these writes reach the main window only
            ' when it is that instance.
            Form1.Label17.Text = "Your copy of Windows is a Pre-Release version"
            ' Yellow with black text appears only on this pre-release path. Every build block
            ' below pairs either red or green with white text.
            Form1.Label17.BackColor = Color.Yellow
            Form1.Label17.ForeColor = Color.Black
            ' Label326 gets colours but never text, and in every branch of this method it takes
            ' the same colour pair as Label17.
            Form1.Label326.BackColor = Color.Yellow
            Form1.Label326.ForeColor = Color.Black
        End If

        ' Build 26200 gets a date only when Form1.Label279 reads exactly "Client"; any other value
        ' leaves all status labels as they were before this click.
        If Label72.Text = "26200" Then
            ' Nothing in this method writes Label279; it lives on Form1. The main window must
            ' already hold "Client" there before the click for build 26200 to get any date at all.
            ' The comparison is exact and case-sensitive, so "client" or "Client " does not match.
            If Form1.Label279.Text = "Client" Then
                ' Now is written out as text in the current culture's general date-and-time
                ' pattern and read back by Convert.ToDateTime with that same culture; the text
                ' form drops fractions of a second. DVD and Today are declared inside this If, so
                ' every later block can declare its own pair under the same names without a clash.
                ' The day counts below call Now() afresh instead of reading this value.
                Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                ' Datum is the numeric stop in a text-to-number-to-text round trip. DateDiff's
                ' whole-day count lands in Label101 as plain digits, Datum reads it back as a
                ' Double, and "N0" rewrites it. Day counts of this size fit in a Double exactly,
                ' so no rounding enters.
                Dim Datum As Double
                ' There are two routes to the same day count. When Label244 holds exactly
                ' "dd-MMM-yy", the month-first constant is parsed and rewritten day first before
                ' DateDiff converts it. Otherwise DateDiff converts the dotted month-first literal
                ' directly. Both routes rely on the current culture reading the final string in
                ' the order it is written.
                If Label244.Text = "dd-MMM-yy" Then
                    ' Resultat starts at DateTime.MinValue and is always replaced by the
                    ' ParseExact result on the next step. If s did not fit "M/d/yyyy", ParseExact
                    ' would throw a FormatException rather than leave that default in place.
                    Dim s As String : s = "10/17/2027" : Dim Resultat As DateTime
                    ' A Nothing provider makes ParseExact use the current culture's formatting
                    ' data; the constant is written month first to match "M/d/yyyy".
                    Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                    ' Worked example: "10/17/2027" parses to 17 October 2027, and "d.M.yyyy"
                    ' writes it as "17.10.2027", day first with no leading zeros. Label2 is
                    ' refreshed only on this route, so on the other route it keeps an earlier
                    ' value.
                    Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                    ' DateDiff with "d" counts calendar day boundaries from now to the target and
                    ' ignores the time of day. Example: at any hour on 15 October 2027 the count
                    ' to 17 October 2027 is 2; on the 17th it is 0, and on the 18th it is -1.
                    Label101.Text = DateDiff("d", Now(), Label2.Text)
                Else
                    ' The literal reaches DateDiff as a string and is converted with the current
                    ' culture's date rules, so the count depends on that culture reading
                    ' "10.17.2027" as month, day, year.
                    Label101.Text = DateDiff("d", Now(), "10.17.2027")
                End If
                ' The count goes through Double and back to text with "N0": a whole number with
                ' the culture's group separator, e.g. 1234 becomes "1,234" where commas group
                ' digits. The tests that follow compare this formatted text, not a number.
                Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                ' This compares strings, not numbers. It relies on zero formatting as "0" and on
                ' negative counts starting with "-", which sorts before "0" under Option Compare
                ' Binary, while positive counts start with a digit from 1 to 9. On that basis, the
                ' end date itself and every day after it take this branch.
                If Label101.Text <= "0" Then
                    ' Label1 and Label3 get the same wording here; in the in-support branches
                    ' Label3 gets only the count, without the date.
                    Label1.Text = "Support Ended on 10.17.2027"
                    ' Worked trace: on 18 October 2027 the count is -1, which "N0" writes as "-1".
                    ' Its first character "-" has a lower code than "0", so the comparison above
                    ' is true and this ended text goes to Label3.
                    Label3.Text = "Support Ended on 10.17.2027"

                    ' Label17's text and both its colours are set together in every final branch.
                    ' A banner left red by an earlier click therefore turns green when a later
                    ' click finds two or more days, and the reverse also holds.
                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    ' Red with white text is used both here and in the one-day branch below. The
                    ' main window cannot tell those two states apart by colour, only by Label1 on
                    ' this form.
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    ' The notice panel is raised only when Form1.Label355 is not exactly "1" and
                    ' Form1.Label80 is hidden. Either condition alone keeps it back, while the
                    ' banner above is set either way.
                    If Form1.Label355.Text = "1" Then
                    Else
                        ' Only Label80's Visible flag is tested; its text plays no part. When
                        ' Label80 is shown, the red banner still appears, but FlowLayoutPanel2
                        ' keeps whatever position, size and visibility it already had.
                        If Form1.Label80.Visible = False Then
                            ' Fixed placement in the main window's client coordinates: left edge
                            ' at 515, top at 53, 310 wide and 556 tall.
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            ' Location is set before Size, and both are set before the panel is
                            ' made visible, so it appears already at its final bounds. Worked
                            ' numbers: its right edge lands at 515 + 310 = 825 and its bottom at
                            ' 53 + 556 = 609.
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            ' This method only ever sets the panel's Visible flag to True and
                            ' never back to False. Once shown, it stays visible across later
                            ' clicks, whatever those clicks find.
                            Form1.FlowLayoutPanel2.Visible = True
                            ' BringToFront puts the panel at the top of its parent's z-order, so
                            ' it draws over any controls it overlaps at this position.
                            Form1.FlowLayoutPanel2.BringToFront()
                            ' Label354 is made visible before it is moved within the panel's
                            ' children. The reordering on the next step therefore moves a visible
                            ' control that takes part in the flow.
                            Form1.Label354.Visible = True
                            ' A FlowLayoutPanel lays out its children in Controls order, so index
                            ' 1 places Label354 second in the flow, after the child at index 0.
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' Only the exact text "1" takes the singular branch; every other positive
                    ' count, including "1,000", goes to the plural branch.
                    If Label101.Text = "1" Then
                        ' Worked trace: on 16 October 2027 the count is 1, "N0" keeps it as "1",
                        ' and this equality holds. Label1 then reads "In Support for 1 Day |
                        ' 10.17.2027".
                        Label1.Text = "In Support for " & Label101.Text & " Day | 10.17.2027"
                        ' For the same day, Label3 reads "In Support for 1 Day", without the end
                        ' date.
                        Label3.Text = "In Support for " & Label101.Text & " Day"

                        ' With one day left, the banner and notice panel are handled the same way
                        ' as in the ended branch, while Label1 and Label3 keep the in-support
                        ' wording with "Day" in the singular.
                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        ' Only Label355 and Label80 decide whether the notice appears here; the
                        ' day count is not consulted again inside this nested test.
                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' Two or more days left: Label1 appends the end date after "|", and Label3
                        ' shows only the count.
                        Label1.Text = "In Support for " & Label101.Text & " Days | 10.17.2027"
                        ' Worked example: on 17 October 2026 the count is 365, since February 2027
                        ' has 28 days. Label3 reads "In Support for 365 Days", and Label1 adds " |
                        ' 10.17.2027".
                        Label3.Text = "In Support for " & Label101.Text & " Days"

                        ' Among the branches of each block, only this one turns the banner green.
                        Form1.Label17.Text = "Your copy of Windows is Current"
                        ' The banner stays green down to a count of 2. On the following day the
                        ' count becomes "1", and the singular branch turns the banner red.
                        Form1.Label17.BackColor = Color.Green
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Green
                        Form1.Label326.ForeColor = Color.White
                    End If
                End If
            End If
        End If

        ' Build 26100 has two blocks keyed on Form1.Label279. This one, for "Server", uses 14
        ' November 2034; the next, for "Client", uses 13 October 2026. The label cannot hold both
        ' values, so at most one runs, and with neither value the build gets no status.
        If Label72.Text = "26100" Then
            ' The match must be exact and case-sensitive. A Label279 of "server" or "Server "
            ' matches neither this block nor the "Client" block below.
            If Form1.Label279.Text = "Server" Then
                Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                Dim Datum As Double
                If Label244.Text = "dd-MMM-yy" Then
                    ' The constant fits "M/d/yyyy" only with November as the month, because 14
                    ' cannot be a month. If the month and day were swapped, ParseExact would throw
                    ' instead of returning a date.
                    Dim s As String : s = "11/14/2034" : Dim Resultat As DateTime
                    Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                    ' "11/14/2034" becomes "14.11.2034".
                    Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                    ' Example: at any time on 1 November 2034 the count to 14 November 2034 is 13.
                    Label101.Text = DateDiff("d", Now(), Label2.Text)
                Else
                    ' Month-first literal for 14 November 2034, read by the current culture's
                    ' rules.
                    Label101.Text = DateDiff("d", Now(), "11.14.2034")
                End If
                ' Worked example: on 14 November 2030 the count is 1461 (365, 366 for the year
                ' holding 29 February 2032, then 365 and 365). "N0" writes it as "1,461" where
                ' commas group digits, and its leading "1" sorts after "0".
                Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                If Label101.Text <= "0" Then
                    ' This sentence writes the date month first with dots. On the other route,
                    ' Label2 shows "14.11.2034", day first, so the two labels give the same day in
                    ' opposite orders.
                    Label1.Text = "Support Ended on 11.14.2034"
                    Label3.Text = "Support Ended on 11.14.2034"

                    ' For 26100 Server, the expired wording appears from 14 November 2034 onward.
                    ' Before that, only 13 November 2034 turns Label17 red, through the singular
                    ' branch below.
                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            ' These bounds are the same fixed numbers in every build block, so any
                            ' build that reaches the notice places it identically in the main
                            ' window.
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 13 November 2034 the count is 1, and Label1 reads "In Support for 1 Day |
                    ' 11.14.2034".
                    If Label101.Text = "1" Then
                        Label1.Text = "In Support for " & Label101.Text & " Day | 11.14.2034"
                        Label3.Text = "In Support for " & Label101.Text & " Day"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' With the 1461-day example, Label1 reads "In Support for 1,461 Days |
                        ' 11.14.2034". The comma comes from the "N0" step, so the separator shown
                        ' depends on the current culture.
                        Label1.Text = "In Support for " & Label101.Text & " Days | 11.14.2034"
                        Label3.Text = "In Support for " & Label101.Text & " Days"

                        Form1.Label17.Text = "Your copy of Windows is Current"
                        Form1.Label17.BackColor = Color.Green
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Green
                        Form1.Label326.ForeColor = Color.White
                    End If
                End If
            End If
        End If

        ' Same build as the block above; this one needs Form1.Label279 to read exactly "Client".
        If Label72.Text = "26100" Then
            ' This second If re-tests the build instead of sharing the test above, so both tests
            ' run on every 26100 machine. Only the Label279 value decides which body executes.
            If Form1.Label279.Text = "Client" Then
                Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                Dim Datum As Double
                If Label244.Text = "dd-MMM-yy" Then
                    ' "10/13/2026" can only fit "M/d/yyyy" as 13 October, because 13 cannot be a
                    ' month.
                    Dim s As String : s = "10/13/2026" : Dim Resultat As DateTime
                    Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                    ' "10/13/2026" becomes "13.10.2026".
                    Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                    ' Example: on 1 October 2026 the count to 13 October 2026 is 12; from 13
                    ' October 2026 on, the ended branch runs.
                    Label101.Text = DateDiff("d", Now(), Label2.Text)
                Else
                    Label101.Text = DateDiff("d", Now(), "10.13.2026")
                End If
                ' Worked example: on 13 October 2025 the count is 365. "N0" writes it as "365"
                ' with no separator, because it has only three digits.
                Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                ' From 13 October 2026 the count is 0, then -1 on the 14th and lower after that.
                ' The formatted text starts with "0" or "-", and both compare at or below "0".
                If Label101.Text <= "0" Then
                    Label1.Text = "Support Ended on 10.13.2026"
                    Label3.Text = "Support Ended on 10.13.2026"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' 12 October 2026 is the only day on which the count is exactly 1 for this
                    ' block.
                    If Label101.Text = "1" Then
                        Label1.Text = "In Support for " & Label101.Text & " Day | 10.13.2026"
                        Label3.Text = "In Support for " & Label101.Text & " Day"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' For the 365-day example, Label1 reads "In Support for 365 Days |
                        ' 10.13.2026", and Label3 reads the same text without the part after the
                        ' bar.
                        Label1.Text = "In Support for " & Label101.Text & " Days | 10.13.2026"
                        Label3.Text = "In Support for " & Label101.Text & " Days"

                        Form1.Label17.Text = "Your copy of Windows is Current"
                        Form1.Label17.BackColor = Color.Green
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Green
                        Form1.Label326.ForeColor = Color.White
                    End If
                End If
            End If
        End If

        ' Build 22631 uses one date, 11 November 2025, for every edition; Form1.Label279 is not
        ' read here.
        If Label72.Text = "22631" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                ' Month and day are both 11, so this constant would parse to the same date even if
                ' the pattern's two fields were reversed.
                Dim s As String : s = "11/11/2025" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "11/11/2025" becomes "11.11.2025"; day and month are equal, so both orders give
                ' the same text.
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Example: on 1 November 2025 the count is 10.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The dotted literal "11.11.2025" reads the same whether the culture expects day
                ' or month first. For this build, both routes give the same count wherever the
                ' culture parses this form.
                Label101.Text = DateDiff("d", Now(), "11.11.2025")
            End If
            ' Worked trace: on 11 November 2026 the count is -365, since February 2026 has 28
            ' days. "N0" keeps the minus sign, giving "-365", whose first character sorts before
            ' "0".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                ' After 11 November 2025, every click on a 22631 machine ends here, with Label1
                ' and Label3 holding this fixed sentence.
                Label1.Text = "Support Ended on 11.11.2025"
                Label3.Text = "Support Ended on 11.11.2025"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' A count of exactly 1 occurs only on 10 November 2025.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 11.11.2025"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 1 November 2025, with ten days left, Label1 reads "In Support for 10 Days
                    ' | 11.11.2025". The text "10" starts with "1", which sorts after "0", so this
                    ' branch is reached.
                    Label1.Text = "In Support for " & Label101.Text & " Days | 11.11.2025"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 22621 uses one date, 8 October 2024, for every edition.
        If Label72.Text = "22621" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "10/08/2024" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "d" accepts the leading zero in "10/08/2024" on parsing and drops it on output,
                ' giving "8.10.2024".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Worked example: on 8 October 2023 the count to 8 October 2024 is 366, because
                ' February 2024 has 29 days.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                Label101.Text = DateDiff("d", Now(), "10.08.2024")
            End If
            ' The 366 of the example formats as "366". It starts with "3", which sorts above "0"
            ' and does not equal "1", so the plural branch runs.
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 10.08.2024"
                Label3.Text = "Support Ended on 10.08.2024"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 7 October 2024 the count is 1. The singular text appears together with the
                ' red banner one day before the end date.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 10.08.2024"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 366 days left, Label1 reads "In Support for 366 Days | 10.08.2024".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 10.08.2024"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 22000 uses 10 October 2023 for every edition.
        If Label72.Text = "22000" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "10/10/2023" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "10/10/2023" becomes "10.10.2023"; with equal day and month, the day-first and
                ' month-first readings agree here and in the literal below.
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Worked example: on 1 October 2023 the count to 10 October 2023 is 9.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                Label101.Text = DateDiff("d", Now(), "10.10.2023")
            End If
            ' On 10 October 2023 DateDiff gives 0 whatever the hour, and "N0" writes it as "0".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            ' The "0" from the end date equals the right-hand text, so that day is reported as
            ' ended rather than as zero days in support.
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 10.10.2023"
                Label3.Text = "Support Ended on 10.10.2023"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' 9 October 2023 is the single day on which this singular branch runs for build
                ' 22000.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 10.10.2023"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 1 October 2023, with 9 days left, Label1 reads "In Support for 9 Days |
                    ' 10.10.2023", and Label3 reads the same without the date.
                    Label1.Text = "In Support for " & Label101.Text & " Days | 10.10.2023"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 20348 uses 14 October 2031, with no edition test.
        If Label72.Text = "20348" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "10/14/2031" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "10/14/2031" becomes "14.10.2031".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Example: on 1 October 2031 the count is 13.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                Label101.Text = DateDiff("d", Now(), "10.14.2031")
            End If
            ' Worked example: on 14 October 2028 the count is 1095, three 365-day years because 29
            ' February 2028 falls before the start. "N0" gives "1,095" where commas group digits,
            ' and the leading "1" keeps it out of the ended branch.
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 10.14.2031"
                Label3.Text = "Support Ended on 10.14.2031"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 13 October 2031 the count is 1, and this branch runs.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 10.14.2031"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' For the 1095-day example, Label1 reads "In Support for 1,095 Days |
                    ' 10.14.2031".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 10.14.2031"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Only the exact text "3" in Label4 selects the later 19045 date, 14 October 2026. Any
        ' other text, including none when ESUEligibility is absent, falls to the Else block and 14
        ' October 2025. Every other build sits outside this If, so the ESU value affects 19045
        ' alone.
        If Label4.Text = "3" Then
            ' Same build test as the one in the Else block; only the date differs between the two.
            If Label72.Text = "19045" Then
                Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                Dim Datum As Double
                If Label244.Text = "dd-MMM-yy" Then
                    ' This constant and the one in the Else branch below differ only in the year:
                    ' 2026 here, 2025 there.
                    Dim s As String : s = "10/14/2026" : Dim Resultat As DateTime
                    Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                    ' "10/14/2026" becomes "14.10.2026".
                    Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                    ' Example: on 1 October 2026 the count is 13.
                    Label101.Text = DateDiff("d", Now(), Label2.Text)
                Else
                    ' The literal "10.14.2026" can be a valid date only when read month first,
                    ' because there is no 14th month.
                    Label101.Text = DateDiff("d", Now(), "10.14.2026")
                End If
                ' Worked comparison: on 14 October 2025 the count here is 365. On that same day, a
                ' machine on the Else path gets 0 and is reported as ended.
                Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                If Label101.Text <= "0" Then
                    Label1.Text = "Support Ended on 10.14.2026"
                    Label3.Text = "Support Ended on 10.14.2026"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 13 October 2026 exactly one day remains.
                    If Label101.Text = "1" Then
                        Label1.Text = "In Support for " & Label101.Text & " Day | 10.14.2026"
                        Label3.Text = "In Support for " & Label101.Text & " Day"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' With 365 days left, Label1 reads "In Support for 365 Days | 10.14.2026".
                        Label1.Text = "In Support for " & Label101.Text & " Days | 10.14.2026"
                        Label3.Text = "In Support for " & Label101.Text & " Days"

                        Form1.Label17.Text = "Your copy of Windows is Current"
                        Form1.Label17.BackColor = Color.Green
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Green
                        Form1.Label326.ForeColor = Color.White
                    End If
                End If
            End If
        Else

            ' Reached for 19045 whenever Label4 is not exactly "3".
            If Label72.Text = "19045" Then
                Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                Dim Datum As Double
                If Label244.Text = "dd-MMM-yy" Then
                    ' Same month and day as the constant in the branch above, with the year 2025.
                    Dim s As String : s = "10/14/2025" : Dim Resultat As DateTime
                    Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                    ' "10/14/2025" becomes "14.10.2025".
                    Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                    ' Example: on 1 October 2025 the count is 13; on 15 October 2025 it is -1 and
                    ' the ended branch runs.
                    Label101.Text = DateDiff("d", Now(), Label2.Text)
                Else
                    Label101.Text = DateDiff("d", Now(), "10.14.2025")
                End If
                ' On 14 October 2025 the count is 0 and formats as "0".
                Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                ' A year later, on 14 October 2026, the count is -365, and the text "-365" also
                ' takes this branch.
                If Label101.Text <= "0" Then
                    Label1.Text = "Support Ended on 10.14.2025"
                    Label3.Text = "Support Ended on 10.14.2025"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 13 October 2025 the count here is 1. An ESU-eligible machine on the same
                    ' day is 366 days from its date in the branch above.
                    If Label101.Text = "1" Then
                        Label1.Text = "In Support for " & Label101.Text & " Day | 10.14.2025"
                        Label3.Text = "In Support for " & Label101.Text & " Day"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' On 1 October 2025, with 13 days left, Label1 reads "In Support for 13
                        ' Days | 10.14.2025".
                        Label1.Text = "In Support for " & Label101.Text & " Days | 10.14.2025"
                        Label3.Text = "In Support for " & Label101.Text & " Days"

                        Form1.Label17.Text = "Your copy of Windows is Current"
                        Form1.Label17.BackColor = Color.Green
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Green
                        Form1.Label326.ForeColor = Color.White
                    End If
                End If
            End If
        End If

        ' Build 19044 uses 13 June 2023.
        If Label72.Text = "19044" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "06/13/2023" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "M" accepts the leading zero in "06/13/2023", and the output drops it:
                ' "13.6.2023".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 receives "13.6.2023", so this form shows the day first without padding
                ' while Label1 shows "06.13.2023", month first.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal keeps the leading zero; the current culture has to read "06.13.2023"
                ' as the 13th of June.
                Label101.Text = DateDiff("d", Now(), "06.13.2023")
            End If
            ' Worked example: on 13 June 2024 the count is -366, because February 2024 has 29
            ' days. "N0" writes "-366".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 06.13.2023"
                Label3.Text = "Support Ended on 06.13.2023"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 12 June 2023 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 06.13.2023"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 1 June 2023, twelve days before the end date, Label1 reads "In Support
                    ' for 12 Days | 06.13.2023".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 06.13.2023"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 19043 uses 13 December 2022.
        If Label72.Text = "19043" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "12/13/2022" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "12/13/2022" becomes "13.12.2022".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Worked example: on 1 December 2022 the count to 13 December 2022 is 12.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "12.13.2022" can be a valid date only when read month first, because
                ' there is no 13th month.
                Label101.Text = DateDiff("d", Now(), "12.13.2022")
            End If
            ' On 13 December 2023 the count is -365, and the formatted text is "-365".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 12.13.2022"
                Label3.Text = "Support Ended on 12.13.2022"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' Only 12 December 2022 gives a count of 1 for this build.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 12.13.2022"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 12 days left, Label1 reads "In Support for 12 Days | 12.13.2022".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 12.13.2022"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 19042 uses 10 May 2022.
        If Label72.Text = "19042" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "05/10/2022" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "05/10/2022" becomes "10.5.2022".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 holds "10.5.2022": the day first, then the month without its leading
                ' zero.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' "05.10.2022" is a valid date in either field order, so a culture reading day
                ' first would take it as 5 October without raising an error.
                Label101.Text = DateDiff("d", Now(), "05.10.2022")
            End If
            ' Worked example: on 10 May 2025 the count is -1096, made up of 365, then 366 for the
            ' year holding 29 February 2024, then 365. "N0" gives "-1,096" where commas group
            ' digits, and it still starts with "-".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 05.10.2022"
                Label3.Text = "Support Ended on 05.10.2022"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 9 May 2022 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 05.10.2022"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 1 May 2022 the count is 9, so Label1 reads "In Support for 9 Days |
                    ' 05.10.2022".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 05.10.2022"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 19041 uses 14 December 2021.
        If Label72.Text = "19041" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "12/14/2021" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "12/14/2021" becomes "14.12.2021".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Worked example: on 1 December 2021 the count to 14 December 2021 is 13.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' As with the other December dates, 14 is not a valid month, so "12.14.2021" is
                ' valid only when read month first.
                Label101.Text = DateDiff("d", Now(), "12.14.2021")
            End If
            ' On 14 December 2022 the count is -365, written "-365".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 12.14.2021"
                Label3.Text = "Support Ended on 12.14.2021"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 13 December 2021 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 12.14.2021"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 13 days left on 1 December 2021, Label3 reads "In Support for 13 Days".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 12.14.2021"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 18363 uses 11 May 2021.
        If Label72.Text = "18363" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "05/11/2021" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "05/11/2021" becomes "11.5.2021".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 holds "11.5.2021"; "d.M.yyyy" drops the leading zero of the month.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' "05.11.2021" is valid in either field order, so a culture reading day first
                ' would take it as 5 November without raising an error.
                Label101.Text = DateDiff("d", Now(), "05.11.2021")
            End If
            ' Worked example: on 1 May 2021 the count is 10 and formats as "10". Its first
            ' character "1" sorts after "0", so this textual comparison treats it as in support.
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 05.11.2021"
                Label3.Text = "Support Ended on 05.11.2021"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 10 May 2021 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 05.11.2021"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 1 May 2021, Label1 reads "In Support for 10 Days | 05.11.2021".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 05.11.2021"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 18362 uses 8 December 2020.
        If Label72.Text = "18362" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "12/08/2020" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "12/08/2020" becomes "8.12.2020".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Worked example: on 1 December 2020 the count to 8 December 2020 is 7.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "12.08.2020" is a valid date in either order: 8 December read month
                ' first, 12 August read day first.
                Label101.Text = DateDiff("d", Now(), "12.08.2020")
            End If
            ' For the 7-day example, the formatted text is "7", which sorts after "0" and is not
            ' "1".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 12.08.2020"
                Label3.Text = "Support Ended on 12.08.2020"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 7 December 2020 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 12.08.2020"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 7 days left, Label1 reads "In Support for 7 Days | 12.08.2020".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 12.08.2020"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 17763 is split by the exact OS full name. The Standard and Essentials names both
        ' use 9 January 2024; any other name, including an empty one, uses 10 November 2020.
        If Label72.Text = "17763" Then
            ' The name must match in full; extra words or a different edition name send the
            ' machine down the Else path.
            If Label258.Text = "Microsoft Windows Server 2019 Standard" Then
                Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                Dim Datum As Double
                If Label244.Text = "dd-MMM-yy" Then
                    ' This branch and the Essentials branch below use the same constant, so for a
                    ' given click they produce identical labels.
                    Dim s As String : s = "01/09/2024" : Dim Resultat As DateTime
                    Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                    ' "01/09/2024" becomes "9.1.2024".
                    Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                    ' Worked example: on 9 January 2023 the count to 9 January 2024 is 365.
                    Label101.Text = DateDiff("d", Now(), Label2.Text)
                Else
                    ' "01.09.2024" is valid in either field order, so a culture reading day first
                    ' would take it as 1 September without raising an error.
                    Label101.Text = DateDiff("d", Now(), "01.09.2024")
                End If
                Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                If Label101.Text <= "0" Then
                    Label1.Text = "Support Ended on 01.09.2024"
                    Label3.Text = "Support Ended on 01.09.2024"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 8 January 2024 the count is 1.
                    If Label101.Text = "1" Then
                        Label1.Text = "In Support for " & Label101.Text & " Day | 01.09.2024"
                        Label3.Text = "In Support for " & Label101.Text & " Day"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' With 365 days left, Label1 reads "In Support for 365 Days | 01.09.2024".
                        Label1.Text = "In Support for " & Label101.Text & " Days | 01.09.2024"
                        Label3.Text = "In Support for " & Label101.Text & " Days"

                        Form1.Label17.Text = "Your copy of Windows is Current"
                        Form1.Label17.BackColor = Color.Green
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Green
                        Form1.Label326.ForeColor = Color.White
                    End If
                End If
            Else
                ' Uses the same 9 January 2024 date as the Standard branch above.
                If Label258.Text = "Microsoft Windows Server 2019 Essentials" Then
                    Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                    Dim Datum As Double
                    If Label244.Text = "dd-MMM-yy" Then
                        Dim s As String : s = "01/09/2024" : Dim Resultat As DateTime
                        Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                        ' "01/09/2024" becomes "9.1.2024", as in the Standard branch.
                        Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                        ' Worked example: on 1 January 2024 the count is 8.
                        Label101.Text = DateDiff("d", Now(), Label2.Text)
                    Else
                        Label101.Text = DateDiff("d", Now(), "01.09.2024")
                    End If
                    ' The count of 8 from 1 January 2024 formats as "8".
                    Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                    If Label101.Text <= "0" Then
                        Label1.Text = "Support Ended on 01.09.2024"
                        Label3.Text = "Support Ended on 01.09.2024"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' As for Standard, 8 January 2024 is the day with a count of 1 for this
                        ' edition.
                        If Label101.Text = "1" Then
                            Label1.Text = "In Support for " & Label101.Text & " Day | 01.09.2024"
                            Label3.Text = "In Support for " & Label101.Text & " Day"

                            Form1.Label17.Text = "Your copy of Windows has Expired"
                            Form1.Label17.BackColor = Color.Red
                            Form1.Label17.ForeColor = Color.White
                            Form1.Label326.BackColor = Color.Red
                            Form1.Label326.ForeColor = Color.White

                            If Form1.Label355.Text = "1" Then
                            Else
                                If Form1.Label80.Visible = False Then
                                    Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                    Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                    Form1.FlowLayoutPanel2.Visible = True
                                    Form1.FlowLayoutPanel2.BringToFront()
                                    Form1.Label354.Visible = True
                                    Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                                End If
                            End If
                        Else
                            ' On 1 January 2024, Label1 reads "In Support for 8 Days |
                            ' 01.09.2024".
                            Label1.Text = "In Support for " & Label101.Text & " Days | 01.09.2024"
                            Label3.Text = "In Support for " & Label101.Text & " Days"

                            Form1.Label17.Text = "Your copy of Windows is Current"
                            Form1.Label17.BackColor = Color.Green
                            Form1.Label17.ForeColor = Color.White
                            Form1.Label326.BackColor = Color.Green
                            Form1.Label326.ForeColor = Color.White
                        End If
                    End If
                Else
                    ' Every 17763 machine whose full name matches neither edition string lands
                    ' here with 10 November 2020.
                    Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                    Dim Datum As Double
                    If Label244.Text = "dd-MMM-yy" Then
                        Dim s As String : s = "11/10/2020" : Dim Resultat As DateTime
                        Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                        ' "11/10/2020" becomes "10.11.2020".
                        Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                        ' Worked example: on 1 November 2020 the count to 10 November 2020 is 9.
                        Label101.Text = DateDiff("d", Now(), Label2.Text)
                    Else
                        ' The literal "11.10.2020" is a valid date in either order: 10 November
                        ' read month first, 11 October read day first.
                        Label101.Text = DateDiff("d", Now(), "11.10.2020")
                    End If
                    ' On 10 November 2021 the count is -365, formatted "-365".
                    Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                    If Label101.Text <= "0" Then
                        Label1.Text = "Support Ended on 11.10.2020"
                        Label3.Text = "Support Ended on 11.10.2020"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' On 9 November 2020 the count is 1.
                        If Label101.Text = "1" Then
                            Label1.Text = "In Support for " & Label101.Text & " Day | 11.10.2020"
                            Label3.Text = "In Support for " & Label101.Text & " Day"

                            Form1.Label17.Text = "Your copy of Windows has Expired"
                            Form1.Label17.BackColor = Color.Red
                            Form1.Label17.ForeColor = Color.White
                            Form1.Label326.BackColor = Color.Red
                            Form1.Label326.ForeColor = Color.White

                            If Form1.Label355.Text = "1" Then
                            Else
                                If Form1.Label80.Visible = False Then
                                    Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                    Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                    Form1.FlowLayoutPanel2.Visible = True
                                    Form1.FlowLayoutPanel2.BringToFront()
                                    Form1.Label354.Visible = True
                                    Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                                End If
                            End If
                        Else
                            ' With 9 days left, Label1 reads "In Support for 9 Days | 11.10.2020".
                            Label1.Text = "In Support for " & Label101.Text & " Days | 11.10.2020"
                            Label3.Text = "In Support for " & Label101.Text & " Days"

                            Form1.Label17.Text = "Your copy of Windows is Current"
                            Form1.Label17.BackColor = Color.Green
                            Form1.Label17.ForeColor = Color.White
                            Form1.Label326.BackColor = Color.Green
                            Form1.Label326.ForeColor = Color.White
                        End If
                    End If
                End If
            End If
        End If

        ' Build 17134 uses 12 November 2019.
        If Label72.Text = "17134" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "11/12/2019" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "11/12/2019" becomes "12.11.2019".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 gets "12.11.2019", day first.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "11.12.2019" is valid in either order: 12 November read month first,
                ' 11 December read day first.
                Label101.Text = DateDiff("d", Now(), "11.12.2019")
            End If
            ' On 12 November 2019 the count is 0, and the text "0" sends the block to the ended
            ' branch.
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 11.12.2019"
                Label3.Text = "Support Ended on 11.12.2019"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 11 November 2019 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 11.12.2019"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 1 November 2019, with 11 days left, Label1 reads "In Support for 11 Days
                    ' | 11.12.2019".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 11.12.2019"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 16299 uses 9 April 2019.
        If Label72.Text = "16299" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "04/09/2019" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "04/09/2019" becomes "9.4.2019".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Worked example: on 1 April 2019 the count to 9 April 2019 is 8.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "04.09.2019" is valid in either order: 9 April read month first, 4
                ' September read day first.
                Label101.Text = DateDiff("d", Now(), "04.09.2019")
            End If
            ' On 9 April 2020 the count is -366, because February 2020 has 29 days; it formats as
            ' "-366".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 04.09.2019"
                Label3.Text = "Support Ended on 04.09.2019"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 8 April 2019 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 04.09.2019"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 8 days left, Label1 reads "In Support for 8 Days | 04.09.2019".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 04.09.2019"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 15063 uses 9 October 2018.
        If Label72.Text = "15063" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "10/09/2018" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "10/09/2018" becomes "9.10.2018".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 gets "9.10.2018". Worked example: on 1 October 2018 the count is 8.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "10.09.2018" is valid in either order: 9 October read month first,
                ' 10 September read day first.
                Label101.Text = DateDiff("d", Now(), "10.09.2018")
            End If
            ' On 9 October 2019 the count is -365, formatted "-365".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 10.09.2018"
                Label3.Text = "Support Ended on 10.09.2018"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 8 October 2018 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 10.09.2018"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 8 days left, Label1 reads "In Support for 8 Days | 10.09.2018".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 10.09.2018"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 14393 uses 10 April 2018.
        If Label72.Text = "14393" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "04/10/2018" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "04/10/2018" becomes "10.4.2018".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 gets "10.4.2018". Worked example: on 10 April 2017 the count is 365.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "04.10.2018" is valid in either order: 10 April read month first, 4
                ' October read day first.
                Label101.Text = DateDiff("d", Now(), "04.10.2018")
            End If
            ' The 365 of the example formats as "365": three digits, no group separator.
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 04.10.2018"
                Label3.Text = "Support Ended on 04.10.2018"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 9 April 2018 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 04.10.2018"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 365 days left, Label1 reads "In Support for 365 Days | 04.10.2018".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 04.10.2018"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 10586 uses 10 October 2017.
        If Label72.Text = "10586" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "10/10/2017" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "10/10/2017" becomes "10.10.2017"; with equal day and month, both readings
                ' agree.
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Worked example: on 1 October 2017 the count to 10 October 2017 is 9.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                Label101.Text = DateDiff("d", Now(), "10.10.2017")
            End If
            ' On 10 October 2017 the count is 0; a day later it is -1, written "-1".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 10.10.2017"
                Label3.Text = "Support Ended on 10.10.2017"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 9 October 2017 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 10.10.2017"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 9 days left, Label1 reads "In Support for 9 Days | 10.10.2017".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 10.10.2017"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 10240 uses 9 May 2017.
        If Label72.Text = "10240" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "05/09/2017" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "05/09/2017" becomes "9.5.2017".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 gets "9.5.2017". Worked example: on 1 May 2017 the count is 8.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "05.09.2017" is valid in either order: 9 May read month first, 5
                ' September read day first.
                Label101.Text = DateDiff("d", Now(), "05.09.2017")
            End If
            ' On 9 May 2020 the count is -1096 (365, 365, then 366 for the year holding 29
            ' February 2020). "N0" writes it as "-1,096" where commas group digits.
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 05.09.2017"
                Label3.Text = "Support Ended on 05.09.2017"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 8 May 2017 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 05.09.2017"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 8 days left, Label1 reads "In Support for 8 Days | 05.09.2017".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 05.09.2017"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 9600 is split on this form's Label519 reading exactly "Server": 10 October 2023
        ' there, 10 January 2023 otherwise. This test reads Label519 on this form, whereas the
        ' 26100 blocks read Form1.Label279.
        If Label519.Text = "Server" Then
            ' Same build test as the one in the Else block; only the date differs between the two.
            If Label72.Text = "9600" Then
                Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                Dim Datum As Double
                If Label244.Text = "dd-MMM-yy" Then
                    ' The Server branch uses the same end-date constant as build 22000, 10 October
                    ' 2023.
                    Dim s As String : s = "10/10/2023" : Dim Resultat As DateTime
                    Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                    ' "10/10/2023" becomes "10.10.2023".
                    Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                    ' Worked example: on 10 October 2022 the count is 365.
                    Label101.Text = DateDiff("d", Now(), Label2.Text)
                Else
                    Label101.Text = DateDiff("d", Now(), "10.10.2023")
                End If
                Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                If Label101.Text <= "0" Then
                    Label1.Text = "Support Ended on 10.10.2023"
                    Label3.Text = "Support Ended on 10.10.2023"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 9 October 2023 the count is 1.
                    If Label101.Text = "1" Then
                        Label1.Text = "In Support for " & Label101.Text & " Day | 10.10.2023"
                        Label3.Text = "In Support for " & Label101.Text & " Day"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' With 365 days left, Label1 reads "In Support for 365 Days | 10.10.2023".
                        Label1.Text = "In Support for " & Label101.Text & " Days | 10.10.2023"
                        Label3.Text = "In Support for " & Label101.Text & " Days"

                        Form1.Label17.Text = "Your copy of Windows is Current"
                        Form1.Label17.BackColor = Color.Green
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Green
                        Form1.Label326.ForeColor = Color.White
                    End If
                End If
            End If
        Else
            ' Any Label519 text other than "Server", including empty, gives 10 January 2023.
            If Label72.Text = "9600" Then
                Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
                Dim Datum As Double
                If Label244.Text = "dd-MMM-yy" Then
                    ' This constant parses to 10 January 2023, nine months before the Server
                    ' branch's date.
                    Dim s As String : s = "01/10/2023" : Dim Resultat As DateTime
                    Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                    ' "01/10/2023" becomes "10.1.2023".
                    Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                    ' Label2 gets "10.1.2023". Worked example: on 1 January 2023 the count is 9.
                    Label101.Text = DateDiff("d", Now(), Label2.Text)
                Else
                    ' The literal "01.10.2023" is valid in either order: 10 January read month
                    ' first, 1 October read day first.
                    Label101.Text = DateDiff("d", Now(), "01.10.2023")
                End If
                ' On 10 January 2024 the count is -365, formatted "-365".
                Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
                If Label101.Text <= "0" Then
                    Label1.Text = "Support Ended on 01.10.2023"
                    Label3.Text = "Support Ended on 01.10.2023"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' On 9 January 2023 the count is 1.
                    If Label101.Text = "1" Then
                        Label1.Text = "In Support for " & Label101.Text & " Day | 01.10.2023"
                        Label3.Text = "In Support for " & Label101.Text & " Day"

                        Form1.Label17.Text = "Your copy of Windows has Expired"
                        Form1.Label17.BackColor = Color.Red
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Red
                        Form1.Label326.ForeColor = Color.White

                        If Form1.Label355.Text = "1" Then
                        Else
                            If Form1.Label80.Visible = False Then
                                Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                                Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                                Form1.FlowLayoutPanel2.Visible = True
                                Form1.FlowLayoutPanel2.BringToFront()
                                Form1.Label354.Visible = True
                                Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                            End If
                        End If
                    Else
                        ' With 9 days left, Label1 reads "In Support for 9 Days | 01.10.2023".
                        Label1.Text = "In Support for " & Label101.Text & " Days | 01.10.2023"
                        Label3.Text = "In Support for " & Label101.Text & " Days"

                        Form1.Label17.Text = "Your copy of Windows is Current"
                        Form1.Label17.BackColor = Color.Green
                        Form1.Label17.ForeColor = Color.White
                        Form1.Label326.BackColor = Color.Green
                        Form1.Label326.ForeColor = Color.White
                    End If
                End If
            End If
        End If

        ' Build 9200 uses 12 January 2016.
        If Label72.Text = "9200" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "01/12/2016" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "01/12/2016" becomes "12.1.2016".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 gets "12.1.2016". Worked example: on 12 January 2015 the count is 365.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "01.12.2016" is valid in either order: 12 January read month first,
                ' 1 December read day first.
                Label101.Text = DateDiff("d", Now(), "01.12.2016")
            End If
            ' The 365-day example formats as "365".
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 01.12.2016"
                Label3.Text = "Support Ended on 01.12.2016"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 11 January 2016 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 01.12.2016"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 365 days left, Label1 reads "In Support for 365 Days | 01.12.2016".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 01.12.2016"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 7601 uses 14 January 2020.
        If Label72.Text = "7601" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "01/14/2020" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "01/14/2020" becomes "14.1.2020".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 gets "14.1.2020". Worked example: on 14 January 2019 the count is 365.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "01.14.2020" can be a valid date only when read month first, because
                ' there is no 14th month.
                Label101.Text = DateDiff("d", Now(), "01.14.2020")
            End If
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 01.14.2020"
                Label3.Text = "Support Ended on 01.14.2020"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 13 January 2020 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 01.14.2020"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 365 days left, Label1 reads "In Support for 365 Days | 01.14.2020".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 01.14.2020"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If

        ' Build 7600 uses 9 April 2013.
        If Label72.Text = "7600" Then
            Dim DVD As String = Now : Dim Today = Convert.ToDateTime(DVD)
            Dim Datum As Double
            If Label244.Text = "dd-MMM-yy" Then
                Dim s As String : s = "04/09/2013" : Dim Resultat As DateTime
                Resultat = DateTime.ParseExact(s, "M/d/yyyy", Nothing)
                ' "04/09/2013" becomes "9.4.2013".
                Dim DV = Resultat.ToString("d.M.yyyy") : Label2.Text = DV
                ' Label2 gets "9.4.2013". Worked example: on 1 April 2013 the count is 8.
                Label101.Text = DateDiff("d", Now(), Label2.Text)
            Else
                ' The literal "04.09.2013" is valid in either order: 9 April read month first, 4
                ' September read day first.
                Label101.Text = DateDiff("d", Now(), "04.09.2013")
            End If
            ' On 9 April 2016 the count is -1096 (365, 365, then 366 for the year holding 29
            ' February 2016), written "-1,096" where commas group digits.
            Datum = Label101.Text : Label101.Text = Datum.ToString("N0")
            If Label101.Text <= "0" Then
                Label1.Text = "Support Ended on 04.09.2013"
                Label3.Text = "Support Ended on 04.09.2013"

                Form1.Label17.Text = "Your copy of Windows has Expired"
                Form1.Label17.BackColor = Color.Red
                Form1.Label17.ForeColor = Color.White
                Form1.Label326.BackColor = Color.Red
                Form1.Label326.ForeColor = Color.White

                If Form1.Label355.Text = "1" Then
                Else
                    If Form1.Label80.Visible = False Then
                        Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                        Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                        Form1.FlowLayoutPanel2.Visible = True
                        Form1.FlowLayoutPanel2.BringToFront()
                        Form1.Label354.Visible = True
                        Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                    End If
                End If
            Else
                ' On 8 April 2013 the count is 1.
                If Label101.Text = "1" Then
                    Label1.Text = "In Support for " & Label101.Text & " Day | 04.09.2013"
                    Label3.Text = "In Support for " & Label101.Text & " Day"

                    Form1.Label17.Text = "Your copy of Windows has Expired"
                    Form1.Label17.BackColor = Color.Red
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Red
                    Form1.Label326.ForeColor = Color.White

                    If Form1.Label355.Text = "1" Then
                    Else
                        If Form1.Label80.Visible = False Then
                            Form1.FlowLayoutPanel2.Location = New System.Drawing.Point(515, 53)
                            Form1.FlowLayoutPanel2.Size = New System.Drawing.Size(310, 556)
                            Form1.FlowLayoutPanel2.Visible = True
                            Form1.FlowLayoutPanel2.BringToFront()
                            Form1.Label354.Visible = True
                            Form1.FlowLayoutPanel2.Controls.SetChildIndex(Form1.Label354, 1)
                        End If
                    End If
                Else
                    ' With 8 days left, Label1 reads "In Support for 8 Days | 04.09.2013".
                    Label1.Text = "In Support for " & Label101.Text & " Days | 04.09.2013"
                    Label3.Text = "In Support for " & Label101.Text & " Days"

                    ' The Label1 text set just above is what the line after the last block copies
                    ' into Form1.Label327, so the main window gets it together with this green
                    ' banner.
                    Form1.Label17.Text = "Your copy of Windows is Current"
                    Form1.Label17.BackColor = Color.Green
                    Form1.Label17.ForeColor = Color.White
                    Form1.Label326.BackColor = Color.Green
                    Form1.Label326.ForeColor = Color.White
                End If
            End If
        End If
        ' Copies the final Label1 text to the main window. When no block matched and the build is
        ' below 26201, Label1 still holds its text from before this click, and that is what gets
        ' copied.
        Form1.Label327.Text = Label1.Text

    End Sub

End Class
