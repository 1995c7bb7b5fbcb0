' Handles a group of Form1 UI events: three link labels that pass a mail or web address to the
' shell, two sidebar labels that each switch the main content area to one panel, and a button that
' fills product-key fields. When a link fails to open, its handler shows FlowLayoutPanel2 with
' Label357 instead. Both navigation handlers follow one pattern: close Form2 to Form8, recolour
' the sidebar labels for the theme implied by Button115's caption, hide every listed content panel
' but one, then size and place that one. The key handler reads registry and settings-file values,
' picks ProductKey or ConvertToKey by the text of TextBox3, turns empty results into "Not
' Detected", and then queries WMI for a second key.
Imports System.Management
Imports Microsoft.Win32

Imports System.Security.Cryptography
Imports System.IO.Compression

Partial Public Class Form1
    ''' <summary>
    ''' Opens the mail address through the shell; if Process.Start throws for any reason, control
    ''' goes to the fallback in the Catch block and nothing else signals the failure.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            Dim uriString = "mailto:support@pcsupport.example"
            Process.Start(uriString)
        Catch ex As System.Exception
            ' Fallback: the panel gets a fixed position and size and is made visible. Label357 is
            ' then shown as the panel's third child (index 2), so the panel stands in for the
            ' failed launch.
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            ' The panel is raised above its siblings only while Label80 is hidden; when Label80 is
            ' visible the panel keeps its current z-order and may sit behind other controls.
            If Label80.Visible = True Then
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
            ' Here the child index is set after Label357 is made visible, while the other two link
            ' handlers reorder first. Both orders end with Label357 visible at index 2.
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the mail link but with a web address; the Catch block is the same fallback,
    ''' with the reorder done before the visibility change.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Try
            Dim uriString = "https://www.pcsupport.example"
            Process.Start(uriString)
        Catch ex As System.Exception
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
    ''' Switches the content area to Panel6 and marks Label8 as the selected sidebar entry. On Error
    ''' Resume Next sends every failing statement on to the next one, so one failed Close or
    ''' property set does not stop the rest of the switch.
    ''' </summary>
    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click
        On Error Resume Next
        ' Clicking while Panel6 is already shown skips all closing, recolouring and panel
        ' switching; only the Panel44 and TabStop lines after this If still run.
        If Panel6.Visible = True Then
        Else
            ' Form2 to Form8 are each closed before the switch; an error from any one of them is
            ' skipped and the next Close still runs.
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            ' The caption is used as the theme flag. When Button115 offers "Dark Mode", the light
            ' palette applies: system control background with black text. Any other caption
            ' selects the dark palette in the Else branch.
            If Button115.Text = "Dark Mode" Then
                Label2.BackColor = SystemColors.Control
                Label2.ForeColor = Color.Black
                Label14.BackColor = SystemColors.Control
                Label14.ForeColor = Color.Black
                Label3.BackColor = SystemColors.Control
                Label3.ForeColor = Color.Black
                ' Label4 is left untouched while its background is red, so a red state survives
                ' the theme refresh; otherwise it gets the same colours as its neighbours.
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
                ' The selected entry is Silver with black text in both palettes, and that is what
                ' marks Label8 as the current section.
                Label8.BackColor = Color.Silver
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
                ' Dark palette: RGB 54,54,54 background with white text for every sidebar label
                ' except the selected one and a red Label4.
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
                Label8.BackColor = Color.Silver
                Label8.ForeColor = Color.Black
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
            ' Only Panel6 ends up visible among the panels listed. Each navigation handler names
            ' every content panel itself, so a panel added to the form must also be hidden here
            ' and in Label10_Click.
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            Panel6.Visible = True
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
            ' The shown panel gets the shared content rectangle, 636 by 545 at (182, 57), which
            ' Label10_Click also uses for Panel7.
            Panel6.Location = New Point(182, 57)
            Panel6.Size = New Size(636, 545)
        End If
        ' These lines sit outside the If and run on every click, even when Panel6 was already
        ' visible: Panel44 moves to x 1994 and the four buttons leave the tab order.
        Panel44.Location = New Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False

    End Sub

    ''' <summary>
    ''' The address is passed to the shell exactly as written; as in the other link handlers, any
    ''' exception from Process.Start shows FlowLayoutPanel2 with Label357 instead.
    ''' </summary>
    Private Sub LinkLabel6_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        Try
            Dim uriString = "www.pcsupport.example/go/backup"
            Process.Start(uriString)
        Catch ex As System.Exception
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
    ''' Same flow as Label8_Click, but it selects Panel7 and highlights Label10. The two handlers
    ''' differ only in which label gets Silver and which panel is shown and sized.
    ''' </summary>
    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
        On Error Resume Next
        If Panel7.Visible = True Then
        Else
            Form2.Close()
            Form3.Close()
            Form4.Close()
            Form5.Close()
            Form6.Close()
            Form7.Close()
            Form8.Close()
            ' The same caption test as in Label8_Click picks the palette, so both handlers must
            ' stay in step with whatever text Button115 shows.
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
                ' Label8 gets the ordinary light colours here because it is no longer the selected
                ' entry.
                Label8.BackColor = SystemColors.Control
                Label8.ForeColor = Color.Black
                Label9.BackColor = SystemColors.Control
                Label9.ForeColor = Color.Black
                Label10.BackColor = Color.Silver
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
                Label6.BackColor = Color.FromArgb(54, 54, 54)
                Label6.ForeColor = Color.White
                Label7.BackColor = Color.FromArgb(54, 54, 54)
                Label7.ForeColor = Color.White
                ' In the dark palette Label8 is likewise reset as an ordinary entry, while Label10
                ' keeps Silver.
                Label8.BackColor = Color.FromArgb(54, 54, 54)
                Label8.ForeColor = Color.White
                Label9.BackColor = Color.FromArgb(54, 54, 54)
                Label9.ForeColor = Color.White
                Label10.BackColor = Color.Silver
                Label10.ForeColor = Color.Black
                Label11.BackColor = Color.FromArgb(54, 54, 54)
                Label11.ForeColor = Color.White
                Label12.BackColor = Color.FromArgb(54, 54, 54)
                Label12.ForeColor = Color.White
                Label13.BackColor = Color.FromArgb(54, 54, 54)
                Label13.ForeColor = Color.White
            End If
            ' Only Panel7 ends up visible among the listed panels; this list must match the one in
            ' Label8_Click.
            Panel2.Visible = False
            Panel3.Visible = False
            Panel4.Visible = False
            Panel5.Visible = False
            Panel6.Visible = False
            Panel7.Visible = True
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
            ' Panel7 gets the same content rectangle that Label8_Click gives Panel6.
            Panel7.Location = New Point(182, 57)
            Panel7.Size = New Size(636, 545)
        End If
        ' Runs on every click, whether or not Panel7 was already shown, as in Label8_Click.
        Panel44.Location = New Point(1994, 342)
        Button146.TabStop = False
        Button162.TabStop = False
        Button155.TabStop = False
        Button168.TabStop = False

    End Sub

    ''' <summary>
    ''' Fills TextBox18 with a product key, TextBox19 to TextBox22 with settings-file values, and
    ''' Label97 with a key read through WMI. Under On Error Resume Next, a failed assignment leaves
    ''' its target text unchanged, so the empty-text checks at the end turn missing data into "Not
    ''' Detected".
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        On Error Resume Next
        ' The raw DigitalProductId value is read once here and reused by every ConvertToKey
        ' branch. GetValue returns the given default, Nothing, when the value name is absent. If
        ' the read itself errors, the assignment is skipped and MyProductKey keeps its initial
        ' Nothing.
        Dim MyProductKey As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "DigitalProductId", Nothing)
        ' These keys are read from the settings file named in TextBox2.
        TextBox22.Text = ReadINI("MAIN", "WINDOWSPRODUCTKEY1", TextBox2.Text)
        ' All four reads use section MAIN and the path in TextBox2 at click time; these fields
        ' change only when this button is clicked again.
        TextBox21.Text = ReadINI("MAIN", "WINDOWSINSIDERRELEASEPREVIEWCHANNEL.TXT", TextBox2.Text)
        TextBox20.Text = ReadINI("MAIN", "WINDOWSINSIDERBETACHANNEL.TXT", TextBox2.Text)
        TextBox19.Text = ReadINI("MAIN", "WINDOWSINSIDERDEVCHANNEL.TXT", TextBox2.Text)


        ' TextBox3's text picks the method. Only "2600", "6002", "6001", "6000", "7601" and "7600"
        ' call ProductKey. Every other value calls ConvertToKey with the value already read,
        ' including matches against TextBox48, TextBox5, TextBox6 and TextBox7 and the final Else.
        ' For example, "7601" reaches ProductKey, while "22631" or an empty string reaches
        ' ConvertToKey.
        If TextBox3.Text = "2600" Then

            ' ProductKey receives the key path, with a trailing backslash, and the value name, not
            ' the value read above. This argument shape differs from every ConvertToKey branch.
            TextBox18.Text = ProductKey("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "DigitalProductId")

        Else
            If TextBox3.Text = "6002" Then

                TextBox18.Text = ProductKey("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "DigitalProductId")

            Else
                If TextBox3.Text = "6001" Then

                    TextBox18.Text = ProductKey("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "DigitalProductId")

                Else
                    If TextBox3.Text = "6000" Then

                        TextBox18.Text = ProductKey("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "DigitalProductId")

                    Else
                        If TextBox3.Text = "7601" Then

                            TextBox18.Text = ProductKey("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "DigitalProductId")

                        Else
                            If TextBox3.Text = "7600" Then

                                TextBox18.Text = ProductKey("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\", "DigitalProductId")

                            Else
                                If TextBox3.Text = "9600" Then

                                    TextBox18.Text = ConvertToKey(MyProductKey)

                                Else
                                    If TextBox3.Text = "9200" Then

                                        TextBox18.Text = ConvertToKey(MyProductKey)

                                    Else
                                        If TextBox3.Text = "10240" Then

                                            TextBox18.Text = ConvertToKey(MyProductKey)

                                        Else
                                            If TextBox3.Text = "10586" Then

                                                TextBox18.Text = ConvertToKey(MyProductKey)

                                            Else
                                                If TextBox3.Text = "14393" Then

                                                    TextBox18.Text = ConvertToKey(MyProductKey)

                                                Else
                                                    If TextBox3.Text = "15063" Then

                                                        TextBox18.Text = ConvertToKey(MyProductKey)

                                                    Else
                                                        If TextBox3.Text = "16299" Then

                                                            TextBox18.Text = ConvertToKey(MyProductKey)

                                                        Else
                                                            If TextBox3.Text = "17134" Then

                                                                TextBox18.Text = ConvertToKey(MyProductKey)

                                                            Else
                                                                If TextBox3.Text = "17763" Then

                                                                    TextBox18.Text = ConvertToKey(MyProductKey)

                                                                Else
                                                                    If TextBox3.Text = "18362" Then

                                                                        TextBox18.Text = ConvertToKey(MyProductKey)

                                                                    Else
                                                                        If TextBox3.Text = "18363" Then

                                                                            TextBox18.Text = ConvertToKey(MyProductKey)

                                                                        Else
                                                                            If TextBox3.Text = "19041" Then

                                                                                TextBox18.Text = ConvertToKey(MyProductKey)

                                                                            Else
                                                                                If TextBox3.Text = "19042" Then

                                                                                    TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                Else
                                                                                    If TextBox3.Text = "19043" Then

                                                                                        TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                    Else
                                                                                        If TextBox3.Text = "19044" Then

                                                                                            TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                        Else
                                                                                            If TextBox3.Text = "19045" Then

                                                                                                TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                            Else
                                                                                                If TextBox3.Text = "20348" Then

                                                                                                    TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                Else
                                                                                                    If TextBox3.Text = "22000" Then

                                                                                                        TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                    Else
                                                                                                        If TextBox3.Text = "22621" Then

                                                                                                            TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                        Else
                                                                                                            If TextBox3.Text = "22631" Then

                                                                                                                TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                            Else
                                                                                                                If TextBox3.Text = "26100" Then

                                                                                                                    TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                                Else
                                                                                                                    If TextBox3.Text = "26200" Then

                                                                                                                        TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                                    Else
                                                                                                                        ' The last four tests compare against the current
                                                                                                                        ' text of other text boxes instead of fixed strings;
                                                                                                                        ' whichever one matches, the call is the same
                                                                                                                        ' ConvertToKey.
                                                                                                                        If TextBox3.Text = TextBox48.Text Then

                                                                                                                            TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                                        Else
                                                                                                                            If TextBox3.Text = TextBox5.Text Then

                                                                                                                                TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                                            Else
                                                                                                                                If TextBox3.Text = TextBox6.Text Then

                                                                                                                                    TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                                                Else
                                                                                                                                    If TextBox3.Text = TextBox7.Text Then

                                                                                                                                        TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                                                    Else
                                                                                                                                        ' Catch-all for any text not listed above, so every
                                                                                                                                        ' value of TextBox3 reaches one of the two calls;
                                                                                                                                        ' TextBox18 stays unchanged only when that call
                                                                                                                                        ' errors.
                                                                                                                                        TextBox18.Text = ConvertToKey(MyProductKey)

                                                                                                                                    End If

                                                                                                                                End If

                                                                                                                            End If

                                                                                                                        End If

                                                                                                                    End If

                                                                                                                End If

                                                                                                            End If

                                                                                                        End If

                                                                                                    End If

                                                                                                End If

                                                                                            End If

                                                                                        End If

                                                                                    End If

                                                                                End If

                                                                            End If

                                                                        End If

                                                                    End If

                                                                End If

                                                            End If

                                                        End If

                                                    End If


                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If
        ' This exact pattern counts as no key. It is cleared here so the next check treats it like
        ' an empty result. For example, a call returning "NBBBB-BBBBB-BBBBB-BBBBB-BBBBB" leaves
        ' TextBox18 showing "Not Detected" and Button14 disabled.
        If TextBox18.Text = "NBBBB-BBBBB-BBBBB-BBBBB-BBBBB" Then

            TextBox18.Text = ""

        End If
        If TextBox18.Text = "" Then

            TextBox18.Text = "Not Detected"
            ' This handler only ever disables Button14; nothing here enables it again when a later
            ' click finds a key.
            Button14.Enabled = False
        End If

        ' Binds late, through a WMI moniker, to the SoftwareLicensingService instance on the local
        ' machine selected by that Version key. If the binding fails, the variable stays unset and
        ' the error is skipped.
        Dim OA3xOriginalProductKey = GetObject("WINMGMTS:\\.\ROOT\cimv2:SoftwareLicensingService.Version=""6.3.9600.16497""")
        ' The property name is resolved at run time, so a failed binding or a misspelt name errors
        ' only here; the error is skipped and Label97 keeps the text it had before the click.
        Label97.Text = OA3xOriginalProductKey.OA3xOriginalProductKey
        If Label97.Text = "" Then

            ' An empty key becomes "Not Detected" and disables Button16, mirroring the TextBox18
            ' check; a Label97 that was already empty when the read failed ends the same way.
            Label97.Text = "Not Detected"
            Button16.Enabled = False
        End If
    End Sub
End Class
