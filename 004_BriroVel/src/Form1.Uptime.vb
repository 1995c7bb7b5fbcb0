' Form1 event handlers that open external pages and programs, toggle INI settings and refresh an
' uptime summary. All settings go through the INI file whose path is in TextBox2.Text, under
' section MAIN. Reads use ReadINI and writes use WritePrivateProfileString. Timer43 reads the
' counters the uptime tools store there and checks the machine's Run registry entries. Button117
' and Label83 write PCSUPTIMESIZE and start those tools. When a browser launch fails, the handlers
' show FlowLayoutPanel2 with Label357 as the error notice instead of raising the exception.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button111_Click(sender As Object, e As EventArgs) Handles Button111.Click
        Try
            MessageBox.Show("You are leaving BriroVel and opening www.amd.com.", "BriroVel")
            Dim webAddress As String = "https://www.amd.com/en/support"

            ' Launch the URL
            System.Diagnostics.Process.Start(webAddress)
        Catch ex As Exception
            ' Shows the notice panel at a fixed spot (515,53), 310x556, and moves Label357 to
            ' child position 2 so it sits in a set place in the flow. The panel is raised above
            ' other controls only while Label80 is hidden.
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible = True Then
                'Do Nothing
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
        End Try
    End Sub

    Private Sub Button112_Click(sender As Object, e As EventArgs) Handles Button112.Click
        Try
            MessageBox.Show("You are leaving BriroVel and opening www.nvidia.com.", "BriroVel")
            Dim webAddress As String = "https://www.nvidia.com/Download/index.aspx?lang=en-us"

            ' Launch the URL
            System.Diagnostics.Process.Start(webAddress)
        Catch ex As Exception
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible = True Then
                'Do Nothing
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Works only on the stored value, so the new setting takes effect wherever DARKMODE is next
    ''' read. Label79 keeps the value read before the write, not the one just written.
    ''' </summary>
    Private Sub Button115_Click(sender As Object, e As EventArgs) Handles Button115.Click
        'DARK MODE!
        Label79.Text = Me.ReadINI("MAIN", "DARKMODE", TextBox2.Text)
        ' A missing key counts as OFF, so the first press on a new INI writes ON.
        If Label79.Text = "" Then Label79.Text = "OFF"
        If Label79.Text = "ON" Then
            WritePrivateProfileString("MAIN", "DARKMODE", "OFF", TextBox2.Text)
        Else
            WritePrivateProfileString("MAIN", "DARKMODE", "ON", TextBox2.Text)
        End If
    End Sub

    Private Sub Button102_Click(sender As Object, e As EventArgs) Handles Button102.Click
        Try
            ' Opens the Settings page for default apps through its URI. If the launch throws, the
            ' classic Default Programs control panel opens instead.
            System.Diagnostics.Process.Start("MS-settings:defaultapps")
        Catch ex2 As Exception
            Call Shell("control.exe /name Microsoft.DefaultPrograms", AppWinStyle.NormalFocus)
        End Try

    End Sub

    ''' <summary>
    ''' Acts as a one-shot check. Either condition shows Panel43 over the main area, disables
    ''' Panel2, focuses Button141 and starts Timer58. Running the steps twice when both conditions
    ''' hold leaves the same state.
    ''' </summary>
    Private Sub Timer42_Tick(sender As Object, e As EventArgs) Handles Timer42.Tick
        Try
            If Label231.Text = "" Then
                Panel43.Location = New Point(0, 53)
                Panel43.Size = New Size(824, 555)
                Panel43.Visible = True
                Panel43.BringToFront()
                Panel2.Enabled = False
                Button141.Select()
                Timer58.Enabled = True

            End If

            If Button149.Enabled = True Then
                Panel43.Location = New Point(0, 53)
                Panel43.Size = New Size(824, 555)
                Panel43.Visible = True
                Panel43.BringToFront()
                Panel2.Enabled = False
                Button141.Select()
                Timer58.Enabled = True
            End If
            ' Reached only if nothing above threw. After an exception the timer stays enabled and
            ' the check runs again on the next tick.
            Timer42.Enabled = False
        Catch ex As Exception
            Label207.Text = "Error .NET"
        End Try

    End Sub

    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        Try
            Dim webAddress As String = "http://search.google.com/local/writereview?placeid=YOUR_PLACE_ID"

            ' Launch the URL
            System.Diagnostics.Process.Start(webAddress)
        Catch ex As Exception
            FlowLayoutPanel2.Location = New Point(515, 53)
            FlowLayoutPanel2.Size = New Size(310, 556)
            FlowLayoutPanel2.Visible = True
            FlowLayoutPanel2.Controls.SetChildIndex(Label357, 2)
            If Label80.Visible = True Then
                'Do Nothing
            Else
                FlowLayoutPanel2.BringToFront()
            End If
            Label357.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' The button caption picks the branch. "Turn Uptime On" clears PCSUPTIMESIZE and starts
    ''' Calsarex Uptime.exe; any other caption writes "2" and starts nothing there.
    ''' </summary>
    Private Sub Button117_Click(sender As Object, e As EventArgs) Handles Button117.Click
        Try
            If Button117.Text = "Turn Uptime On" Then
                WritePrivateProfileString("MAIN", "PCSUPTIMESIZE", "", TextBox2.Text)
                System.Diagnostics.Process.Start(Application.StartupPath & "\Calsarex Uptime.exe")
            Else
                WritePrivateProfileString("MAIN", "PCSUPTIMESIZE", "2", TextBox2.Text)
            End If

            ' Runs in both branches, so IXRORIO_RAA_3.exe starts on every press.
            Timer56.Enabled = True
            System.Diagnostics.Process.Start(Application.StartupPath & "\IXRORIO_RAA_3.exe")

        Catch ex As Exception
            MessageBox.Show("Unable to start Uptime: " & ex.Message, "BriroVel")
        End Try


    End Sub

    Private Sub Timer43_Tick(sender As Object, e As EventArgs) Handles Timer43.Tick
        ' Any failing statement is skipped and the next one runs, so a partly read INI still
        ' updates the labels. If a conversion below throws, num keeps its default 0 and the field
        ' shows "0".
        On Error Resume Next

        Dim TMONITORDAYS As String = Me.ReadINI("MAIN", "HOWMANTBOOTDAY", TextBox2.Text)
        Dim TMONITORDAYS2 As String = Me.ReadINI("MAIN", "HOWMANTBOOT", TextBox2.Text)
        Dim TMONITORDATE As String = Me.ReadINI("MAIN", "PCSUPTIMEDATE", TextBox2.Text)
        Dim TMONITORCRASH As String = Me.ReadINI("MAIN", "HOWMANYCRASH", TextBox2.Text)
        Dim MonitoringHr As String = Me.ReadINI("MAIN", "HOWMANTBOOTHR", TextBox2.Text)
        Dim MonitoringMin As String = Me.ReadINI("MAIN", "HOWMANTBOOTMIN", TextBox2.Text)
        Dim MonitoringSec As String = Me.ReadINI("MAIN", "HOWMANTBOOTSEC", TextBox2.Text)
        Dim MonitoringFull As String = Me.ReadINI("MAIN", "HOWMANTBOOT", TextBox2.Text)

        'ENSURE VALUES EXIST
        If TMONITORDAYS = "" Then
            TMONITORDAYS = "0"
        End If

        If TMONITORDAYS = "None" Then
            TMONITORDAYS = "0"
        End If

        If TMONITORCRASH = "" Then
            TMONITORCRASH = "0"
        End If

        If TMONITORCRASH = "None" Then
            TMONITORCRASH = "0"
        End If

        If TMONITORDATE = "" Then
            TMONITORDATE = Date.Now.ToString("MM/dd/yyyy")
        End If

        If TMONITORDATE = "None" Then
            TMONITORDATE = Date.Now.ToString("MM/dd/yyyy")
        End If

        'Add Commas
        Dim num As Integer
        num = CType(TMONITORDAYS, Integer)
        ' The pattern groups digits with the current culture's separator. For example, 1234567
        ' becomes "1,234,567", and 0 stays "0" because the last placeholder is a fixed digit.
        TMONITORDAYS = num.ToString("###,###,##0")

        Dim num2 As Integer
        num2 = CType(TMONITORCRASH, Integer)
        TMONITORCRASH = num2.ToString("###,###,##0")

        'Check registry for PC Support Software
        Dim value As Object
        Dim value2 As Object
        ' The two reads cover the native and the 32-bit Run keys. When the entry is absent the
        ' result is Nothing, which compares equal to "" in the checks below.
        value = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", "Calsarex Uptime", Nothing)
        value2 = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Run\", "Calsarex Uptime", Nothing)


        ' The second check below shows monitoring disabled only when neither Run entry exists.
        If value = "" Then
            Label83.Text = "Monitoring Disabled"
        Else
            Label83.Text = "Start Date: " & TMONITORDATE & " | Days: " & TMONITORDAYS & " | " & MonitoringHr & ":" & MonitoringMin & ":" & MonitoringSec
        End If

        If value2 = "" AndAlso value = "" Then
            Label83.Text = "Monitoring Disabled"
        Else
            Label83.Text = "Start Date: " & TMONITORDATE & " | Days: " & TMONITORDAYS & " | " & MonitoringHr & ":" & MonitoringMin & ":" & MonitoringSec
        End If

        Label209.Text = TMONITORCRASH
        ' Shows the raw HOWMANTBOOT value without the empty or "None" handling used for the other
        ' counts.
        Label287.Text = MonitoringFull

    End Sub

    Private Sub Label209_Click(sender As Object, e As EventArgs) Handles Label209.Click
        Try
            ' Opens whatever path TextBox55 holds with its default Windows handler.
            System.Diagnostics.Process.Start(TextBox55.Text)
        Catch ex As Exception
            ' The message names IXRORIOLog.ini whatever path TextBox55 holds.
            MessageBox.Show("Unable to find IXRORIOLog.ini", "BriroVel")
        End Try
    End Sub

    Private Sub Label83_Click(sender As Object, e As EventArgs) Handles Label83.Click
        ' With Resume Next, PCSUPTIMESIZE is still set to "1" even if Calsarex Uptime.exe fails to
        ' start.
        On Error Resume Next
        System.Diagnostics.Process.Start(Application.StartupPath & "\Calsarex Uptime.exe")
        WritePrivateProfileString("MAIN", "PCSUPTIMESIZE", "1", TextBox2.Text)
    End Sub
End Class
