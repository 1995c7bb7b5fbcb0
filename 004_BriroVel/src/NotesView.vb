Imports System.IO

Friend Class NotesView
    Implements IRefreshableView

    Private Const SaveDelayMilliseconds As Integer = 1200

    Private ReadOnly _saveTimer As New Timer() With {.Interval = SaveDelayMilliseconds}
    Private _loaded As Boolean
    Private _loading As Boolean
    Private _saved As String = ""

    Public Sub New()

        ' Required by the designer
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        AddHandler _saveTimer.Tick, AddressOf SaveTimer_Tick
        ' The designer's Dispose then disposes the timer along with the control.
        components.Add(_saveTimer)

        AddHandler PanelNotesBar.SizeChanged, Sub() LayoutNotesBar()
        AddHandler LabelSaveState.SizeChanged, Sub() LayoutNotesBar()
        AddHandler LabelNotesInfo.SizeChanged, Sub() LayoutNotesBar()

        LayoutNotesBar()
    End Sub

    ''' <summary>
    ''' Position the bottom-bar hint on the left and the save-state readout against the right edge, but never to the left of
    ''' the hint plus a small gap.
    ''' </summary>
    Private Sub LayoutNotesBar()
        If PanelNotesBar Is Nothing OrElse IsDisposed Then Return

        Dim edge = LogicalToDeviceUnits(3)
        Dim gap = LogicalToDeviceUnits(12)

        LabelNotesInfo.Location = New Point(edge, (PanelNotesBar.Height - LabelNotesInfo.Height) \ 2)

        Dim desiredLeft As Integer = LabelNotesInfo.Right + gap
        Dim rightAligned = PanelNotesBar.Width - edge - LabelSaveState.Width
        ' For example, width 908, edge 3 and a readout 100 wide give 805. If the hint ends at 150,
        ' that gives 162, so 805 wins. When the panel is narrow, the hint's edge plus gap wins,
        ' and the readout overflows to the right instead of covering the hint.
        Dim saveRelativeLeft = Math.Max(desiredLeft, rightAligned)
        LabelSaveState.Location = New Point(saveRelativeLeft, (PanelNotesBar.Height - LabelSaveState.Height) \ 2)
    End Sub

    ''' <summary>
    ''' Load the shared notes file into the textbox — once, on first display. Later refreshes keep what's already on screen, so
    ''' an edit isn't discarded when the section is left and selected again. Edits are autosaved on a short debounce (see SaveTimer_Tick).
    ''' A read failure leaves the textbox empty.
    ''' </summary>
    Friend Sub RefreshView() Implements IRefreshableView.RefreshView
        If _loaded Then Return
        ' Set before the read, so a missing file is not retried on later refreshes.
        _loaded = True

        _loading = True
        Try
            Try
                _saved = File.ReadAllText(AppPaths.NotesFile)
                TextNotes.Text = _saved
            Catch ex As FileNotFoundException
            Catch ex As DirectoryNotFoundException
            Catch ex As IOException
                _loaded = False
            Catch ex As UnauthorizedAccessException
                _loaded = False
            End Try
        Finally
            _loading = False
        End Try

        LabelSaveState.Text = ""
    End Sub

    ''' <summary>
    ''' Restart the save debounce timer — called only for genuine typing (not the programmatic load above, which runs while _loading is set).
    ''' Shows "Saving…" right away; SaveTimer_Tick fires once typing has paused for SaveDelayMilliseconds and performs the actual write.
    ''' </summary>
    Private Sub TextNotes_TextChanged(sender As Object, e As EventArgs) Handles TextNotes.TextChanged
        ' Assigning the loaded text raises TextChanged. Without this guard the load itself would
        ' start the timer and show "Saving…".
        If _loading Then Return

        _saveTimer.Stop()
        ' Stop then Start restarts the interval, so the save happens 1200 ms after the last
        ' keystroke.
        _saveTimer.Start()
        LabelSaveState.Text = "Saving…"
    End Sub

    Private Sub SaveTimer_Tick(sender As Object, e As EventArgs)
        _saveTimer.Stop()
        Save()
    End Sub

    ''' <summary>
    ''' Persist the pending edit as soon as this panel is hidden, so a note typed right before switching still lands on disk
    ''' without the debounce needing to expire first. OnHandleDestroyed below covers the closing case the same way.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Visible Then Save()
    End Sub

    Private Sub Save()
        ' Nothing is written before the file has been read, so an unloaded box never overwrites
        ' it.
        If Not _loaded OrElse IsDisposed Then Return

        Dim current = TextNotes.Text
        ' Hiding, closing and the timer can all call Save for the same text. Only a real change is
        ' written.
        If String.Equals(current, _saved, StringComparison.Ordinal) Then Return

        Try
            AppPaths.EnsureConfigDirectory()
            File.WriteAllText(AppPaths.NotesFile, current)
            ' Updated only after a successful write, so a failed save is tried again on the next
            ' trigger.
            _saved = current
            LabelSaveState.Text = "Saved " & Date.Now.ToShortTimeString()
        Catch ex As IOException
            LabelSaveState.Text = "Couldn't save — check the notes file isn't open elsewhere"
        Catch ex As UnauthorizedAccessException
            LabelSaveState.Text = "Couldn't save — no permission to write the notes file"
        End Try
    End Sub

    ''' <summary>
    ''' Flush any pending edit when the handle is destroyed — the debounce timer is stopped first so the edit isn't saved twice.
    ''' This runs on the UI thread while the textbox's Text is still intact.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        _saveTimer.Stop()
        Save()
        MyBase.OnHandleDestroyed(e)
    End Sub

End Class
