Imports System.Management
Imports System.Net.Sockets
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick does four things in a fixed order. It colours the five task rows (update, upgrade,
    ''' cleaner, defragmenter, security) from their stored last-run dates. It then pins Panel21's
    ''' bounds, opens Panel23 when a tool path is missing, and lays out the defragmenter row. The
    ''' rows are coloured before the path checks, so a tick that opens Panel23 still refreshes them
    ''' first. Each row's controls are written only by that row's own Try block and Catch.
    ''' </summary>
    Private Sub Timer41_Tick(sender As Object, e As EventArgs) Handles Timer41.Tick
        ' The whole refresh runs only while the dashboard panel is showing. While it is hidden,
        ' ticks do nothing and the rows keep their last colours.
        If Panel21.Visible = True Then

            ' All values come from the MAIN section of the INI file whose path is in TextBox2. The
            ' update, upgrade, cleaner, defragmenter and security dates are re-read on every tick,
            ' so edits to the file show up on the next tick.
            Dim PMSUD As String, MSUD As String = ReadINI("MAIN", "MSUD", TextBox2.Text)
            ' As on the line above, only the second variable in each Dim receives the file value.
            ' The P-prefixed variable starts as Nothing, is filled only inside its task's Try and
            ' is read nowhere else.
            Dim PSOFTWAREUPGRADE As String, SOFTWAREUPGRADE As String = ReadINI("MAIN", "SOFTWAREUPGRADE", TextBox2.Text)
            Dim PCLEANER As String, CLEANER As String = ReadINI("MAIN", "CLEANER", TextBox2.Text)
            Dim PDEFRAG As String, DEFRAG As String = ReadINI("MAIN", "DEFRAG", TextBox2.Text)
            Dim PSECURITY As String, SECURITY As String = ReadINI("MAIN", "SECURITY", TextBox2.Text)

            ' Each task has its own Try, so one unreadable date only resets that task's row. The
            ' other four rows are still coloured.
            Try
                ' The stored value is converted to a date on the way into DateDiff. A value that
                ' does not convert throws, and the Catch below then shows the neutral "Never"
                ' look. For example, a date stored ten days ago gives 10 here.
                PMSUD = DateDiff("d", MSUD, Now)
                ' The day count is kept as an "N0"-formatted string and compared with integers
                ' below by implicit conversion, so this file depends on Option Strict Off.
                ' Changing PMSUD to a numeric type would remove that round trip, but the same "N0"
                ' text must still reach Label216.
                PMSUD = CDbl(PMSUD).ToString("N0")

                ' The order of the branches matters. 8 or more days is overdue (red), 1 to 7 days
                ' is current (green, with the count), and the rest falls through to the text
                ' checks. With a count of 10 the label reads "Last Run: 10 days ago" on red; with
                ' 3 it reads "Last Run: 3 days ago" on green.
                If PMSUD >= 8 Then

                    ' Flat style is set first because the button draws FlatAppearance.BorderColor
                    ' and a custom BackColor only in Flat style. The neutral branches switch back
                    ' to FlatStyle.System, which hands drawing back to the operating system.
                    Button43.FlatStyle = FlatStyle.Flat
                    ' The overdue fill is a pale red (255, 178, 178) that goes with the solid red
                    ' row. The current state uses pale green (196, 232, 212) with solid green.
                    ' Every row repeats these two pairs, so a palette change has to be made in
                    ' each branch of all five blocks.
                    Button43.BackColor = Color.FromArgb(255, 178, 178)
                    Button43.ForeColor = Color.Black
                    Button43.FlatAppearance.BorderColor = Color.Red
                    ' Panel33 and both labels change together, so the whole row takes one colour.
                    ' The labels get white text so they stay readable on the solid fill.
                    Panel33.BackColor = Color.Red
                    Label210.BackColor = Color.Red
                    Label216.BackColor = Color.Red
                    Label210.ForeColor = Color.White
                    Label216.ForeColor = Color.White
                    ' The label shows the same formatted count that was compared above, so the
                    ' number on screen and the colour of the row always come from one value.
                    Label216.Text = "Last Run: " & PMSUD & " days ago"
                    ' Alignment is set again in every branch and in the Catch, so the label is
                    ' right-aligned whichever branch ran last.
                    Label216.TextAlign = ContentAlignment.MiddleRight

                ElseIf PMSUD >= 1 Then

                    ' This branch writes the same properties as the overdue branch, border colour
                    ' included. A row that goes from red to green on a later tick therefore keeps
                    ' nothing from the red state.
                    Button43.FlatStyle = FlatStyle.Flat
                    Button43.BackColor = Color.FromArgb(196, 232, 212)
                    Button43.ForeColor = Color.Black
                    Button43.FlatAppearance.BorderColor = Color.Green
                    Panel33.BackColor = Color.Green
                    Label210.BackColor = Color.Green
                    Label216.BackColor = Color.Green
                    Label210.ForeColor = Color.White
                    Label216.ForeColor = Color.White
                    ' With a date three days old the count is 3. This passes the 1 check after
                    ' failing the 8 check, giving "Last Run: 3 days ago" on green.
                    Label216.Text = "Last Run: " & PMSUD & " days ago"
                    Label216.TextAlign = ContentAlignment.MiddleRight
                ElseIf MSUD = "" Then
                    ' System style lets the operating system draw the button, so the red or green
                    ' border left from an earlier tick is not drawn and this branch does not reset
                    ' it.
                    Button43.FlatStyle = FlatStyle.System
                    Button43.ForeColor = Color.Black
                    Button43.BackColor = SystemColors.Control
                    Panel33.BackColor = SystemColors.Control
                    Label210.BackColor = SystemColors.Control
                    Label216.BackColor = SystemColors.Control
                    Label210.ForeColor = Color.Black
                    Label216.ForeColor = Color.Black
                    ' "Never" is the same text the Catch writes, so on screen an empty date and an
                    ' unreadable one look the same.
                    Label216.Text = "Last Run: Never"
                    Label216.TextAlign = ContentAlignment.MiddleRight
                ElseIf MSUD = "None" Then
                    Button43.FlatStyle = FlatStyle.System
                    Button43.ForeColor = Color.Black
                    Button43.BackColor = SystemColors.Control
                    Panel33.BackColor = SystemColors.Control
                    Label210.BackColor = SystemColors.Control
                    Label216.BackColor = SystemColors.Control
                    Label210.ForeColor = Color.Black
                    Label216.ForeColor = Color.Black
                    Label216.Text = "Last Run: Never"
                    Label216.TextAlign = ContentAlignment.MiddleRight
                Else
                    ' Reached when the day count is 0 or less and the stored text is neither ""
                    ' nor "None". This means a date on the current day, or one later than now.
                    ' Both show "Last Run: Today" in the current green rather than a count.
                    Button43.FlatStyle = FlatStyle.Flat
                    Button43.BackColor = Color.FromArgb(196, 232, 212)
                    Button43.ForeColor = Color.Black
                    Button43.FlatAppearance.BorderColor = Color.Green
                    Panel33.BackColor = Color.Green
                    Label210.BackColor = Color.Green
                    Label216.BackColor = Color.Green
                    Label210.ForeColor = Color.White
                    Label216.ForeColor = Color.White
                    ' "Today" carries no number, so a same-day run and a future date give
                    ' identical labels.
                    Label216.Text = "Last Run: Today"
                    Label216.TextAlign = ContentAlignment.MiddleRight

                End If

            Catch ex As Exception
                ' Any failure in the block above, including in the colouring itself, leaves the
                ' row in system colours with "Never". It does not keep the colours from the
                ' previous tick.
                Button43.FlatStyle = FlatStyle.System
                ' The Catch repeats the neutral branch property by property. A change to the
                ' neutral look has to be made in the Catch as well as in both text branches.
                Button43.ForeColor = Color.Black
                Button43.BackColor = SystemColors.Control
                Panel33.BackColor = SystemColors.Control
                Label210.BackColor = SystemColors.Control
                Label216.BackColor = SystemColors.Control
                Label210.ForeColor = Color.Black
                Label216.ForeColor = Color.Black
                Label216.Text = "Last Run: Never"
                Label216.TextAlign = ContentAlignment.MiddleRight
            End Try

            Try
                ' The upgrade date is handled like the update date. A value that cannot be read as
                ' a date jumps to this block's own Catch and leaves the other four rows untouched.
                PSOFTWAREUPGRADE = DateDiff("d", SOFTWAREUPGRADE, Now)
                PSOFTWAREUPGRADE = CDbl(PSOFTWAREUPGRADE).ToString("N0")

                ' Button59's border stays blue in every state, including overdue. Only its fill
                ' and the panel and label colours change with the age.
                If PSOFTWAREUPGRADE >= 8 Then

                    Button59.FlatStyle = FlatStyle.Flat
                    Button59.BackColor = Color.FromArgb(255, 178, 178)
                    Button59.ForeColor = Color.Black
                    Button59.FlatAppearance.BorderColor = Color.Blue
                    ' This row has three labels, Label206, Label211 and Label217, while the other
                    ' rows have two. All three follow the row colour, but only Label217 receives
                    ' the "Last Run" text.
                    Panel34.BackColor = Color.Red
                    Label206.BackColor = Color.Red
                    Label211.BackColor = Color.Red
                    Label217.BackColor = Color.Red
                    Label206.ForeColor = Color.White
                    Label211.ForeColor = Color.White
                    Label217.ForeColor = Color.White
                    ' With a stored upgrade date 9 days old the count is 9, so this row turns red
                    ' with "Last Run: 9 days ago". At 8 days it also turns red, because the check
                    ' is 8 or more.
                    Label217.Text = "Last Run: " & PSOFTWAREUPGRADE & " days ago"
                    Label217.TextAlign = ContentAlignment.MiddleRight
                ElseIf PSOFTWAREUPGRADE >= 1 Then

                    Button59.FlatStyle = FlatStyle.Flat
                    Button59.BackColor = Color.FromArgb(196, 232, 212)
                    Button59.ForeColor = Color.Black
                    Button59.FlatAppearance.BorderColor = Color.Blue
                    Panel34.BackColor = Color.Green
                    Label206.BackColor = Color.Green
                    Label211.BackColor = Color.Green
                    Label217.BackColor = Color.Green
                    Label206.ForeColor = Color.White
                    Label211.ForeColor = Color.White
                    Label217.ForeColor = Color.White
                    Label217.Text = "Last Run: " & PSOFTWAREUPGRADE & " days ago"
                    Label217.TextAlign = ContentAlignment.MiddleRight
                ElseIf SOFTWAREUPGRADE = "" Then
                    ' Button59's border is written as blue even here. System style does not draw
                    ' it, but the value is already set when a Flat branch runs again.
                    Button59.FlatStyle = FlatStyle.System
                    Button59.ForeColor = Color.Black
                    Button59.BackColor = SystemColors.Control
                    Button59.FlatAppearance.BorderColor = Color.Blue
                    Panel34.BackColor = SystemColors.Control
                    Label206.BackColor = SystemColors.Control
                    Label211.BackColor = SystemColors.Control
                    Label217.BackColor = SystemColors.Control
                    Label206.ForeColor = Color.Black
                    Label211.ForeColor = Color.Black
                    Label217.ForeColor = Color.Black
                    ' Only Label217's text changes; Label206 and Label211 keep whatever text they
                    ' already hold.
                    Label217.Text = "Last Run: Never"
                    Label217.TextAlign = ContentAlignment.MiddleRight
                ElseIf SOFTWAREUPGRADE = "None" Then
                    Button59.FlatStyle = FlatStyle.System
                    Button59.ForeColor = Color.Black
                    Button59.BackColor = SystemColors.Control
                    Button59.FlatAppearance.BorderColor = Color.Blue
                    Panel34.BackColor = SystemColors.Control
                    Label206.BackColor = SystemColors.Control
                    Label211.BackColor = SystemColors.Control
                    Label217.BackColor = SystemColors.Control
                    Label206.ForeColor = Color.Black
                    Label211.ForeColor = Color.Black
                    Label217.ForeColor = Color.Black
                    Label217.Text = "Last Run: Never"
                    Label217.TextAlign = ContentAlignment.MiddleRight
                Else
                    ' A same-day or later date lands here and shows green with "Today", matching
                    ' the current state's fill.
                    Button59.FlatStyle = FlatStyle.Flat
                    Button59.BackColor = Color.FromArgb(196, 232, 212)
                    Button59.ForeColor = Color.Black
                    Button59.FlatAppearance.BorderColor = Color.Blue
                    Panel34.BackColor = Color.Green
                    Label206.BackColor = Color.Green
                    Label211.BackColor = Color.Green
                    Label217.BackColor = Color.Green
                    Label206.ForeColor = Color.White
                    Label211.ForeColor = Color.White
                    Label217.ForeColor = Color.White
                    Label217.Text = "Last Run: Today"
                    Label217.TextAlign = ContentAlignment.MiddleRight
                End If
            Catch ex As Exception
                ' Like the other Catch blocks, this one runs for any exception thrown anywhere in
                ' this Try, not only for a failed date conversion.
                Button59.FlatStyle = FlatStyle.System
                Button59.ForeColor = Color.Black
                Button59.BackColor = SystemColors.Control
                Button59.FlatAppearance.BorderColor = Color.Blue
                Panel34.BackColor = SystemColors.Control
                Label206.BackColor = SystemColors.Control
                Label211.BackColor = SystemColors.Control
                Label217.BackColor = SystemColors.Control
                Label206.ForeColor = Color.Black
                Label211.ForeColor = Color.Black
                Label217.ForeColor = Color.Black
                Label217.Text = "Last Run: Never"
                Label217.TextAlign = ContentAlignment.MiddleRight
            End Try

            Try
                ' Cleaner row: the date is read and converted the same way as above, and the If
                ' below sets this row's overdue threshold.
                PCLEANER = DateDiff("d", CLEANER, Now)
                PCLEANER = CDbl(PCLEANER).ToString("N0")
                ' The cleaner uses a 16-day overdue threshold, twice the 8 days used by the
                ' update, upgrade and security rows. Button64 is coloured the same as Button60 in
                ' every state, so a change to one should be made to both.
                If PCLEANER >= 16 Then

                    ' Button60 and Button64 always get the same fill, but not the same border.
                    ' Button60's border stays blue in every state. Button64's border goes red when
                    ' overdue and green when current.
                    Button60.FlatStyle = FlatStyle.Flat
                    Button60.BackColor = Color.FromArgb(255, 178, 178)
                    Button60.ForeColor = Color.Black
                    Button60.FlatAppearance.BorderColor = Color.Blue
                    Button64.FlatStyle = FlatStyle.Flat
                    Button64.BackColor = Color.FromArgb(255, 178, 178)
                    Button64.ForeColor = Color.Black
                    Button64.FlatAppearance.BorderColor = Color.Red
                    Panel35.BackColor = Color.Red
                    Label212.BackColor = Color.Red
                    Label218.BackColor = Color.Red
                    Label212.ForeColor = Color.White
                    Label218.ForeColor = Color.White
                    ' With a cleaner date 20 days old the count is 20, which passes the 16 check
                    ' and reads "Last Run: 20 days ago" on red. At 12 days this row is still
                    ' green, whereas the update row would already be red at that age.
                    Label218.Text = "Last Run: " & PCLEANER & " days ago"
                    Label218.TextAlign = ContentAlignment.MiddleRight
                ElseIf PCLEANER >= 1 Then

                    ' From 1 to 15 days the cleaner row is green. For example, 15 reads "Last Run:
                    ' 15 days ago", and the next day's 16 turns it red.
                    Button60.FlatStyle = FlatStyle.Flat
                    Button60.BackColor = Color.FromArgb(196, 232, 212)
                    Button60.ForeColor = Color.Black
                    Button60.FlatAppearance.BorderColor = Color.Blue
                    Button64.FlatStyle = FlatStyle.Flat
                    Button64.BackColor = Color.FromArgb(196, 232, 212)
                    Button64.ForeColor = Color.Black
                    Button64.FlatAppearance.BorderColor = Color.Green
                    Panel35.BackColor = Color.Green
                    Label212.BackColor = Color.Green
                    Label218.BackColor = Color.Green
                    Label212.ForeColor = Color.White
                    Label218.ForeColor = Color.White
                    Label218.Text = "Last Run: " & PCLEANER & " days ago"
                    Label218.TextAlign = ContentAlignment.MiddleRight
                ElseIf CLEANER = "" Then
                    Button60.FlatStyle = FlatStyle.System
                    Button60.ForeColor = Color.Black
                    Button60.BackColor = SystemColors.Control
                    Button60.FlatAppearance.BorderColor = Color.Blue
                    ' Button64's border colour is left as it was in the neutral branches and the
                    ' Catch. System style keeps it from being drawn until a Flat branch writes it
                    ' again.
                    Button64.FlatStyle = FlatStyle.System
                    Button64.ForeColor = Color.Black
                    Button64.BackColor = SystemColors.Control
                    Panel35.BackColor = SystemColors.Control
                    Label212.BackColor = SystemColors.Control
                    Label218.BackColor = SystemColors.Control
                    Label212.ForeColor = Color.Black
                    Label218.ForeColor = Color.Black
                    ' Label212 and Label218 are the only labels in this row; both go back to
                    ' system colours with black text.
                    Label218.Text = "Last Run: Never"
                    Label218.TextAlign = ContentAlignment.MiddleRight
                ElseIf CLEANER = "None" Then
                    Button60.FlatStyle = FlatStyle.System
                    Button60.ForeColor = Color.Black
                    Button60.BackColor = SystemColors.Control
                    Button60.FlatAppearance.BorderColor = Color.Blue
                    Button64.FlatStyle = FlatStyle.System
                    Button64.ForeColor = Color.Black
                    Button64.BackColor = SystemColors.Control
                    Panel35.BackColor = SystemColors.Control
                    Label212.BackColor = SystemColors.Control
                    Label218.BackColor = SystemColors.Control
                    Label212.ForeColor = Color.Black
                    Label218.ForeColor = Color.Black
                    Label218.Text = "Last Run: Never"
                    Label218.TextAlign = ContentAlignment.MiddleRight
                Else
                    ' Same-day or later dates show "Today" with the same green styling as the 1 to
                    ' 15 day branch, including Button64's green border.
                    Button60.FlatStyle = FlatStyle.Flat
                    Button60.BackColor = Color.FromArgb(196, 232, 212)
                    Button60.ForeColor = Color.Black
                    Button60.FlatAppearance.BorderColor = Color.Blue
                    Button64.FlatStyle = FlatStyle.Flat
                    Button64.BackColor = Color.FromArgb(196, 232, 212)
                    Button64.ForeColor = Color.Black
                    Button64.FlatAppearance.BorderColor = Color.Green
                    Panel35.BackColor = Color.Green
                    Label212.BackColor = Color.Green
                    Label218.BackColor = Color.Green
                    Label212.ForeColor = Color.White
                    Label218.ForeColor = Color.White
                    Label218.Text = "Last Run: Today"
                    Label218.TextAlign = ContentAlignment.MiddleRight
                End If
            Catch ex As Exception
                ' The Catch sets Button60's border to blue but leaves Button64's border alone,
                ' matching the neutral branches above.
                Button60.FlatStyle = FlatStyle.System
                Button60.ForeColor = Color.Black
                Button60.BackColor = SystemColors.Control
                Button60.FlatAppearance.BorderColor = Color.Blue
                Button64.FlatStyle = FlatStyle.System
                Button64.ForeColor = Color.Black
                Button64.BackColor = SystemColors.Control
                Panel35.BackColor = SystemColors.Control
                Label212.BackColor = SystemColors.Control
                Label218.BackColor = SystemColors.Control
                Label212.ForeColor = Color.Black
                Label218.ForeColor = Color.Black
                Label218.Text = "Last Run: Never"
                Label218.TextAlign = ContentAlignment.MiddleRight
            End Try

            Try
                ' Defragmenter row, with a date read and conversion that match the other rows.
                PDEFRAG = DateDiff("d", DEFRAG, Now)
                PDEFRAG = CDbl(PDEFRAG).ToString("N0")

                ' The defragmenter also uses the 16-day threshold. Button114 is coloured here even
                ' when the layout step at the end of this method hides it, so its colours are
                ' already right whenever it is shown again.
                If PDEFRAG >= 16 Then
                    ' Button61 and Button114 get identical styles in every branch, both with blue
                    ' borders. The two buttons therefore look alike whichever layout the end of
                    ' this method chooses.
                    Button61.FlatStyle = FlatStyle.Flat
                    Button61.BackColor = Color.FromArgb(255, 178, 178)
                    Button61.ForeColor = Color.Black
                    Button61.FlatAppearance.BorderColor = Color.Blue
                    Button114.FlatStyle = FlatStyle.Flat
                    Button114.BackColor = Color.FromArgb(255, 178, 178)
                    Button114.ForeColor = Color.Black
                    Button114.FlatAppearance.BorderColor = Color.Blue
                    Panel36.BackColor = Color.Red
                    Label213.BackColor = Color.Red
                    Label219.BackColor = Color.Red
                    Label213.ForeColor = Color.White
                    Label219.ForeColor = Color.White
                    ' A defragmenter date 16 days old is the first count that turns this row red;
                    ' 15 days stays green.
                    Label219.Text = "Last Run: " & PDEFRAG & " days ago"
                    Label219.TextAlign = ContentAlignment.MiddleRight
                ElseIf PDEFRAG >= 1 Then
                    Button61.FlatStyle = FlatStyle.Flat
                    Button61.BackColor = Color.FromArgb(196, 232, 212)
                    Button61.ForeColor = Color.Black
                    Button61.FlatAppearance.BorderColor = Color.Blue
                    Button114.FlatStyle = FlatStyle.Flat
                    Button114.BackColor = Color.FromArgb(196, 232, 212)
                    Button114.ForeColor = Color.Black
                    Button114.FlatAppearance.BorderColor = Color.Blue
                    Panel36.BackColor = Color.Green
                    Label213.BackColor = Color.Green
                    Label219.BackColor = Color.Green
                    Label213.ForeColor = Color.White
                    Label219.ForeColor = Color.White
                    Label219.Text = "Last Run: " & PDEFRAG & " days ago"
                    Label219.TextAlign = ContentAlignment.MiddleRight
                ElseIf DEFRAG = "" Then
                    ' In the neutral state both defragmenter buttons go back to System style and
                    ' control colour, and their borders are still written as blue.
                    Button61.FlatStyle = FlatStyle.System
                    Button61.ForeColor = Color.Black
                    Button61.BackColor = SystemColors.Control
                    Button61.FlatAppearance.BorderColor = Color.Blue
                    Button114.FlatStyle = FlatStyle.System
                    Button114.ForeColor = Color.Black
                    Button114.BackColor = SystemColors.Control
                    Button114.FlatAppearance.BorderColor = Color.Blue
                    Panel36.BackColor = SystemColors.Control
                    Label213.BackColor = SystemColors.Control
                    Label219.BackColor = SystemColors.Control
                    Label213.ForeColor = Color.Black
                    Label219.ForeColor = Color.Black
                    ' Label219 shows "Never" here, but whether Button114 is visible is still
                    ' decided later, from the DSL2 path rather than from this date.
                    Label219.Text = "Last Run: Never"
                    Label219.TextAlign = ContentAlignment.MiddleRight
                ElseIf DEFRAG = "None" Then
                    Button61.FlatStyle = FlatStyle.System
                    Button61.ForeColor = Color.Black
                    Button61.BackColor = SystemColors.Control
                    Button61.FlatAppearance.BorderColor = Color.Blue
                    Button114.FlatStyle = FlatStyle.System
                    Button114.ForeColor = Color.Black
                    Button114.BackColor = SystemColors.Control
                    Button114.FlatAppearance.BorderColor = Color.Blue
                    Panel36.BackColor = SystemColors.Control
                    Label213.BackColor = SystemColors.Control
                    Label219.BackColor = SystemColors.Control
                    Label213.ForeColor = Color.Black
                    Label219.ForeColor = Color.Black
                    Label219.Text = "Last Run: Never"
                    Label219.TextAlign = ContentAlignment.MiddleRight
                Else
                    ' A same-day or later date makes both buttons pale green with "Last Run:
                    ' Today".
                    Button61.FlatStyle = FlatStyle.Flat
                    Button61.BackColor = Color.FromArgb(196, 232, 212)
                    Button61.ForeColor = Color.Black
                    Button61.FlatAppearance.BorderColor = Color.Blue
                    Button114.FlatStyle = FlatStyle.Flat
                    Button114.BackColor = Color.FromArgb(196, 232, 212)
                    Button114.ForeColor = Color.Black
                    Button114.FlatAppearance.BorderColor = Color.Blue
                    Panel36.BackColor = Color.Green
                    Label213.BackColor = Color.Green
                    Label219.BackColor = Color.Green
                    Label213.ForeColor = Color.White
                    Label219.ForeColor = Color.White
                    Label219.Text = "Last Run: Today"
                    Label219.TextAlign = ContentAlignment.MiddleRight
                End If
            Catch ex As Exception
                ' The Catch resets both buttons as well as the panel and labels, so a bad DEFRAG
                ' value never leaves one defragmenter button red while the other is neutral.
                Button61.FlatStyle = FlatStyle.System
                Button61.ForeColor = Color.Black
                Button61.BackColor = SystemColors.Control
                Button61.FlatAppearance.BorderColor = Color.Blue
                Button114.FlatStyle = FlatStyle.System
                Button114.ForeColor = Color.Black
                Button114.BackColor = SystemColors.Control
                Button114.FlatAppearance.BorderColor = Color.Blue
                Panel36.BackColor = SystemColors.Control
                Label213.BackColor = SystemColors.Control
                Label219.BackColor = SystemColors.Control
                Label213.ForeColor = Color.Black
                Label219.ForeColor = Color.Black
                Label219.Text = "Last Run: Never"
                Label219.TextAlign = ContentAlignment.MiddleRight
            End Try

            Try
                ' Security row: the date is read and converted as in the other rows, and the
                ' overdue check below uses 8 days.
                PSECURITY = DateDiff("d", SECURITY, Now)
                PSECURITY = CDbl(PSECURITY).ToString("N0")

                ' The security row uses the same 8-day threshold as the update row. Unlike the
                ' other rows, its "" and "None" branches and its Catch leave Button62's border
                ' colour as it was.
                If PSECURITY >= 8 Then
                    ' Button62's border changes with the state, red when overdue and green when
                    ' current, like Button43's.
                    Button62.FlatStyle = FlatStyle.Flat
                    Button62.BackColor = Color.FromArgb(255, 178, 178)
                    Button62.ForeColor = Color.Black
                    Button62.FlatAppearance.BorderColor = Color.Red
                    Panel37.BackColor = Color.Red
                    Label215.BackColor = Color.Red
                    Label220.BackColor = Color.Red
                    Label215.ForeColor = Color.White
                    Label220.ForeColor = Color.White
                    ' With a security date 8 days old the label reads "Last Run: 8 days ago" on
                    ' red. At 7 days it falls to the next branch and shows green.
                    Label220.Text = "Last Run: " & PSECURITY & " days ago"
                    Label220.TextAlign = ContentAlignment.MiddleRight
                ElseIf PSECURITY >= 1 Then
                    Button62.FlatStyle = FlatStyle.Flat
                    Button62.BackColor = Color.FromArgb(196, 232, 212)
                    Button62.ForeColor = Color.Black
                    Button62.FlatAppearance.BorderColor = Color.Green
                    Panel37.BackColor = Color.Green
                    Label215.BackColor = Color.Green
                    Label220.BackColor = Color.Green
                    Label215.ForeColor = Color.White
                    Label220.ForeColor = Color.White
                    Label220.Text = "Last Run: " & PSECURITY & " days ago"
                    Label220.TextAlign = ContentAlignment.MiddleRight
                ElseIf PSECURITY >= 8 Then
                    Button62.FlatStyle = FlatStyle.Flat
                    Button62.BackColor = Color.FromArgb(196, 232, 212)
                    Button62.ForeColor = Color.Black
                    Button62.FlatAppearance.BorderColor = Color.Green
                    Panel37.BackColor = Color.Green
                    Label215.BackColor = Color.Green
                    Label220.BackColor = Color.Green
                    Label215.ForeColor = Color.White
                    Label220.ForeColor = Color.White
                    Label220.Text = "Last Run: " & PSECURITY & " days ago"
                    Label220.TextAlign = ContentAlignment.MiddleRight
                ElseIf SECURITY = "" Then
                    Button62.FlatStyle = FlatStyle.System
                    Button62.ForeColor = Color.Black
                    Button62.BackColor = SystemColors.Control
                    Panel37.BackColor = SystemColors.Control
                    Label215.BackColor = SystemColors.Control
                    Label220.BackColor = SystemColors.Control
                    Label215.ForeColor = Color.Black
                    Label220.ForeColor = Color.Black
                    ' As in the other rows, the empty-value text matches the Catch, so the two
                    ' cases cannot be told apart on screen.
                    Label220.Text = "Last Run: Never"
                    Label220.TextAlign = ContentAlignment.MiddleRight
                ElseIf SECURITY = "None" Then
                    Button62.FlatStyle = FlatStyle.System
                    Button62.ForeColor = Color.Black
                    Button62.BackColor = SystemColors.Control
                    Panel37.BackColor = SystemColors.Control
                    Label215.BackColor = SystemColors.Control
                    Label220.BackColor = SystemColors.Control
                    Label215.ForeColor = Color.Black
                    Label220.ForeColor = Color.Black
                    Label220.Text = "Last Run: Never"
                    Label220.TextAlign = ContentAlignment.MiddleRight
                Else
                    ' A same-day or later security date gives the green "Today" state, with
                    ' Button62's border set to green.
                    Button62.FlatStyle = FlatStyle.Flat
                    Button62.BackColor = Color.FromArgb(196, 232, 212)
                    Button62.ForeColor = Color.Black
                    Button62.FlatAppearance.BorderColor = Color.Green
                    Panel37.BackColor = Color.Green
                    Label215.BackColor = Color.Green
                    Label220.BackColor = Color.Green
                    Label215.ForeColor = Color.White
                    Label220.ForeColor = Color.White
                    Label220.Text = "Last Run: Today"
                    Label220.TextAlign = ContentAlignment.MiddleRight
                End If
            Catch ex As Exception
                ' Button62's fill and style go back to system defaults here, while the border
                ' value from the last Flat branch stays set.
                Button62.FlatStyle = FlatStyle.System
                Button62.ForeColor = Color.Black
                Button62.BackColor = SystemColors.Control
                Panel37.BackColor = SystemColors.Control
                Label215.BackColor = SystemColors.Control
                Label220.BackColor = SystemColors.Control
                Label215.ForeColor = Color.Black
                Label220.ForeColor = Color.Black
                Label220.Text = "Last Run: Never"
                Label220.TextAlign = ContentAlignment.MiddleRight
            End Try

            ' The dashboard's position and size are reapplied on every tick. Any other code that
            ' moves Panel21 is overridden while this timer runs.
            Panel21.Location = New Point(182, 57)
            ' The dashboard spans x 182 to 818 and y 57 to 602. Panel23, placed below at (174,
            ' 257) with size 652 × 354, spans x 174 to 826 and y 257 to 611. It therefore covers
            ' the lower part of the dashboard and reaches 8 pixels past it on each side and 9
            ' pixels past it below.
            Panel21.Size = New Size(636, 545)


            ' These three keys hold the configured tool paths. A value that is empty or "None"
            ' counts as not configured and opens the setup panel below.
            Dim DUL2 As String = ReadINI("MAIN", "DUL2", TextBox2.Text)
            Dim DSL2 As String = ReadINI("MAIN", "DSL2", TextBox2.Text)
            Dim AVL2 As String = ReadINI("MAIN", "AVL2", TextBox2.Text)

            ' The six checks are independent Ifs, not an ElseIf chain. Any single missing path
            ' disables the dashboard and the Button60 to Button62 task buttons and shows Panel23,
            ' and every check that matches runs in turn.
            Dim SetupOpen As Boolean = Panel23.Visible
            ' SetupOpen is read once, before any check runs. Every check that matches on this tick
            ' therefore sees Panel23's visibility from the start of the tick. On the tick that
            ' opens the panel, each matching check rewrites the three boxes in turn, and the last
            ' one wins.
            If DUL2 = "" Then
                ' In Windows Forms, disabling Panel21 also disables every control inside it. This
                ' method only ever sets Panel21 and Button60 to Button62 to False, never back to
                ' True.
                Panel21.Enabled = False
                Button60.Enabled = False
                Button61.Enabled = False
                Button62.Enabled = False
                ' These boxes are filled from the file only on the tick that opens Panel23, so
                ' text typed into them is kept while the setup panel stays open.
                If Not SetupOpen Then
                    ' TextBox33, TextBox34 and TextBox35 receive DUL2, DSL2 and AVL2 in that
                    ' order. The keys are read from the file again here rather than taken from the
                    ' variables above.
                    TextBox33.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
                    TextBox34.Text = ReadINI("MAIN", "DSL2", TextBox2.Text)
                    TextBox35.Text = ReadINI("MAIN", "AVL2", TextBox2.Text)
                End If
                ' Setting Visible to True on a panel that is already visible has no further
                ' effect. Several matching checks therefore still leave one open panel.
                Panel23.Visible = True
                ' Panel23's position and size are set each time any of the checks matches, so the
                ' setup panel always opens at the same place over the dashboard.
                Panel23.Location = New Point(174, 257)
                Panel23.Size = New Size(652, 354)
            End If
            ' This is the only check that blanks the setup boxes instead of loading them. The DSL2
            ' and AVL2 checks run after it, so if either of those is also missing, the boxes end
            ' up holding the raw file values, including "None".
            If DUL2 = "None" Then
                ' A DUL2 of "None" disables the dashboard and buttons just like an empty one; only
                ' the handling of the setup boxes below differs.
                Panel21.Enabled = False
                Button60.Enabled = False
                Button61.Enabled = False
                Button62.Enabled = False
                If Not SetupOpen Then
                    ' For example, with DUL2 "None" and real paths stored in DSL2 and AVL2, the
                    ' setup panel opens with all three boxes empty, including the two paths that
                    ' were configured.
                    TextBox33.Text = ""
                    TextBox34.Text = ""
                    TextBox35.Text = ""
                End If
                Panel23.Visible = True
                Panel23.Location = New Point(174, 257)
                Panel23.Size = New Size(652, 354)
            End If
            ' With DSL2 empty and the other two keys set, the boxes show the stored DUL2 and AVL2
            ' paths and TextBox34 is empty.
            If DSL2 = "" Then
                Panel21.Enabled = False
                Button60.Enabled = False
                Button61.Enabled = False
                Button62.Enabled = False
                If Not SetupOpen Then
                    TextBox33.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
                    TextBox34.Text = ReadINI("MAIN", "DSL2", TextBox2.Text)
                    TextBox35.Text = ReadINI("MAIN", "AVL2", TextBox2.Text)
                End If
                Panel23.Visible = True
                Panel23.Location = New Point(174, 257)
                Panel23.Size = New Size(652, 354)
            End If
            ' A DSL2 of "None" puts the literal word "None" into TextBox34 when the setup panel
            ' opens. The other two boxes get their stored values.
            If DSL2 = "None" Then
                Panel21.Enabled = False
                Button60.Enabled = False
                Button61.Enabled = False
                Button62.Enabled = False
                If Not SetupOpen Then
                    TextBox33.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
                    TextBox34.Text = ReadINI("MAIN", "DSL2", TextBox2.Text)
                    TextBox35.Text = ReadINI("MAIN", "AVL2", TextBox2.Text)
                End If
                Panel23.Visible = True
                Panel23.Location = New Point(174, 257)
                Panel23.Size = New Size(652, 354)
            End If
            ' The AVL2 checks come last, so when AVL2 is empty or "None" on the opening tick,
            ' their reload is what the three boxes finally show.
            If AVL2 = "" Then
                Panel21.Enabled = False
                Button60.Enabled = False
                Button61.Enabled = False
                Button62.Enabled = False
                If Not SetupOpen Then
                    TextBox33.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
                    TextBox34.Text = ReadINI("MAIN", "DSL2", TextBox2.Text)
                    TextBox35.Text = ReadINI("MAIN", "AVL2", TextBox2.Text)
                End If
                Panel23.Visible = True
                Panel23.Location = New Point(174, 257)
                Panel23.Size = New Size(652, 354)
            End If
            ' With only AVL2 set to "None", TextBox35 shows "None" and the other two boxes show
            ' their stored paths.
            If AVL2 = "None" Then
                Panel21.Enabled = False
                Button60.Enabled = False
                Button61.Enabled = False
                Button62.Enabled = False
                If Not SetupOpen Then
                    TextBox33.Text = ReadINI("MAIN", "DUL2", TextBox2.Text)
                    TextBox34.Text = ReadINI("MAIN", "DSL2", TextBox2.Text)
                    TextBox35.Text = ReadINI("MAIN", "AVL2", TextBox2.Text)
                End If
                Panel23.Visible = True
                Panel23.Location = New Point(174, 257)
                Panel23.Size = New Size(652, 354)
            End If

            ' This reads the same DSL2 key as above. It decides whether the extra defragmenter
            ' button is needed.
            Dim DSL3 As String = ReadINI("MAIN", "DSL2", TextBox2.Text)
            ' The built-in defragmenter's full path matches in any capitalisation; the bare file
            ' name matches only as spelled here. Another path or "None" falls to the Else and
            ' shows Button114.
            If String.Equals(DSL3, "c:\windows\system32\dfrgui.exe", StringComparison.OrdinalIgnoreCase) Then
                ' Compact layout: the row shrinks to 51 pixels high and the labels move up to y
                ' 15, because Button114 is hidden.
                Panel36.Size = New Size(615, 51)
                ' For example, a stored path of "C:\Windows\System32\dfrgui.exe" passes the
                ' case-insensitive test on the If above. The row becomes 615 × 51 and Button114 is
                ' hidden.
                Label213.Location = New Point(215, 15)
                Label219.Location = New Point(403, 15)
                Button114.Visible = False
            ElseIf DSL3 = "C:\WINDOWS\system32\dfrgui.exe" Then
                Panel36.Size = New Size(615, 51)
                Label213.Location = New Point(215, 15)
                Label219.Location = New Point(403, 15)
                Button114.Visible = False
            ElseIf DSL3 = "C:\Windows\system32\dfrgui.exe" Then
                Panel36.Size = New Size(615, 51)
                Label213.Location = New Point(215, 15)
                Label219.Location = New Point(403, 15)
                Button114.Visible = False
            ElseIf DSL3 = "dfrgui.exe" Then
                ' This is the only test here for the bare file name, and it is case-sensitive.
                Panel36.Size = New Size(615, 51)
                Label213.Location = New Point(215, 15)
                Label219.Location = New Point(403, 15)
                Button114.Visible = False
            ElseIf DSL3 = "" Then
                ' An empty DSL2 also gets the compact layout. On the same tick the DSL2 check
                ' above has already opened Panel23 and disabled the dashboard.
                Panel36.Size = New Size(615, 51)
                Label213.Location = New Point(215, 15)
                Label219.Location = New Point(403, 15)
                Button114.Visible = False
            Else
                ' Full layout: the row is 90 pixels high and the labels sit at y 35, leaving room
                ' for the visible Button114.
                Panel36.Size = New Size(615, 90)
                ' Here the row keeps its width of 615 and grows from 51 to 90 pixels high, 39
                ' more. Both labels move down by 20, from y 15 to y 35. A DSL2 of "None" or any
                ' tool path other than the built-in one ends up here.
                Label213.Location = New Point(215, 35)
                Label219.Location = New Point(403, 35)
                ' Button114's visibility is the only thing that changes with the path. Its colours
                ' were already set by the defragmenter block above on this same tick.
                Button114.Visible = True
            End If
        End If
    End Sub

End Class
