' Shows a column of tool cards, each with a painted accent stripe, and wires their buttons either
' to system licence actions or to downloads that are opened once finished. LayoutCards stacks the
' cards and calls FitCardText to size each card around its wrapped labels and buttons, then places
' the close button and decides whether the form must scroll. It runs with size-to-fit on load and
' again on every client-size change, with a flag blocking re-entry. All download buttons go
' through DownloadAndOpen, which keeps one cancellation source per button so a second click
' cancels that button's running download.
Imports System.IO

Friend Class ActivationOptionsForm

    Private Const BaseAccentStripe As Integer = 4

    ''' <summary>
    ''' True while LayoutCards runs; setting bounds and ClientSize inside it raises
    ''' OnClientSizeChanged, which would otherwise call LayoutCards again recursively.
    ''' </summary>
    Private _laying As Boolean
    ''' <summary>
    ''' A button with an entry here has a download in progress; entries are removed in
    ''' DownloadAndOpen's Finally whatever the outcome.
    ''' </summary>
    Private ReadOnly _downloads As New Dictionary(Of ProgressButton, Threading.CancellationTokenSource)

    Public Sub New()
        InitializeComponent()
        Try
            ' If the icon cannot be extracted the failure is ignored and the form keeps its
            ' designer icon.
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        IconMediaTool.Glyph = ServiceIcon.ServiceGlyph.Setup
        IconChangeKey.Glyph = ServiceIcon.ServiceGlyph.Key
        IconReinstall.Glyph = ServiceIcon.ServiceGlyph.Document
        IconUninstall.Glyph = ServiceIcon.ServiceGlyph.Lock
        IconClearKey.Glyph = ServiceIcon.ServiceGlyph.Repair
        IconRufus.Glyph = ServiceIcon.ServiceGlyph.Upgrade
        IconDesktopRestore.Glyph = ServiceIcon.ServiceGlyph.Backup

        ' All seven cards share one paint handler that draws the accent stripe.
        For Each card As Panel In {CardMediaTool, CardChangeKey, CardReinstall, CardUninstall, CardClearKey, CardRufus, CardDesktopRestore}
            AddHandler card.Paint, AddressOf Card_Paint
        Next
    End Sub

    Private Sub ActivationOptionsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ThemeManager.Register(Me)
        LayoutCards(True)
    End Sub

    Private Sub LayoutCards(Optional sizeToFit As Boolean = False)
        If _laying OrElse IsDisposed Then Return
        _laying = True
        Try
            Dim cards As Panel() = {CardMediaTool, CardChangeKey, CardReinstall, CardUninstall, CardClearKey, CardRufus, CardDesktopRestore}

            Dim outerPad As Integer = LogicalToDeviceUnits(24)
            Dim gap As Integer = LogicalToDeviceUnits(12)
            ' Cards fill the display area minus padding on both sides but never shrink below 320
            ' logical units; at 96 DPI a 700 px display width gives 700 - 48 = 652.
            Dim width As Integer = Math.Max(LogicalToDeviceUnits(320), DisplayRectangle.Width - outerPad * 2)

            Dim yPos As Integer = LabelToolTitle.Bottom + LogicalToDeviceUnits(20)
            For Each card As Panel In cards
                ' The new bounds are applied before fitting so FitCardText reads the children
                ' after the card has its final width; the fitted height then replaces the old one
                ' and the next card starts one gap lower.
                card.SetBounds(outerPad, yPos, width, card.Height)
                card.Height = FitCardText(card)
                yPos = card.Bottom + gap
            Next

            ' Right-aligns the close button with the card edge, just below the last card's
            ' trailing gap.
            ButtonClose.Location = New Point(outerPad + width - ButtonClose.Width,
                                             yPos + LogicalToDeviceUnits(6))
            Dim contentBottom As Integer = ButtonClose.Bottom + LogicalToDeviceUnits(20)

            If sizeToFit Then
                ' Usable height is the screen's working area minus the non-client height (border
                ' and title bar) minus a 40-unit margin.
                Dim maxHeight As Integer = Screen.FromControl(Me).WorkingArea.Height -
                                           (Height - ClientSize.Height) - LogicalToDeviceUnits(40)
                ' The client shrinks to the content when it fits, otherwise it is capped at
                ' maxHeight but kept at least 320 units; e.g. content 900 with maxHeight 700 gives
                ' 700, content 500 gives 500.
                ClientSize = New Size(ClientSize.Width, Math.Min(contentBottom, Math.Max(LogicalToDeviceUnits(320), maxHeight)))
            End If
            ' Scrolling turns on only when content runs past the client area; the minimum scroll
            ' size lets the scrollbar reach the close button.
            AutoScroll = contentBottom > ClientSize.Height
            AutoScrollMinSize = If(AutoScroll, New Size(0, contentBottom), Size.Empty)
        Finally
            ' Cleared in Finally so a layout exception does not block every later resize from
            ' laying out.
            _laying = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns a card height that fits its labels wrapped into the space left of its buttons; a
    ''' card with no Button children keeps its current height.
    ''' </summary>
    Private Function FitCardText(card As Panel) As Integer
        ' Tracks the leftmost button edge and the lowest button bottom among the card's direct
        ' children.
        Dim buttonLeft As Integer = Integer.MaxValue
        Dim buttonBottom As Integer = 0
        For Each child As Control In card.Controls
            If TypeOf child Is Button Then
                buttonLeft = Math.Min(buttonLeft, child.Left)
                buttonBottom = Math.Max(buttonBottom, child.Bottom)
            End If
        Next
        If buttonLeft = Integer.MaxValue Then Return card.Height

        Dim gap As Integer = LogicalToDeviceUnits(12)
        Dim padding As Integer = LogicalToDeviceUnits(18)
        Dim textBottom As Integer = 0
        For Each child As Control In card.Controls
            Dim cardLabel As Label = TryCast(child, Label)
            If cardLabel Is Nothing Then Continue For
            ' A label runs from its left edge to one gap before the leftmost button, at least 80
            ' units; a label at 20 with a button at 500 and gap 12 gets 468.
            Dim textWidth As Integer = Math.Max(LogicalToDeviceUnits(80), buttonLeft - gap - cardLabel.Left)
            ' Measured with word wrap, unbounded height and no ampersand handling; a Nothing text
            ' is measured as empty.
            Dim textHeight As Integer = TextRenderer.MeasureText(If(cardLabel.Text, ""), cardLabel.Font,
                New Size(textWidth, Integer.MaxValue),
                TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix).Height
            ' AutoSize is turned off so the explicit wrapped size sticks; 2 units are added below
            ' the measured text.
            cardLabel.AutoSize = False
            cardLabel.SetBounds(cardLabel.Left, cardLabel.Top, textWidth, textHeight + LogicalToDeviceUnits(2))
            textBottom = Math.Max(textBottom, cardLabel.Bottom)
        Next
        ' The card ends 18 units below its lowest label or button, and is never shorter than 76
        ' units.
        Return Math.Max(LogicalToDeviceUnits(76), Math.Max(textBottom, buttonBottom) + padding)
    End Function

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        ' Re-layout on every resize; the nested change caused by LayoutCards setting ClientSize is
        ' stopped by _laying.
        LayoutCards()
    End Sub

    Private Sub Card_Paint(sender As Object, e As PaintEventArgs)
        Dim card As Panel = DirectCast(sender, Panel)
        Using accentBrush As New SolidBrush(ThemeManager.Current.Accent)
            ' Stripe width scales with DPI and the colour is read from the current theme on each
            ' paint.
            e.Graphics.FillRectangle(accentBrush, 0, 0, LogicalToDeviceUnits(BaseAccentStripe), card.Height)
        End Using
    End Sub

    Private Sub ButtonMedia10_Click(sender As Object, e As EventArgs) Handles ButtonMedia10.Click
        DownloadAndOpen(ButtonMedia10, "MEDIACREATIONTOOL10", "the Windows 10 Media Creation Tool")
    End Sub

    Private Sub ButtonMedia11_Click(sender As Object, e As EventArgs) Handles ButtonMedia11.Click
        DownloadAndOpen(ButtonMedia11, "MEDIACREATIONTOOL11", "the Windows 11 Media Creation Tool")
    End Sub

    Private Sub ButtonRufus_Click(sender As Object, e As EventArgs) Handles ButtonRufus.Click
        DownloadAndOpen(ButtonRufus, "RUFUS", "Rufus")
    End Sub

    Private Sub ButtonDesktopRestore_Click(sender As Object, e As EventArgs) Handles ButtonDesktopRestore.Click
        DownloadAndOpen(ButtonDesktopRestore, "DESKTOPRESTORE", "Desktop Restore")
    End Sub

    Private Sub ButtonChangeKey_Click(sender As Object, e As EventArgs) Handles ButtonChangeKey.Click
        SystemToolsService.OpenChangeProductKey()
    End Sub

    Private Sub ButtonReinstallLicense_Click(sender As Object, e As EventArgs) Handles ButtonReinstallLicense.Click
        SystemToolsService.ReinstallSystemLicenseFiles()
    End Sub

    Private Sub ButtonUninstallLicense_Click(sender As Object, e As EventArgs) Handles ButtonUninstallLicense.Click
        Dim answer As DialogResult = MessageBox.Show(Me,
            "Uninstall the Windows product key from this PC?" & vbCrLf & vbCrLf &
            "Windows stays installed, but it will no longer be keyed to a licence until a key is entered again.",
            "BriroVel", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        ' The key is uninstalled only when the user answers Yes.
        If answer = DialogResult.Yes Then SystemToolsService.UninstallWindowsLicense()
    End Sub

    Private Sub ButtonClearKey_Click(sender As Object, e As EventArgs) Handles ButtonClearKey.Click
        Dim answer As DialogResult = MessageBox.Show(Me,
            "Clear the product key from the registry?" & vbCrLf & vbCrLf &
            "This removes the stored key so it can't be read back out. Activation is not affected.",
            "BriroVel", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If answer = DialogResult.Yes Then SystemToolsService.ClearProductKeyFromRegistry()
    End Sub

    ''' <summary>
    ''' Async Sub, so all failures are handled inside. Clicking a button that is already downloading
    ''' only cancels it; the running call's Finally then resets the button.
    ''' </summary>
    Private Async Sub DownloadAndOpen(button As ProgressButton, downloadKey As String, displayName As String)
        Dim existing As Threading.CancellationTokenSource = Nothing
        If _downloads.TryGetValue(button, existing) Then
            existing.Cancel()
            Return
        End If

        Dim item As SoftwareUpdaterService.SoftwareItem = SoftwareUpdaterService.ItemForKey(downloadKey, displayName)
        ' Nothing means the local software database has no entry for this key.
        If item Is Nothing Then
            MessageBox.Show(Me, "There is no download for " & displayName & " in the software database on this computer yet." & vbCrLf &
                            vbCrLf & "Open Help && Info and update the software database, then try again.",
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim cts As New Threading.CancellationTokenSource()
        ' Registered before the first Await so a second click finds it and cancels.
        _downloads(button) = cts
        button.BeginProgress("Cancel")

        Dim path As String = Nothing
        Try
            ' Progress captures the UI context on creation, so updates reach the button on the UI
            ' thread; the form may have closed in the meantime.
            Dim report As New Progress(Of Integer)(Sub(percent)
                                                       If Not IsDisposed Then button.ReportProgress(percent)
                                                   End Sub)
            path = Await SoftwareUpdaterService.DownloadAsync(item, report, cts.Token)
        Catch ex As OperationCanceledException
            path = Nothing
        Catch ex As Exception
            If Not IsDisposed Then
                MessageBox.Show(Me, "Could not download " & displayName & "." & vbCrLf & vbCrLf & ex.Message,
                                "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            path = Nothing
        Finally
            ' Cleanup in every outcome so the next click starts a new download rather than
            ' cancelling.
            _downloads.Remove(button)
            cts.Dispose()
            If Not IsDisposed Then button.EndProgress()
        End Try

        ' Launches only if the form is still open and the download returned a path.
        If IsDisposed OrElse String.IsNullOrEmpty(path) Then Return
        Try
            ProcessRunner.LaunchTool(path, New String() {})
        Catch ex As Exception
            MessageBox.Show(Me, "Downloaded " & displayName & ", but it could not be opened." & vbCrLf & vbCrLf & ex.Message,
                            "BriroVel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
