Imports System.Reflection
Imports Xunit

''' <summary>The older Form1 window: it opens, and the handlers joined to its controls do their jobs.</summary>
Public Class Form1Tests

    <Fact>
    Public Sub OpensAndLiftsTheStartUpCover()
        ' WithForm1 runs the whole check while Form1 is shown and closes the form afterwards. Each
        ' Pump below must return True before its time runs out, or the Assert fails.
        WithForm1(
            Sub(form)
                Assert.True(form.Visible)
                ' Label80 is the start-up cover, and it has to hide by itself once start-up is
                ' over.
                Assert.True(Pump(Function() Not form.Label80.Visible, 5000))
                Assert.False(form.ProgressBar16.Visible)
                ' Timer44 must switch itself off once the cover is down, so it does not keep
                ' running for the life of the form.
                Assert.True(Pump(Function() Not form.Timer44.Enabled, 5000))

                ' While the cover is up, Timer44 keeps it in front of what start-up brings forward.
                form.Label80.Visible = True
                ' Showing Label80 and enabling Timer44 by hand puts the form back in the state it
                ' has while the cover is up.
                form.Timer44.Enabled = True
                ' Bringing FlowLayoutPanel2 to the front pushes Label80 back in the z-order, which
                ' gives Timer44 something to undo.
                form.FlowLayoutPanel2.BringToFront()
                ' Child index 0 is the front of the z-order. An index of at most 1 leaves room for
                ' one control above the cover.
                Assert.True(Pump(Function() form.Controls.GetChildIndex(form.Label80) <= 1, 5000))
                ' Hiding the cover a second time must stop the timer again, just as it did at
                ' start-up.
                form.Label80.Visible = False
                Assert.True(Pump(Function() Not form.Timer44.Enabled, 5000))
            End Sub)
    End Sub

    <Fact>
    Public Sub LinksOpenTheirPages()
        ' Each button must hand its address to explorer, and the address must be the same text as
        ' in this table.
        WithForm1(
            Sub(form)
                Dim pages = New Dictionary(Of Button, String) From {
                    {form.Button39, "https://developers.cloudflare.com/1.1.1.1/setting-up-1.1.1.1/windows"},
                    {form.Button52, "ms-availablenetworks:"},
                    {form.Button54, "https://www.kodak.com/en/consumer/page/support"},
                    {form.Button55, "https://www.usa.canon.com/internet/portal/us/home/support/drivers-downloads"},
                    {form.Button56, "https://www.brother-usa.com/brother-support/driver-downloads"},
                    {form.Button57, "https://epson.com/Support/sl/s"},
                    {form.Button58, "https://support.hp.com/us-en/drivers/printers"}}
                For Each page In pages
                    ' Calls are cleared for each button, so WaitForCall can only match the command
                    ' from this click.
                    Stand.ClearCalls()
                    ' Calling the protected OnClick fires the button's Click handlers the same way
                    ' a user's click does.
                    Raise(page.Key, "OnClick", EventArgs.Empty)
                    ' The expected command is "explorer " followed by the address. WaitForCall is
                    ' given only the "explorer" prefix to match on.
                    Assert.Equal("explorer " & page.Value, Stand.WaitForCall("explorer"))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub DnsResolverShowsAndCopiesItsAddresses()
        WithForm1(
            Sub(form)
                ' The four addresses checked here are the ones for entry 2 of ComboBox1. Setting
                ' SelectedIndex fires the change handler that fills the labels.
                form.ComboBox1.SelectedIndex = 2
                Assert.Equal({"1.1.1.3", "1.0.0.3", "2606:4700:4700::1113", "2606:4700:4700::1003"},
                             {form.Label186.Text, form.Label187.Text, form.Label195.Text, form.Label194.Text})
                ' Only three of the four address labels are clicked. Label194 is checked for its
                ' text alone.
                For Each address In {form.Label186, form.Label187, form.Label195}
                    Raise(address, "OnClick", EventArgs.Empty)
                    Assert.Equal(address.Text, Clipboard.GetText())
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub DriveInfoLinkOpensDriveHealthWithItsBorder()
        WithForm1(
            Sub(form)
                ' The bitmap is the label's own size, so DrawToBitmap renders the whole label and
                ' pixel (0,0) falls on its border.
                Using picture As New Bitmap(form.Label268.Width, form.Label268.Height)
                    form.Label268.DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
                    Assert.Equal(Color.Blue.ToArgb(), picture.GetPixel(0, 0).ToArgb())
                End Using
                ' The label is driven through OnMouseDown with a single left click at (0,0),
                ' because the drive health view is opened by a mouse-down.
                Raise(form.Label268, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                Assert.False(form.Panel2.Visible)
                ' Once drive health shows, Panel2 is hidden and Panel44 has moved to (182, 57).
                Assert.Equal(New Point(182, 57), form.Panel44.Location)
            End Sub)
    End Sub

    <Fact>
    Public Sub NotesAreSavedAsTyped()
        WithForm1(
            Sub(form)
                ' Setting Text fires TextChanged. The note must already be in NotesFile when the
                ' assignment returns, with no separate save step.
                form.TextBox26.Text = "Printer on the second floor"
                Assert.Equal("Printer on the second floor", IO.File.ReadAllText(BriroVel.AppPaths.NotesFile))
            End Sub)
    End Sub

    <Fact>
    Public Sub DotNetDownloadThatFailsFreesItsButton()
        WithForm1(
            Sub(form)
                ' The download's address can't be reached from here: the download fails.
                form.TextBox8.Text = "online"
                Raise(form.Button141, "OnClick", EventArgs.Empty)
                ' The caption changes to Downloading inside the click itself, before any download
                ' work finishes.
                Assert.Equal("Downloading", form.Button141.Text)
                ' The long wait leaves room for the failed connection to time out. After that, the
                ' button's original caption must come back.
                Assert.True(Pump(Function() form.Button141.Text = "Download Microsoft .NET 10.0", 60000))
                ' Timer60 must also be stopped once the download has given up.
                Assert.False(form.Timer60.Enabled)
            End Sub)
    End Sub

    ''' <summary>Creates and shows Form1, answers its start-up messages, runs the check and closes it.</summary>
    Private Sub WithForm1(check As Action(Of BriroVel.Form1))
        ' form is assigned inside the lambda, so the Finally below can still reach and close it.
        Dim form As BriroVel.Form1 = Nothing
        ' The form is created and shown inside Answering, so any message start-up raises gets "OK"
        ' as its reply.
        Stand.Answering(Sub()
                            form = New BriroVel.Form1()
                            form.Show()
                            ' DoEvents lets the messages queued by Show run before the check
                            ' begins.
                            Application.DoEvents()
                        End Sub, Function(text) "OK")
        Try
            ' The check runs under Answering as well, so dialogs its clicks open are answered
            ' "OK".
            Stand.Answering(Sub() check(form), Function(text) "OK")
        Finally
            ' Closing in Finally also happens when an assertion throws, so no form is left open
            ' for the next test.
            form.Close()
        End Try
    End Sub

    ''' <summary>Raises a control's event the way a user action does (a label has no PerformClick).</summary>
    Private Sub Raise(control As Control, method As String, e As EventArgs)
        ' Passing the exact EventArgs type selects the overload of On… that takes it. NonPublic
        ' and Instance are needed because these methods are protected.
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

End Class
