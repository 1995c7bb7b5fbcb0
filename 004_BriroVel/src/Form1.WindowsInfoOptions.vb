' Handles a group of main-form controls that act on the detected Windows build: an option checkbox
' that gates a button, and buttons that open lifecycle or update-catalog pages, a vendor download
' page, or an executable. The page buttons read the build number as text from TextBox3 and pick a
' link by exact string comparison. When nothing matches, they fall back to a general page. Each
' web button shows a message box before launching. If Process.Start or the message box throws, all
' three show the same error display: FlowLayoutPanel2 is positioned and shown with Label357
' visible.
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles Click rather than CheckedChanged, so it runs only when the user clicks. The box's
    ''' new Checked value is already set when it runs. Checking it clears CheckBox5 and enables
    ''' Button24; unchecking disables Button24.
    ''' </summary>
    Private Sub CheckBox6_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox6.Click
        If CheckBox6.Checked = True Then
            CheckBox5.Checked = False
            Button24.Enabled = True
        Else
            If CheckBox6.Checked = True Then
                CheckBox5.Checked = False
                Button24.Enabled = True
            Else
                ' Reached whenever the box ends up unchecked, so Button24 is usable only while
                ' this option is on.
                Button24.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the build number in TextBox3 to a Windows lifecycle page and opens it with the system's
    ''' default URL handler. Comparisons are exact, so surrounding spaces or an empty box fall
    ''' through to the final Windows 10 page.
    ''' </summary>
    Private Sub Button107_Click(sender As System.Object, e As System.EventArgs) Handles Button107.Click
        Try
            ' The notice appears before the launch, so the user sees it even when Process.Start
            ' then fails and the catch block runs.
            MessageBox.Show("You are leaving BriroVel and opening https://docs.microsoft.com.", "BriroVel")
            ' Builds 7600 and 7601 share the Windows 7 page, 9200 opens Windows 8 and 9600 opens
            ' Windows 8.1. Builds 22000, 22621, 22631 and 26200 all open the Windows 11 Home and
            ' Pro page.
            If (TextBox3.Text = "7600") Then
                Dim p As String = "https://docs.microsoft.com/en-us/lifecycle/products/windows-7"
                Process.Start(p)
            Else
                If (TextBox3.Text = "7601") Then
                    Dim p As String = "https://docs.microsoft.com/en-us/lifecycle/products/windows-7"
                    Process.Start(p)
                Else
                    If (TextBox3.Text = "9200") Then
                        Dim p As String = "https://docs.microsoft.com/en-us/lifecycle/products/windows-8"
                        Process.Start(p)
                    Else
                        If (TextBox3.Text = "9600") Then
                            Dim p As String = "https://docs.microsoft.com/en-us/lifecycle/products/windows-81"
                            Process.Start(p)
                        Else
                            If (TextBox3.Text = "22000") Then
                                Dim p As String = "https://learn.microsoft.com/en-us/lifecycle/products/windows-11-home-and-pro"
                                Process.Start(p)
                            Else
                                If (TextBox3.Text = "22621") Then
                                    Dim p As String = "https://learn.microsoft.com/en-us/lifecycle/products/windows-11-home-and-pro"
                                    Process.Start(p)
                                Else
                                    If (TextBox3.Text = "22631") Then
                                        Dim p As String = "https://learn.microsoft.com/en-us/lifecycle/products/windows-11-home-and-pro"
                                        Process.Start(p)
                                    Else
                                        If (TextBox3.Text = "26100") Then
                                            ' Build 26100 is the only case that also reads
                                            ' Label279. When that label is exactly "Server", the
                                            ' Windows Server 2025 page opens; any other label text
                                            ' opens the Windows 11 page.
                                            If (Label279.Text = "Server") Then
                                                Dim p As String = "https://learn.microsoft.com/en-us/lifecycle/products/windows-server-2025"
                                                Process.Start(p)
                                            Else
                                                Dim p As String = "https://learn.microsoft.com/en-us/lifecycle/products/windows-11-home-and-pro"
                                                Process.Start(p)
                                            End If
                                        Else
                                            If (TextBox3.Text = "26200") Then
                                                Dim p As String = "https://learn.microsoft.com/en-us/lifecycle/products/windows-11-home-and-pro"
                                                Process.Start(p)
                                            Else
                                                ' Default for every unmatched value, including
                                                ' 19045, 20348 or an empty box, so any build not
                                                ' listed above gets the Windows 10 page.
                                                Dim p As String = "https://docs.microsoft.com/en-us/lifecycle/products/windows-10-home-And-pro"
                                                Process.Start(p)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' The panel is placed at a fixed location and size, and Label357 is moved to child
            ' index 2 so it has a fixed place in the flow order. The panel is brought to the front
            ' only when Label80 is not visible.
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
    ''' Chooses an update-catalog search for the build in TextBox3 and opens it. Unlike the
    ''' lifecycle button, it never reads Label279, so 26100 always gets the Windows 11 search. Build
    ''' 20348 gets its own Windows Server 2022 search.
    ''' </summary>
    Private Sub Button108_Click(sender As System.Object, e As System.EventArgs) Handles Button108.Click
        Try

            MessageBox.Show("You are leaving BriroVel and opening https://www.catalog.update.microsoft.com.", "BriroVel")

            If (TextBox3.Text = "20348") Then

                Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%20server%202022"
                Process.Start(p)

            Else
                ' Builds 26200, 26100, 22631, 22621 and 22000 all run the same broad Windows 11
                ' search rather than one per release.
                If (TextBox3.Text = "26200") Then

                    Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2011%20"
                    Process.Start(p)
                Else
                    If (TextBox3.Text = "26100") Then

                        Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2011%20"
                        Process.Start(p)
                    Else
                        If (TextBox3.Text = "22631") Then

                            Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2011%20"
                            Process.Start(p)

                        Else
                            If (TextBox3.Text = "22621") Then

                                Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2011%20"
                                Process.Start(p)
                            Else
                                If (TextBox3.Text = "22000") Then

                                    Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2011%20"
                                    Process.Start(p)
                                Else

                                    ' Each of builds 19041 through 19045 and 17763 maps to a
                                    ' search for one named release. For example, 19044 searches
                                    ' for 21H2 and 17763 for 1809.
                                    If (TextBox3.Text = "19045") Then

                                        Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2010%2022H2"
                                        Process.Start(p)


                                    Else

                                        If (TextBox3.Text = "19044") Then

                                            Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2010%2021H2"
                                            Process.Start(p)


                                        Else

                                            If (TextBox3.Text = "19043") Then

                                                Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2010%2021H1"
                                                Process.Start(p)


                                            Else

                                                If (TextBox3.Text = "19042") Then

                                                    Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2010%2020H2"
                                                    Process.Start(p)


                                                Else

                                                    If (TextBox3.Text = "19041") Then

                                                        Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2010%202004"
                                                        Process.Start(p)


                                                    Else

                                                        If (TextBox3.Text = "17763") Then

                                                            Dim p As String = "https://www.catalog.update.microsoft.com/Search.aspx?q=Windows%2010%201809"
                                                            Process.Start(p)


                                                        Else

                                                            ' Any other value, including an empty box, opens the
                                                            ' catalog home page with no search term.
                                                            Dim p As String = "https://www.catalog.update.microsoft.com"
                                                            Process.Start(p)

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

        Catch ex As Exception
            ' Same error display as in the lifecycle and vendor buttons. A change to its layout
            ' should be repeated in all three handlers.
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
    ''' Starts an executable expected in Application.StartupPath, the application's own folder. No
    ''' notice is shown first. Any failure, such as the file being absent, is caught and ignored, so
    ''' the click then has no visible effect.
    ''' </summary>
    Private Sub Button109_Click(sender As System.Object, e As System.EventArgs) Handles Button109.Click
        Try
            Process.Start(Application.StartupPath & "\IXRORIO_RAA_2.exe")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens a fixed vendor download page whatever the detected build, after the same leaving
    ''' notice the other link buttons show.
    ''' </summary>
    Private Sub Button110_Click(sender As System.Object, e As System.EventArgs) Handles Button110.Click
        Try
            MessageBox.Show("You are leaving BriroVel and opening www.intel.com.", "BriroVel")
            Dim p As String = "https://www.intel.com/content/www/us/en/download-center/home.html"
            Process.Start(p)

        Catch ex As Exception
            ' Failure handling matches the two Windows page buttons above.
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

End Class
