' Checks this machine's identification labels against numbered entries read through ReadINI, shows
' Button153 when one matches, then opens Panel16 on top of a disabled Panel15. The first pass
' compares Label141 with keys COMPUTER001.TXT to COMPUTER040.TXT. The second pass compares
' Label153 with COMPUTER500.TXT to COMPUTER530.TXT, but only while Label141 reads "Not Provided",
' and copies the paired .URL value into Label331 on a match. Two other buttons launch the system
' information and device manager tools. Label141 acts as a link that searches the web for drivers,
' and its cursor turns into a hand only when a click would do something.
Imports BriroVel
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every lookup goes through Label332 as a scratch holder: ReadINI's result for section "MAIN"
    ''' is written to its Text and then compared. After the handler finishes, Label332 therefore
    ''' shows the COMPUTER530.TXT value, not a matching one. A match does not stop the scan, so
    ''' every key is read on each click. This handler only ever sets Button153 visible and never
    ''' hides it, so once shown it stays shown through later clicks.
    ''' </summary>
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        ' TextBox1's text is passed as ReadINI's third argument on every call. All 71 .TXT lookups
        ' and any .URL lookups therefore depend on that one value, and changing TextBox1 between
        ' clicks changes every result.
        Label332.Text = ReadINI("MAIN", "COMPUTER001.TXT", TextBox1.Text)
        ' The test is whole-string equality, so extra spaces or different punctuation in either
        ' value means no match. Whether letter case matters follows the Option Compare setting,
        ' which is Binary (case-sensitive) unless it is changed.
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER002.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER003.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER004.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER005.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER006.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER007.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER008.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER009.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER010.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER011.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER012.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER013.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER014.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER015.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER016.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER017.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER018.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER019.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER020.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER021.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER022.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER023.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER024.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER025.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER026.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER027.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER028.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER029.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER030.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER031.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER032.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER033.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER034.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER035.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER036.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER037.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER038.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER039.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        ' COMPUTER040 closes the first group. Keys 041 to 499 are never read, so a new entry must
        ' reuse one of the listed numbers or get its own read-and-compare block here.
        Label332.Text = ReadINI("MAIN", "COMPUTER040.TXT", TextBox1.Text)
        If Label141.Text = Label332.Text Then
            Button153.Visible = True
        End If
        ' In the second group the .TXT value is read before the guard, so Label332 is updated even
        ' when Label141 is not "Not Provided". Only the comparison with Label153 and the .URL read
        ' are gated. Example: Label141 = "Not Provided" and Label153 equal to the COMPUTER507.TXT
        ' value gives Label331 the COMPUTER507.URL value and shows Button153.
        Label332.Text = ReadINI("MAIN", "COMPUTER500.TXT", TextBox1.Text)
        ' The literal must equal Label141's text exactly. It is the same text that Label141_Click
        ' and both cursor handlers treat as not searchable, so a change to it belongs in all four
        ' places.
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                ' When several 5xx entries match Label153, each match overwrites Label331, so the
                ' highest-numbered match wins. For example, matches at 503 and 512 leave Label331
                ' holding COMPUTER512.URL. When nothing matches, Label331 keeps whatever text it
                ' had before.
                Label331.Text = ReadINI("MAIN", "COMPUTER500.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER501.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER501.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER502.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER502.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER503.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER503.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER504.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER504.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER505.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER505.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER506.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER506.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER507.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER507.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER508.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER508.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER509.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER509.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER510.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER510.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER511.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER511.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER512.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER512.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER513.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER513.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER514.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER514.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER515.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER515.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER516.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER516.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER517.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER517.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER518.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER518.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER519.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER519.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER520.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER520.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER521.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER521.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER522.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER522.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER523.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER523.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER524.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER524.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER525.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER525.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER526.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER526.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER527.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER527.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER528.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER528.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER529.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER529.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If
        Label332.Text = ReadINI("MAIN", "COMPUTER530.TXT", TextBox1.Text)
        If Label141.Text = "Not Provided" Then
            If Label153.Text = Label332.Text Then
                Label331.Text = ReadINI("MAIN", "COMPUTER530.URL", TextBox1.Text)
                Button153.Visible = True
            End If

        End If

        ' Panel16 opens whether or not any entry matched; only Button153's visibility carries the
        ' result. Disabling Panel15 stops its controls from taking input while Panel16 sits over
        ' it, and BringToFront raises Panel16 above its sibling controls.
        Panel15.Enabled = False
        Panel16.Visible = True
        Panel16.BringToFront()
        ' Location and Size are fixed pixel values in Panel16's parent coordinates. They are set
        ' again on every click, so the panel appears at (174, 210) at 652 by 400 even if something
        ' else moved or resized it.
        Panel16.Location = New Point(174, 210)
        Panel16.Size = New Size(652, 400)
        ' Focus goes to Button31 so keyboard input lands inside the panel that has just been
        ' shown, not on the disabled Panel15.
        Button31.Select()
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        ' Only a program name is given, so it must be found on the system search path. The started
        ' process is not kept or awaited, and the handler returns at once.
        Process.Start("msinfo32")
    End Sub

    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        ' An .msc name is not an executable, so this relies on Process.Start opening it through
        ' the shell's file association. That is the default behaviour under .NET Framework.
        Process.Start("devmgmt.msc")
    End Sub

    ''' <summary>
    ''' A click does something only when Label141 holds a real model name. The two placeholder texts
    ''' fall into empty branches, so nothing opens for them. The same two strings decide the cursor
    ''' in the hover and enter handlers.
    ''' </summary>
    Private Sub Label141_Click(sender As Object, e As EventArgs) Handles Label141.Click
        If Label141.Text = "To be filled by O.E.M., System Product Name" Then
        Else
            If Label141.Text = "Not Provided" Then
            Else
                ' Uri.EscapeDataString percent-encodes the whole search text, so spaces become %20
                ' and characters such as & or # cannot cut the query short. Example: "ABC 12"
                ' gives q=ABC%2012%20drivers.
                Dim url As String = "https://www.google.com/search?q=" & Uri.EscapeDataString(Label141.Text & " drivers")
                ' Passing an https address to Process.Start hands it to the shell, which opens it
                ' in the default browser. No handle to that browser is kept.
                Process.Start(url)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The cursor rule must stay in step with Label141_Click. If the two drift apart, a hand cursor
    ''' would offer a click that does nothing, or a working link would show the plain arrow. Both
    ''' placeholder texts get the default cursor, and any other text gets the hand.
    ''' </summary>
    Private Sub Label141_MouseHover(sender As Object, e As EventArgs) Handles Label141.MouseHover
        If Label141.Text = "To be filled by O.E.M., System Product Name" Then
            Label141.Cursor = Cursors.Default
        ElseIf Label141.Text = "Not Provided" Then
            Label141.Cursor = Cursors.Default
        Else
            Label141.Cursor = Cursors.Hand
        End If

    End Sub

    ''' <summary>
    ''' MouseEnter fires as soon as the pointer crosses into the label, before any hover delay, so
    ''' the cursor is right from the first move. MouseHover repeats the same check once the pointer
    ''' rests. Keeping both means the cursor follows Label141's current text even if that text
    ''' changed while the pointer was still over it.
    ''' </summary>
    Private Sub Label141_MouseEnter(sender As Object, e As EventArgs) Handles Label141.MouseEnter
        If Label141.Text = "To be filled by O.E.M., System Product Name" Then
            Label141.Cursor = Cursors.Default
        ElseIf Label141.Text = "Not Provided" Then
            Label141.Cursor = Cursors.Default
        Else
            Label141.Cursor = Cursors.Hand
        End If
    End Sub

End Class
