Imports Xunit

''' <summary>The window itself: its help, word completion, and its place on the screen.</summary>
Public Class WindowJobTests

    <Fact>
    Public Sub HelpOpensOnTheFirstStartAndTheQuestionMarkAndAnExampleRunsWhenClicked()
        Bar.Open(Sub(window)
                     Dim help = Stand.Find(Of HelpView)(window)
                     Assert.True(Stand.Pump(Function() help.Visible, 15000))
                     Assert.True(Settings.ReadFlag("INTRODUCED"))
                     Bar.FeedDisk(CType(Bar.Field(window, "_index"), FileIndex))
                     ' The third example, ext:pdf, in the middle of its row.
                     Bar.Click(help, New Point(help.Width \ 2, CInt(Bar.Field(help, "_linesTop")) + 2 * 26 + 13))
                     Assert.False(help.Visible)
                     ' Clicking an example closes help, puts the example in the box and runs it,
                     ' so only report.pdf is listed.
                     Assert.Equal("ext:pdf", Stand.Find(Of HintBox)(window).Text)
                     Assert.Equal({"report.pdf"}, Bar.Rows(window))
                     Dim info = Stand.Find(Of GlyphButton)(window)
                     ' OnClick is given a MouseEventArgs, which also serves as the EventArgs it
                     ' takes; the point is not used.
                     Bar.Click(info, Point.Empty, "OnClick")
                     Assert.True(help.Visible)
                     Bar.Click(info, Point.Empty, "OnClick")
                     Assert.False(help.Visible)
                     ' Closing help again leaves the results as they were.
                     Assert.Equal({"report.pdf"}, Bar.Rows(window))
                 End Sub, firstStart:=True)
    End Sub

    <Fact>
    Public Sub WordsFinishAsYouTypeUntilTurnedOff()
        ' The shortcut is made before Open so the window reads it with the other apps. Open's
        ' cleanup deletes the Desktop folder and the shortcut with it.
        Bar.Shortcut("Quarzel Planner")
        Bar.Open(Sub(window)
                     Dim box = Stand.Find(Of HintBox)(window)
                     Bar.Type(window, "quarz")
                     ' The letters keep their typed case and the rest of the app's name follows.
                     ' That rest is selected, so the next key typed replaces it.
                     Assert.Equal("quarzel Planner", box.Text)
                     Assert.Equal("el Planner", box.SelectedText)
                     ' Escape drops the suggested part and leaves only what was typed.
                     Bar.Press(box, Keys.Escape)
                     Assert.Equal("quarz", box.Text)
                     Bar.MenuItem(box, "Finish words as I type").PerformClick()
                     ' Turning the option off stores PREDICT as 0. The default of 1 makes the
                     ' assert fail if nothing is written.
                     Assert.Equal(0, Settings.ReadNumber("PREDICT", 1))
                     Bar.Type(window, "quarz")
                     Assert.Equal("quarz", box.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TheWindowMovesAndClosesAndComesBackWhereItWasLeft()
        Bar.Open(Sub(window)
                     ' The header is taken as the parent of its title label.
                     Dim header = Stand.Find(Of Label)(window, "Calsarex Computers Support  |  Search").Parent
                     ' A press on the header starts the system's move loop, one on its edge a resize.
                     Bar.Click(header, New Point(header.Width \ 2, 20), "OnMouseDown")
                     Bar.Click(header, New Point(2, 20), "OnMouseDown")
                     ' The location is set directly. Only the value in place at closing is
                     ' checked, in after.
                     window.Location = New Point(333, 222)
                     Dim buttons = Stand.Find(Of CaptionButtons)(window)
                     ' The point lies at the right end of the caption buttons, where the press
                     ' closes the window.
                     Bar.Click(buttons, New Point(buttons.Width - 5, 5), wait:=0)
                     Assert.False(window.Visible)
                 End Sub,
                 after:=Sub()
                            ' after runs once the window has closed, so these values are what
                            ' closing saved.
                            Assert.Equal(333, Settings.ReadNumber("LEFT", 0))
                            Assert.Equal(222, Settings.ReadNumber("TOP", 0))
                            ' A fresh window reads LEFT and TOP back as its starting location.
                            Using again As New SearchWindow()
                                Assert.Equal(New Point(333, 222), again.Location)
                            End Using
                        End Sub)
    End Sub

End Class
