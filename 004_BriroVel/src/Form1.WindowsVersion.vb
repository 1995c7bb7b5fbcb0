' Fills a set of labels that describe the running Windows system when Button1 is clicked, using
' the build number in TextBox3 and the "UBR" registry value. Independent If blocks compare
' TextBox3 with known build strings, and each block writes the same group of labels: full name
' line, build, version name, bitness and update name. Each block also runs Form13's Button1
' handler and reads Label22 and Label279, so those controls feed into the result. After the build
' checks, the "Last Run" label is refreshed from ReadINI on every click.
Imports Microsoft.Win32
Imports WUApiLib
Imports System
Imports System.Security.Principal
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.Management
Imports System.Security.AccessControl
Imports System.ServiceProcess
Imports ShellLink

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each block sets Label18, Label92 to Label96 and Button90 only when its build matches, so an
    ''' unlisted build leaves those controls as they were. No block ends the method, but the build
    ''' strings are all different and the numeric check starts above the highest listed one, so at
    ''' most one block runs per click.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With On Error Resume Next, any failing statement is skipped and the next one runs. A
        ' missing registry key, a bad Form13 state or a failing ReadINI therefore leaves some
        ' labels stale instead of raising an error.
        On Error Resume Next
        ' GetValue returns Nothing when the "UBR" value is absent. Nothing concatenates as empty
        ' text, so Label93 would then read "22631." with no revision after the dot.
        Dim regCUSTVAL As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "UBR", Nothing)

        ' This is the only numeric test; every other block compares the text exactly. Val reads
        ' the leading digits, so "27000" gives 27000 ≥ 26201 and becomes "Pre-Release". "26200"
        ' gives 26200, fails this test and is caught by the exact match below. Empty text gives 0
        ' and matches nothing.
        If Val(TextBox3.Text) >= 26201 Then
            ' The pre-release line has no version name and no Form13 text, only the OS name, the
            ' revision and the "Pre-Release" tag.
            Label18.Text = My.Computer.Info.OSFullName & " " & regCUSTVAL & " | " & "Pre-Release"
            Label92.Text = My.Computer.Info.OSFullName
            ' Label93 holds build.revision, e.g. "26300" with UBR 1000 gives "26300.1000".
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "Pre-Release"
            ' Form13's click handler is called directly, with its own Button1 as sender, before
            ' Label22 is read for the bitness text. The same order is kept in every block below.
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            ' Only the exact text "64" gives the 64-bit wording. Any other value in Label22,
            ' including empty text, is shown as 32-bit.
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "Pre-Release"
            ' When Label279 reads "Server", Button90 is left in whatever state it already had, not
            ' disabled. For any other text it is enabled.
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If

        End If

        ' The exact-match blocks from here on share one pattern. Label18 is the OS name, " v", the
        ' version name, ".", the revision, " | " and Form13.Label3's text; Label94 gets the
        ' version name and Label96 the update name.
        If TextBox3.Text = "26200" Then
            ' Example: the OS name, then " v25H2.", then the revision, then " | ", then
            ' Form13.Label3's text.
            Label18.Text = My.Computer.Info.OSFullName & " v25H2." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "25H2"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "2025 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If

        End If

        If TextBox3.Text = "26100" Then
            Label18.Text = My.Computer.Info.OSFullName & " v24H2." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "24H2"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "2024 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If

        End If

        ' Worked case: TextBox3 "22631" with UBR 4317 gives Label18 = OS name & " v23H2.4317 | " &
        ' Form13.Label3, Label93 = "22631.4317" and Label94 = "23H2".
        If TextBox3.Text = "22631" Then
            Label18.Text = My.Computer.Info.OSFullName & " v23H2." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "23H2"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "2023 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If

        End If

        If TextBox3.Text = "22621" Then
            Label18.Text = My.Computer.Info.OSFullName & " v22H2." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "22H2"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "2022 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If

        End If

        ' Blocks for 22000 and lower can still enable Button90 unless Label279 reads "Server".
        ' Only the 7601 and 7600 blocks differ in this.
        If TextBox3.Text = "22000" Then
            Label18.Text = My.Computer.Info.OSFullName & " v21H2." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "21H2"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "Initial Release"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        ' Unlike its neighbours, this block builds Label18 from the OS name and Form13.Label1,
        ' with no version name or revision.
        If TextBox3.Text = "20348" Then
            label18.text = my.computer.Info.OSFullName & " | " & form13.label1.text
            label92.text = my.computer.Info.OSFullName
            ' Label93 still carries the revision here even though Label18 does not show it.
            label93.text = TextBox3.Text & "." & regCUSTVAL
            label94.text = "21H2"
            form13.Button1_Click(form13.Button1, EventArgs.Empty)
            if label22.text = "64" then
                label95.Text = "64-bit Operating System"
            else
                label95.Text = "32-bit Operating System"
            end if
            label96.text = "Initial Release"
            if label279.text = "Server" then
            else
                button90.enabled = true
            end if
        End If

        ' 19045 and 22621 both map to "22H2" and "2022 Update", so the build text in Label93 is
        ' what tells them apart.
        If TextBox3.Text = "19045" Then
            Label18.Text = My.Computer.Info.OSFullName & " v22H2." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "22H2"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "2022 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        ' The 19041 to 19045 blocks differ only in the version name and update text; the revision
        ' is appended the same way.
        If TextBox3.Text = "19044" Then
            Label18.Text = My.Computer.Info.OSFullName & " v21H2." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "21H2"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "November 2021 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "19043" Then
            Label18.Text = My.Computer.Info.OSFullName & " v21H1." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "21H1"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "May 2021 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "19042" Then
            Label18.Text = My.Computer.Info.OSFullName & " v20H2." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "20H2"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "October 2020 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "19041" Then
            Label18.Text = My.Computer.Info.OSFullName & " v2004." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "2004"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "May 2020 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "18363" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1909." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1909"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "November 2019 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "18362" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1903." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1903"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "May 2019 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "17763" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1809." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1809"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "October 2018 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "17134" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1803." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1803"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "April 2018 Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "16299" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1709." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1709"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "Fall Creators Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "15063" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1703." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1703"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "Creators Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "14393" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1607." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1607"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "Anniversary Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "10586" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1511." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1511"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "Fall Update"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        ' Both 10240 and 22000 show "Initial Release" in Label96, as does 20348.
        If TextBox3.Text = "10240" Then
            Label18.Text = My.Computer.Info.OSFullName & " v1507." & regCUSTVAL & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = TextBox3.Text & "." & regCUSTVAL
            Label94.Text = "1507"
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "Initial Release"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If


        ' From here the roles of two labels swap. Label93 gets a fixed "6.x" version string and
        ' Label94 gets the build text itself, with no revision appended.
        If TextBox3.Text = "9600" Then
            Label18.Text = My.Computer.Info.OSFullName & " with Update 1" & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            ' With build "9600", Label93 reads "6.3" and Label94 reads "9600".
            Label93.Text = "6.3"
            Label94.Text = TextBox3.Text
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            ' "None" fills Label96 where no update name is given, so the label is never left from
            ' an earlier run when these builds match.
            Label96.Text = "None"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        If TextBox3.Text = "9200" Then
            Label18.Text = My.Computer.Info.OSFullName & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = "6.2"
            Label94.Text = TextBox3.Text
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "None"
            If Label279.Text = "Server" Then
            Else
                Button90.Enabled = True
            End If
        End If

        ' The Service Pack text is added after the OS name and the revision is not used at all.
        If TextBox3.Text = "7601" Then
            Label18.Text = My.Computer.Info.OSFullName & "with Service Pack 1" & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = "6.1"
            Label94.Text = TextBox3.Text
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "Service Pack 1"
            ' These two builds always disable Button90, whatever Label279 says. They are the only
            ' blocks that set it to False.
            Button90.Enabled = False
        End If

        If TextBox3.Text = "7600" Then
            Label18.Text = My.Computer.Info.OSFullName & " | " & Form13.Label3.Text
            Label92.Text = My.Computer.Info.OSFullName
            Label93.Text = "6.1"
            Label94.Text = TextBox3.Text
            Form13.Button1_Click(Form13.Button1, EventArgs.Empty)
            If Label22.Text = "64" Then
                Label95.Text = "64-bit Operating System"
            Else
                Label95.Text = "32-bit Operating System"
            End If
            Label96.Text = "None"
            ' A 7600 match gives Label93 "6.1" and Label94 "7600", the same layout as 7601 without
            ' the Service Pack wording.
            Button90.Enabled = False
        End If

        ' This runs on every click, whether or not a build matched. ReadINI gets the section
        ' "MAIN", the key "MSUD" and TextBox2's text, and its result follows the "Last Run: "
        ' prefix.
        Label21.Text = "Last Run: " & ReadINI("MAIN", "MSUD", TextBox2.Text)


    End Sub

End Class
