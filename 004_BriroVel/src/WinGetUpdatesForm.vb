' Builds a resizable WinForms window that lists winget packages with available updates, lets the
' user search the winget catalogue or pick from a fixed optional list, and runs install, upgrade
' or uninstall commands one package at a time. Almost everything lives as locals and lambdas
' inside BuildDialog, so the grid painter, the animation timer, the buttons and the batch runner
' share state through closures: three cached package lists, the searchMode and optionalMode flags,
' the hidden-ID snapshot and the active-package progress fields. Data flows from WinGetService
' output into those lists. RefreshGrid then copies the current list into grid rows, storing each
' package in the row Tag, and the CellPainting handler draws every column except the checkbox from
' that Tag. RunBatchAsync takes each package through closing blocking apps, running winget,
' waiting for installers and recording the result, while a timer repaints the active row's
' progress bar.
Imports System.Drawing.Drawing2D

''' <summary>
''' Graphical interface for Windows Package Manager (WinGet) — patch and update third party software.
''' </summary>
Friend Class WinGetUpdatesForm
    Inherits Form

#Region "Methods"

    ''' <summary>
    ''' Decides from one line of winget output whether the package needs no further work. The line
    ''' is lowercased and checked for four fixed phrases, so "Successfully installed" or "No
    ''' available upgrade found." give True, while Nothing, an empty line or any other text gives
    ''' False. RunBatchAsync uses a True result to skip waiting for installers and to count the
    ''' package as done even when winget exits with a non-zero code.
    ''' </summary>
    Private Shared Function IndicatesInstallComplete(ByVal line As String) As Boolean
        If String.IsNullOrEmpty(line) Then Return False

        ' ToLowerInvariant makes the phrase match ignore case the same way under every culture.
        Dim m As String = line.ToLowerInvariant()

        Return m.Contains("successfully installed") OrElse m.Contains("no available upgrade") OrElse
               m.Contains("no newer version") OrElse m.Contains("no applicable")
    End Function

    ''' <summary>
    ''' Only the UI and its handlers are built here; the package list is first loaded by the Shown
    ''' handler, once the window is on screen.
    ''' </summary>
    Public Sub New()
        BuildDialog()
    End Sub

    ''' <summary>
    ''' Creates every control and wires every handler as local lambdas. Visual Basic lambdas can
    ''' only use locals declared above them, so the order of declarations here is load-bearing:
    ''' progress state, caches and helpers must come before the handlers that read them.
    ''' </summary>
    Private Sub BuildDialog()

        ' DIALOG WINDOW 

        Dim theForm As Form = Me
        theForm.Text = "IXRORIO | WinGet"
        theForm.StartPosition = FormStartPosition.CenterScreen
        theForm.FormBorderStyle = FormBorderStyle.Sizable
        theForm.MinimizeBox = True
        theForm.MaximizeBox = True
        theForm.ShowInTaskbar = True
        theForm.Font = New Font("Segoe UI", 9.0F)
        theForm.BackColor = WinGetTheme.FormBack

        ' Scale factor from the window's DPI when it is built, with 96 DPI as 1.0. For example,
        ' 144 DPI gives 1.5 and 120 DPI gives 1.25.
        Dim dpiScale As Double = theForm.DeviceDpi / 96.0
        ' CInt rounds half to even. At 1.25 scale, DPI(34) is 42.5 and becomes 42, while DPI(48)
        ' is exactly 60.
        Dim DPI As Func(Of Integer, Integer) = Function(value As Integer) CInt(value * dpiScale)
        Dim CreateMargin As Func(Of Integer, Integer, Integer, Integer, Padding) =
            Function(l, t, r, b) New Padding(DPI(l), DPI(t), DPI(r), DPI(b))

        ' At 96 DPI the client area is 900 by 600; at 144 DPI it is 1350 by 900, and the minimum
        ' size scales the same way.
        theForm.ClientSize = New Size(DPI(900), DPI(600))
        theForm.MinimumSize = New Size(DPI(700), DPI(480))

        ' Title bar icon
        Try : theForm.Icon = Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath) : Catch : End Try


        ' HEADER

        Dim titleLbl As New Label With {
            .Dock = DockStyle.Top,
            .AutoSize = True,
            .Padding = CreateMargin(16, 12, 12, 4),
            .Font = New Font("Segoe UI Semibold", 18.0F, FontStyle.Bold),
            .ForeColor = WinGetTheme.TextColor,
            .BackColor = WinGetTheme.PanelBack,
            .Text = "Software Updates"
        }

        ' Shared status line under the title. Loading, searching, batch runs, count updates and
        ' error paths all rewrite its Text and ForeColor.
        Dim countInfoLabel As New Label With {
            .Dock = DockStyle.Top,
            .AutoSize = True,
            .Padding = CreateMargin(18, 0, 12, 8),
            .Font = New Font("Segoe UI", 9.5F),
            .ForeColor = WinGetTheme.SubtleText,
            .BackColor = WinGetTheme.PanelBack,
            .Text = "Available updates"
        }


        ' PACKAGE UPDATE TABLE

        Dim table As New DataGridView With {
            .Dock = DockStyle.Fill,
            .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False,
            .ReadOnly = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            .MultiSelect = True,
            .RowHeadersVisible = False,
            .BorderStyle = BorderStyle.None,
            .CellBorderStyle = DataGridViewCellBorderStyle.None,
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None,
            .EnableHeadersVisualStyles = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
            .AllowUserToResizeRows = False,
            .AllowUserToResizeColumns = True,
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
            .ColumnHeadersHeight = DPI(34)
        }
        ' A 48-pixel row (before scaling) leaves room to centre the 16-pixel icons and the
        ' 28-pixel progress bar drawn by the CellPainting handler.
        table.RowTemplate.Height = DPI(48)


        ' The grid itself is not read-only, but every text column below is, so this checkbox
        ' column is the only cell the user can edit.
        Dim chk As New DataGridViewCheckBoxColumn() With {
            .Name = "Sel",
            .HeaderText = ""
        }
        table.Columns.Add(chk)

        ' The widths given to NewCol are only starting values; the Fill mode and FillWeights set
        ' below decide the real widths.
        Dim nameCol As DataGridViewTextBoxColumn = NewCol("Name", "Package Name", 280)
        nameCol.ReadOnly = True
        table.Columns.Add(nameCol)
        Dim idCol As DataGridViewTextBoxColumn = NewCol("Id", "Package ID", 240)
        idCol.ReadOnly = True
        table.Columns.Add(idCol)
        Dim verCol As DataGridViewTextBoxColumn = NewCol("Ver", "Version", 150)
        verCol.ReadOnly = True
        table.Columns.Add(verCol)
        Dim srcCol As DataGridViewTextBoxColumn = NewCol("Src", "Source", 110)
        srcCol.ReadOnly = True
        table.Columns.Add(srcCol)
        Dim statusCol As DataGridViewTextBoxColumn = NewCol("Status", "Status", 130)
        statusCol.ReadOnly = True
        table.Columns.Add(statusCol)

        ' Sorting is turned off, so rows stay in the order RefreshGrid adds them from the cached
        ' list.
        For Each col As DataGridViewColumn In table.Columns
            ' Fill keeps every column on screen, so there is never a scroll bar.
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' The weights add up to 100, so each is roughly a percentage of the grid width. On a
        ' 900-pixel-wide grid, Name gets about 252 pixels and the checkbox about 45.
        table.Columns("Sel").FillWeight = 5
        table.Columns("Name").FillWeight = 28
        table.Columns("Id").FillWeight = 26
        table.Columns("Ver").FillWeight = 16
        table.Columns("Src").FillWeight = 11
        table.Columns("Status").FillWeight = 14

        ' Padded column headers and full-height rows without heavy borders.
        table.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.0F, FontStyle.Regular)
        ' Only the left header padding is set, which shifts header text 8 scaled pixels right.
        table.ColumnHeadersDefaultCellStyle.Padding = CreateMargin(8, 0, 0, 0)
        table.DefaultCellStyle.Font = New Font("Segoe UI", 9.0F)
        table.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        table.DefaultCellStyle.Padding = CreateMargin(4, 0, 4, 0)

        ' Theme colours are applied after the fonts and padding above. The light-theme block
        ' further down overrides several of these colours again.
        WinGetTheme.ThemeGrid(table)
        EnableGridDoubleBuffer(table)  ' no flicker while a row animates

        ' State used while an "Update all" / "Update selected" runs
        Dim activePkgId As String = Nothing      ' the package currently being updated
        ' onPercent clamps this to 0–100 before the painter reads it.
        Dim activePercent As Integer = 0         ' real % — only shown once we trust winget's bar
        Dim activeStep As String = ""            ' dl | install | verify
        Dim activeDeterminate As Boolean = False ' True = real % now; False = honest spinning
        Dim animTick As Integer = 0              ' frame counter that drives the animation

        ' Hidden packages - these are the ones removed from view, but not uninstalled.
        Dim hidden = WinGetHidden.Ids()

        ' Owner-drawn cells: an icon and text for Name / Id / Source, a coloured status,
        ' and a progress bar in the Version cell of the package being updated.
        AddHandler table.CellPainting,
            Sub(s, ev)
                ' Header cells (index -1) and rows whose Tag holds no package fall through to the
                ' grid's default painting.
                If ev.RowIndex < 0 OrElse ev.ColumnIndex < 0 Then Exit Sub
                Dim colName As String = table.Columns(ev.ColumnIndex).Name
                ' Every drawn column reads its text from the package object in the row Tag, not
                ' from the cell value. RefreshGrid fills only the Sel and Name cell values.
                Dim pkg = TryCast(table.Rows(ev.RowIndex).Tag, WinGetService.WinGetPackage)
                If pkg Is Nothing Then Exit Sub

                Dim cell As Rectangle = ev.CellBounds
                Dim iconSize As Integer = 16
                ' The icon is vertically centred. In a 48-pixel cell, iconTop is cell.Top + 16,
                ' iconLeft is cell.Left + 12, and text starts at cell.Left + 37.
                Dim iconTop As Integer = cell.Top + (cell.Height - iconSize) \ 2
                Dim iconLeft As Integer = cell.Left + 12
                Dim textLeft As Integer = iconLeft + iconSize + 9

                If colName = "Name" Then
                    ' Passing True paints the selection highlight when the row is selected.
                    ' Setting Handled afterwards stops the grid from drawing its own text over the
                    ' custom drawing.
                    ev.PaintBackground(ev.CellBounds, True)
                    ' The Graphics object is shared by all cells, so the smoothing mode is saved
                    ' here and restored after the icon is drawn.
                    Dim oldNameMode = ev.Graphics.SmoothingMode
                    ev.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                    Using namePen As New Pen(WinGetTheme.SubtleText, 1.4F)
                        ev.Graphics.DrawRectangle(namePen, iconLeft, iconTop + 2, iconSize, iconSize - 3)
                        ev.Graphics.DrawLine(namePen, iconLeft, iconTop + 7, iconLeft + iconSize, iconTop + 7)
                    End Using
                    ev.Graphics.SmoothingMode = oldNameMode
                    Using nameFont As New Font("Segoe UI Semibold", 9.5F, FontStyle.Bold)
                        ' A Nothing name draws as empty text. EndEllipsis cuts long names to fit
                        ' the cell, which keeps 6 pixels free on the right.
                        TextRenderer.DrawText(ev.Graphics, If(pkg.Name, ""), nameFont,
                                              New Rectangle(textLeft, cell.Top, cell.Right - textLeft - 6, cell.Height),
                                              WinGetTheme.TextColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    End Using
                    ev.Handled = True

                ElseIf colName = "Id" Then
                    ev.PaintBackground(ev.CellBounds, True)
                    Dim oldIdMode = ev.Graphics.SmoothingMode
                    ev.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                    Using tagPen As New Pen(WinGetTheme.SubtleText, 1.4F)
                        ' Five points make a label-tag outline: a rectangle from x+5 to the right
                        ' edge, with its left side narrowing to a point at mid-height. The small
                        ' circle drawn next sits inside the pointed end.
                        Dim tagShape As Point() = {
                            New Point(iconLeft + 5, iconTop + 2),
                            New Point(iconLeft + iconSize, iconTop + 2),
                            New Point(iconLeft + iconSize, iconTop + iconSize - 2),
                            New Point(iconLeft + 5, iconTop + iconSize - 2),
                            New Point(iconLeft, iconTop + iconSize \ 2)
                        }
                        ev.Graphics.DrawPolygon(tagPen, tagShape)
                        ev.Graphics.DrawEllipse(tagPen, iconLeft + 6, iconTop + iconSize \ 2 - 2, 3, 3)
                    End Using
                    ev.Graphics.SmoothingMode = oldIdMode
                    Using idFont As New Font("Segoe UI", 9.0F)
                        TextRenderer.DrawText(ev.Graphics, If(pkg.Id, ""), idFont,
                                              New Rectangle(textLeft, cell.Top, cell.Right - textLeft - 6, cell.Height),
                                              WinGetTheme.SubtleText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    End Using
                    ev.Handled = True

                ElseIf colName = "Src" Then
                    ev.PaintBackground(ev.CellBounds, True)
                    Using gridBrush As New SolidBrush(WinGetTheme.SubtleText)
                        ' Four 6-pixel squares with 2-pixel gaps form a 14-pixel two-by-two grid
                        ' icon, offset one pixel down from iconTop.
                        Dim sq As Integer = 6
                        Dim gap As Integer = 2
                        ev.Graphics.FillRectangle(gridBrush, iconLeft, iconTop + 1, sq, sq)
                        ev.Graphics.FillRectangle(gridBrush, iconLeft + sq + gap, iconTop + 1, sq, sq)
                        ev.Graphics.FillRectangle(gridBrush, iconLeft, iconTop + 1 + sq + gap, sq, sq)
                        ev.Graphics.FillRectangle(gridBrush, iconLeft + sq + gap, iconTop + 1 + sq + gap, sq, sq)
                    End Using
                    Using srcFont As New Font("Segoe UI", 9.0F)
                        ' A package with no Source is shown as "winget".
                        TextRenderer.DrawText(ev.Graphics, If(pkg.Source, "winget"), srcFont,
                                              New Rectangle(textLeft, cell.Top, cell.Right - textLeft - 6, cell.Height),
                                              WinGetTheme.SubtleText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    End Using
                    ev.Handled = True

                ElseIf colName = "Status" Then
                    ev.PaintBackground(ev.CellBounds, True)
                    ' The checks run in order. A hidden, not-yet-updated package from the updates
                    ' list shows Hidden. Any search or optional result shows Installed or Not
                    ' installed. Everything else shows Updated or Update needed.
                    Dim isUpdated As Boolean = pkg.Updated
                    Dim statusText As String
                    Dim statusColor As Color
                    ' This branch only shows up when "Show hidden" is ticked, because otherwise
                    ' RefreshGrid leaves hidden packages out of the grid. hidden is read through
                    ' the closure, so the reassignment done by Hide/Show is seen here.
                    If Not pkg.IsSearchResult AndAlso Not isUpdated AndAlso pkg.Id IsNot Nothing AndAlso hidden.Contains(pkg.Id) Then
                        statusText = "Hidden"
                        statusColor = WinGetTheme.SubtleText
                    ElseIf pkg.IsSearchResult Then
                        statusText = If(isUpdated, "✓  Installed", "Not installed")
                        statusColor = If(isUpdated, Color.FromArgb(0, 153, 88), WinGetTheme.SubtleText)
                    Else
                        statusText = If(isUpdated, "✓  Updated", "Update needed")
                        statusColor = If(isUpdated, Color.FromArgb(0, 153, 88), Color.DarkOrange)
                    End If
                    Using statusFont As New Font("Segoe UI Semibold", 9.0F, FontStyle.Bold)
                        TextRenderer.DrawText(ev.Graphics, statusText, statusFont,
                                              New Rectangle(cell.Left + 8, cell.Top, cell.Width - 12, cell.Height),
                                              statusColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    End Using
                    ev.Handled = True

                ElseIf colName = "Ver" Then
                    ev.PaintBackground(ev.CellBounds, True)
                    ' Only the row whose Id matches the package being processed, ignoring case,
                    ' draws the progress bar. Every other row draws an arrow icon and the
                    ' available version.
                    Dim isActive As Boolean = activePkgId IsNot Nothing AndAlso
                                              String.Equals(pkg.Id, activePkgId, StringComparison.OrdinalIgnoreCase)
                    If Not isActive Then
                        Dim oldVerMode = ev.Graphics.SmoothingMode
                        ev.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                        Using arrowPen As New Pen(WinGetTheme.SubtleText, 1.4F)
                            ' The arrow is a vertical stroke centred at iconLeft + 7, two diagonal
                            ' strokes meeting at its tip, and a 14-pixel baseline at iconTop + 14.
                            Dim arrowX As Integer = iconLeft + 7
                            ev.Graphics.DrawLine(arrowPen, arrowX, iconTop + 1, arrowX, iconTop + 10)
                            ev.Graphics.DrawLine(arrowPen, arrowX - 4, iconTop + 6, arrowX, iconTop + 11)
                            ev.Graphics.DrawLine(arrowPen, arrowX + 4, iconTop + 6, arrowX, iconTop + 11)
                            ev.Graphics.DrawLine(arrowPen, iconLeft, iconTop + 14, iconLeft + 14, iconTop + 14)
                        End Using
                        ev.Graphics.SmoothingMode = oldVerMode
                        Using verFont As New Font("Segoe UI", 9.0F)
                            ' Shows pkg.Available, which is the version winget offers, not the
                            ' installed version.
                            TextRenderer.DrawText(ev.Graphics, If(pkg.Available, ""), verFont,
                                                  New Rectangle(textLeft, cell.Top, cell.Right - textLeft - 6, cell.Height),
                                                  WinGetTheme.TextColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                        End Using
                        ev.Handled = True
                    Else
                        Dim cellRect As Rectangle = ev.CellBounds
                        Dim inset As Integer = 6
                        ' The bar is inset 6 pixels on each side and is 28 pixels tall, centred
                        ' vertically. In a 150 by 48 cell it is 138 wide and starts 10 pixels
                        ' below the cell top.
                        Dim bar As New Rectangle(cellRect.Left + inset, cellRect.Top + (cellRect.Height - 28) \ 2, cellRect.Width - inset * 2, 28)
                        ' When the column is too narrow for a bar, the background stays painted
                        ' and nothing else is drawn.
                        If bar.Width < 8 Then
                            ev.Handled = True
                        Else
                            Using trackBrush As New SolidBrush(WinGetTheme.TrackColor)
                                ev.Graphics.FillRectangle(trackBrush, bar)
                            End Using
                            Dim isInstall As Boolean = activeStep = "install"
                            Dim isVerify As Boolean = activeStep = "verify"
                            ' Install and verify phases draw green; download draws in the accent
                            ' colour.
                            Dim fillColor As Color = If(isInstall OrElse isVerify, Color.FromArgb(0, 153, 88), WinGetTheme.Accent)
                            Dim barText As String
                            ' A real percentage is drawn only during download, once winget has
                            ' reported one. Install and verify always use the sliding block, even
                            ' if a percentage was seen earlier.
                            If activeDeterminate AndAlso Not isInstall AndAlso Not isVerify Then
                                ' Example: bar width 138 at 40% gives CInt(55.2) = 55 filled
                                ' pixels. At 0% nothing is filled, but the "Downloading 0%" text
                                ' is still drawn.
                                Dim filled As Integer = CInt(bar.Width * (Math.Max(0, Math.Min(100, activePercent)) / 100.0))
                                If filled > 0 Then
                                    Using fillBrush As New SolidBrush(fillColor)
                                        ev.Graphics.FillRectangle(fillBrush, New Rectangle(bar.Left, bar.Top, filled, bar.Height))
                                    End Using
                                End If
                                barText = "Downloading " & activePercent & "%"
                            Else
                                ' A block that slides across the bar while no real percent is known
                                Dim segment As Integer = Math.Max(24, bar.Width \ 3)
                                Dim travel As Integer = bar.Width + segment
                                Dim offset As Integer = (animTick * 12) Mod travel
                                Dim segStart As Integer = bar.Left - segment + offset
                                Dim x0 As Integer = Math.Max(bar.Left, segStart)
                                Dim x1 As Integer = Math.Min(bar.Right, segStart + segment)
                                ' Clipping to the bar edges can leave zero or negative width at
                                ' either end of the cycle, so those frames draw nothing.
                                If x1 > x0 Then
                                    Using slideBrush As New SolidBrush(fillColor)
                                        ev.Graphics.FillRectangle(slideBrush, New Rectangle(x0, bar.Top, x1 - x0, bar.Height))
                                    End Using
                                End If
                                barText = If(isVerify, "Checking…", If(isInstall, "Installing…", "Downloading…"))
                            End If
                            Using barFont As New Font("Segoe UI", 8.0F, FontStyle.Bold)
                                ' The label is centred over the whole bar in white, whether or not
                                ' it sits over the filled part.
                                TextRenderer.DrawText(ev.Graphics, barText, barFont, bar, Color.White,
                                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                            End Using
                            ev.Handled = True
                        End If
                    End If
                End If
            End Sub

        ' Repaints the Version / Status cells of the packages in the grid — driven by the
        ' animation timer, so they tick even while winget prints nothing.
        Dim refreshGridAnimCells As Action =
                Sub()
                    ' Column indexes are looked up by name on each call, so column order can
                    ' change without breaking this.
                    Dim verIdx = table.Columns("Ver").Index
                    Dim statusIdx = table.Columns("Status").Index

                    ' Every row is invalidated, not only the active one. After a package's Updated
                    ' flag changes, its Status cell repaints with the new text on the next call.
                    For rowIdx As Integer = 0 To table.Rows.Count - 1
                        table.InvalidateCell(verIdx, rowIdx)
                        table.InvalidateCell(statusIdx, rowIdx)
                    Next

                End Sub

        ' A WinForms Timer ticks on the UI thread, so the tick can touch the grid directly. At 90
        ' ms and 12 pixels per tick, a 184-pixel travel wraps after about 16 ticks, roughly 1.4
        ' seconds.
        Dim updateAnimTimer As New Timer With {.Interval = 90}
        AddHandler updateAnimTimer.Tick,
            Sub(s, ev)
                ' animTick only ever increases; the painter takes it modulo the travel distance to
                ' place the sliding block.
                animTick += 1
                refreshGridAnimCells()
            End Sub

        ' Stop animation / remove temp IPC file when form closes.
        AddHandler theForm.FormClosed,
            Sub(s, ev)
                ' The timer is stopped and disposed so it cannot tick against a closed form.
                updateAnimTimer.Stop()
                updateAnimTimer.Dispose()

                Try
                    ' A fixed-name file in the user's temp folder is deleted if it exists. Any
                    ' error while deleting is ignored.
                    Dim conptyPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "parksupdate_conpty.txt")
                    If IO.File.Exists(conptyPath) Then IO.File.Delete(conptyPath)

                Catch

                End Try

            End Sub

        ' Commit the checkbox at once; otherwise the click waits until the
        ' cell leaves edit mode.
        AddHandler table.CurrentCellDirtyStateChanged,
            Sub(s, ev)
                ' Committing at once means the checkbox value is stored as soon as it is clicked.
                ' GetSelectedPackages then sees the tick even if the cell is still current when
                ' Update selected is pressed.
                If table.IsCurrentCellDirty Then table.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End Sub

        ' ── Top bar ──────────────────────────
        Dim topBar As New FlowLayoutPanel With {
            .Dock = DockStyle.Top,
            .Height = DPI(46),
            .FlowDirection = FlowDirection.LeftToRight,
            .Padding = CreateMargin(16, 8, 8, 8),
            .BackColor = WinGetTheme.PanelBack,
            .WrapContents = False
        }

        ' ── Bottom bar ───────────────────────
        Dim bottomBar As New FlowLayoutPanel With {
            .Dock = DockStyle.Bottom,
            .Height = DPI(52),
            .FlowDirection = FlowDirection.LeftToRight,
            .Padding = CreateMargin(16, 10, 12, 10),
            .BackColor = WinGetTheme.PanelBack,
            .WrapContents = False
        }

        ' ── Top bar contents ─────────────────
        Dim selectAllCheck As New CheckBox With {.Text = "Select all", .AutoSize = True, .Margin = CreateMargin(2, 8, 14, 0), .ForeColor = WinGetTheme.TextColor}
        ' Switches the grid to the built-in optional software list (see the optionalCheck
        ' handler).
        Dim optionalCheck As New CheckBox With {.Text = "Optional list", .AutoSize = True, .Margin = CreateMargin(2, 8, 14, 0), .ForeColor = WinGetTheme.TextColor}
        ' When ticked, RefreshGrid keeps packages from the hidden list in the grid instead of
        ' skipping them.
        Dim hideHiddenCheck As New CheckBox With {.Text = "Show hidden", .AutoSize = True, .Margin = CreateMargin(2, 8, 14, 0), .ForeColor = WinGetTheme.TextColor}

        ' This box has two roles. In the updates and optional lists its text filters the rows
        ' live; Enter or the Search button sends it to winget as a query.
        Dim searchBox As New TextBox With {.Width = DPI(260), .Margin = CreateMargin(0, 5, 8, 0), .Font = New Font("Segoe UI", 10.0F), .BackColor = WinGetTheme.InputBack, .ForeColor = WinGetTheme.TextColor}
        ' Any exception from setting the placeholder is ignored, so the box just works without
        ' one.
        Try : searchBox.SetPlaceholderText("Search for packages") : Catch : End Try

        ' Software Search
        Dim btnSearch As New Button With {.Text = "Search", .Width = DPI(100), .Height = DPI(30), .Margin = CreateMargin(0, 3, 0, 0)}

        ' ── Bottom bar contents ──────────────
        Dim updateSelectedBtn As New Button With {.Text = ChrW(&H2B07) & "  Update selected", .Width = DPI(150), .Height = DPI(32), .Margin = CreateMargin(0, 0, 8, 0)}
        Dim updateAllBtn As New Button With {.Text = ChrW(&H2B07) & "  Update all", .Width = DPI(120), .Height = DPI(32), .Margin = CreateMargin(0, 0, 8, 0)}
        Dim reloadBtn As New Button With {.Text = ChrW(&H21BB) & "  Reload", .Width = DPI(100), .Height = DPI(32), .Margin = CreateMargin(0, 0, 8, 0)}
        Dim logBtn As New Button With {.Text = ChrW(&H2261) & "  Show Log", .Width = DPI(110), .Height = DPI(32), .Margin = CreateMargin(0, 0, 8, 0)}
        Dim closeBtn As New Button With {.Text = "Close", .Width = DPI(90), .Height = DPI(32), .Margin = CreateMargin(0, 0, 0, 0)}

        ' Apply theme button colours.
        Dim styleAccent As Action(Of Button) = Sub(b)
                                                   b.FlatStyle = FlatStyle.Flat
                                                   ' The border is the accent colour darkened by 5%, so
                                                   ' the primary button keeps a faint edge against its
                                                   ' own fill.
                                                   b.FlatAppearance.BorderColor = ControlPaint.Dark(WinGetTheme.Accent, 0.05F)
                                                   b.FlatAppearance.BorderSize = 1
                                                   b.BackColor = WinGetTheme.Accent
                                                   b.ForeColor = WinGetTheme.AccentText
                                                   b.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
                                                   b.Cursor = Cursors.Hand
                                               End Sub
        Dim styleFlat As Action(Of Button) = Sub(b)
                                                 b.FlatStyle = FlatStyle.Flat
                                                 b.FlatAppearance.BorderColor = WinGetTheme.BorderColor
                                                 b.FlatAppearance.BorderSize = 1
                                                 b.BackColor = WinGetTheme.ButtonBack
                                                 b.ForeColor = WinGetTheme.TextColor
                                                 b.Font = New Font("Segoe UI", 9.0F)
                                                 b.Cursor = Cursors.Hand
                                             End Sub

        ' Only Update all gets the accent style; every other button uses the flat style.
        styleAccent(updateAllBtn)
        styleFlat(updateSelectedBtn)
        styleFlat(reloadBtn)
        styleFlat(logBtn)
        styleFlat(closeBtn)
        styleFlat(btnSearch)

        ' Controls in both bars flow left to right in this array order and never wrap.
        topBar.Controls.AddRange(New Control() {selectAllCheck, optionalCheck, hideHiddenCheck, searchBox, btnSearch})
        bottomBar.Controls.AddRange(New Control() {updateAllBtn, updateSelectedBtn, reloadBtn, logBtn, closeBtn})

        ' ── Top- and bottom-bar borders ─────────────────────────────
        AddHandler topBar.Paint,
            Sub(s, e)
                Using p As New Pen(WinGetTheme.BorderColor)
                    ' The top bar draws a one-pixel line along its bottom edge, and the bottom bar
                    ' one along its top edge, separating both from the grid.
                    e.Graphics.DrawLine(p, 0, topBar.Height - 1, topBar.Width, topBar.Height - 1)
                End Using
            End Sub
        AddHandler bottomBar.Paint,
            Sub(s, e)
                Using p As New Pen(WinGetTheme.BorderColor)
                    e.Graphics.DrawLine(p, 0, 0, bottomBar.Width, 0)
                End Using
            End Sub

        ' Light theme surfaces
        If Not WinGetTheme.IsDark Then
            ' In the light theme these fixed greys replace the theme panel colours, and the grid
            ' body gets a slightly different grey from the window.
            Dim lightBack As Color = Color.FromArgb(244, 243, 242)
            Dim lightGrid As Color = Color.FromArgb(236, 237, 237)
            theForm.BackColor = lightBack
            titleLbl.BackColor = lightBack
            countInfoLabel.BackColor = lightBack
            topBar.BackColor = lightBack
            bottomBar.BackColor = lightBack
            table.BackgroundColor = lightGrid
            table.DefaultCellStyle.BackColor = lightGrid
            table.RowsDefaultCellStyle.BackColor = lightGrid
            table.AlternatingRowsDefaultCellStyle.BackColor = lightGrid
            table.ColumnHeadersDefaultCellStyle.BackColor = Color.White
            table.ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.White
        End If

        ' Shown over the grid while winget is listing or searching
        Dim loadingLabel As New Label With {
            .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleCenter,
            .Font = New Font("Segoe UI Semibold", 15.0F, FontStyle.Bold),
            .ForeColor = WinGetTheme.SubtleText,
            .BackColor = If(WinGetTheme.IsDark, WinGetTheme.CardBack, Color.FromArgb(236, 237, 237)),
            .Text = "Checking for Updates…",
            .Visible = False
        }

        ' Monospaced, read-only text box that shows the timestamped output of AppendLog, including
        ' every winget output line passed through onLine.
        Dim logBox As New TextBox With {
            .Multiline = True,
            .ReadOnly = True,
            .ScrollBars = ScrollBars.Vertical,
            .WordWrap = False,
            .Dock = DockStyle.Fill,
            .BorderStyle = BorderStyle.None,
            .TabStop = False,
            .Font = New Font("Consolas", 9.0F),
            .BackColor = If(WinGetTheme.IsDark, Color.FromArgb(24, 24, 26), Color.FromArgb(250, 250, 250)),
            .ForeColor = WinGetTheme.TextColor
        }
        ' Fixed-height caption docked above the log text.
        Dim logPH As New Label With {
            .Dock = DockStyle.Top,
            .Height = DPI(22),
            .Padding = CreateMargin(10, 3, 8, 0),
            .Font = New Font("Segoe UI", 8.5F, FontStyle.Bold),
            .ForeColor = WinGetTheme.SubtleText,
            .BackColor = WinGetTheme.PanelBack,
            .Text = "Install log"
        }
        ' The log panel starts hidden and is toggled by the Show Log button. It keeps collecting
        ' text while hidden.
        Dim logPanel As New Panel With {
            .Dock = DockStyle.Bottom,
            .Height = DPI(180),
            .Visible = False,
            .BackColor = WinGetTheme.PanelBack,
            .Padding = New Padding(1, 0, 1, 1)
        }
        ' The text box is added first and docks Fill; the caption is added after it and docks Top,
        ' so the caption takes the top strip and the log fills the rest.
        logPanel.Controls.Add(logBox)
        logPanel.Controls.Add(logPH)

        AddHandler logPanel.Paint,
            Sub(s, e)
                Using p As New Pen(WinGetTheme.BorderColor)
                    e.Graphics.DrawLine(p, 0, 0, logPanel.Width, 0)
                End Using
            End Sub


        ' ACTIVITY LOG

        Dim AppendLog As Action(Of String) =
            Sub(text As String)
                ' Can be called from any thread: the append is queued to the UI thread with
                ' BeginInvoke. Before the form has a handle, or after it is disposed, the line is
                ' dropped. Any exception while queueing is ignored.
                Try
                    If theForm.IsHandleCreated AndAlso Not theForm.IsDisposed Then
                        theForm.BeginInvoke(New Action(
                            Sub()
                                ' Once the text passes 60000 characters, only the last 40000 are
                                ' kept before appending. For example, 61000 characters are cut to
                                ' characters 21000 onward.
                                If logBox.IsDisposed Then Exit Sub

                                ' Keep the log from growing without bound
                                If logBox.TextLength > 60000 Then logBox.Text = logBox.Text.Substring(logBox.TextLength - 40000)

                                ' Each line gets a 24-hour time stamp followed by two spaces.
                                Dim stamp As String = DateTime.Now.ToString("HH:mm:ss")
                                logBox.AppendText(stamp & "  " & text & Environment.NewLine)

                                ' Keep newest information in the window
                                logBox.SelectionStart = logBox.TextLength
                                logBox.ScrollToCaret()
                            End Sub))
                    End If
                Catch
                End Try
            End Sub

        ' Docking is laid out from the last-added control back to the first. The title label
        ' therefore takes the top edge first, then the count label, then the top bar. The bottom
        ' bar takes the bottom edge before the log panel, which sits just above it. The grid and
        ' the loading label, added first, both fill the remaining space, and the loading label is
        ' brought to the front whenever it is shown.
        theForm.Controls.Add(table)
        theForm.Controls.Add(loadingLabel)
        theForm.Controls.Add(logPanel)
        theForm.Controls.Add(bottomBar)
        theForm.Controls.Add(topBar)
        theForm.Controls.Add(countInfoLabel)
        theForm.Controls.Add(titleLbl)


        ' DATA CACHE

        Dim allPackages As New List(Of WinGetService.WinGetPackage)       ' Software Updates
        ' Results of the last search. They are kept until the next search, so pressing Enter on an
        ' empty box returns to the updates list without refetching it.
        Dim allSearchResults As New List(Of WinGetService.WinGetPackage)  ' Software Search
        ' searchMode and optionalMode choose which list RefreshGrid shows, and whether
        ' GetPackageCommand builds install or upgrade commands. optionalMode wins when both are
        ' set.
        Dim searchMode As Boolean = False
        ' Filled on first use from GetOptionalDefaults and kept for the life of the form. Removals
        ' take entries out of it.
        Dim allOptional As New List(Of WinGetService.WinGetPackage)       ' Optional software
        Dim optionalMode As Boolean = False

        ' Recommended software offered in the optional list
        Dim GetOptionalDefaults As Func(Of List(Of WinGetService.WinGetPackage)) =
            Function()
                ' Every optional entry is marked as a search result with source "winget". Its
                ' Status therefore reads Installed or Not installed, and GetPackageCommand pins
                ' the source and adds ExtraArgs. For example, the x86 Java entry becomes "install
                ' --id ... --architecture x86 --source "winget" ...".
                Dim mk As Func(Of String, String, String, WinGetService.WinGetPackage) =
                    Function(nm, id, extra) New WinGetService.WinGetPackage With {
                        .Name = nm, .Id = id, .Source = "winget", .IsSearchResult = True, .ExtraArgs = extra}

                ' A new list of new package objects is built on every call. It is only called when
                ' allOptional is empty.
                Return New List(Of WinGetService.WinGetPackage) From {
                    mk("Microsoft Edge", "Microsoft.Edge", ""),
                    mk("Google Chrome", "Google.Chrome", ""),
                    mk("Mozilla Firefox", "Mozilla.Firefox", ""),
                    mk("Brave Web Browser", "Brave.Brave", ""),
                    mk("Adobe Reader", "Adobe.Acrobat.Reader.64-bit", ""),
                    mk("Oracle Java x86 8.0", "Oracle.JavaRuntimeEnvironment", "--architecture x86"),
                    mk("Oracle Java x64", "Oracle.JDK.26", ""),
                    mk("CCleaner", "Piriform.CCleaner", ""),
                    mk("Apple iTunes", "Apple.iTunes", ""),
                    mk("VLC Media Player", "VideoLAN.VLC", ""),
                    mk("LibreOffice", "TheDocumentFoundation.LibreOffice", ""),
                    mk("OpenOffice", "Apache.OpenOffice", ""),
                    mk("Windows PowerToys", "Microsoft.PowerToys", ""),
                    mk("Paint.NET", "dotPDN.PaintDotNet", ""),
                    mk("Microsoft Visual C++ 2017-2026 Redistributable x64", "Microsoft.VCRedist.2015+.x64", ""),
                    mk("Microsoft Visual C++ 2017-2026 Redistributable x86", "Microsoft.VCRedist.2015+.x86", "")
                }
            End Function


        ' REFRESH / ROWS / COUNT BADGE

        ' Repaint the table using the fetched packages after clearing it.
        Dim RefreshGrid As Action =
            Sub()
                ' Rebuilds every row from the active cached list: optional if optionalMode,
                ' otherwise search results if searchMode, otherwise the updates list.
                Dim source = If(optionalMode, allOptional,
                                If(searchMode, allSearchResults, allPackages))
                ' The text filter is off in search mode, because there the box holds the query
                ' that produced the results.
                Dim needle = If(searchMode, "", searchBox.Text.Trim().ToLowerInvariant())
                ' Hidden packages are filtered only in the updates list, and only while "Show
                ' hidden" is unticked.
                Dim filterHidden = Not searchMode AndAlso Not optionalMode AndAlso Not hideHiddenCheck.Checked

                ' Clearing the rows drops every tick. Callers that refresh after hiding or
                ' removing a package leave all rows unticked.
                table.Rows.Clear()
                For Each pkg In source

                    If filterHidden AndAlso pkg.Id IsNot Nothing AndAlso hidden.Contains(pkg.Id) Then Continue For

                    If needle.Length > 0 Then
                        ' Name and Id are joined with a space and compared lowercased. Typing
                        ' "edit" matches a package named "Text Editor" or with Id "Some.Editor". A
                        ' Nothing name or Id concatenates as empty text.
                        Dim g = (pkg.Name & " " & pkg.Id).ToLowerInvariant()
                        If g.IndexOf(needle, StringComparison.Ordinal) < 0 Then Continue For
                    End If

                    Dim idx = table.Rows.Add()
                    Dim row = table.Rows(idx)

                    ' Sel starts as a Boolean False, which is the type GetSelectedPackages checks
                    ' for.
                    row.Cells("Sel").Value = False
                    row.Cells("Name").Value = pkg.Name

                    ' Stash the package in the hidden Tag property, so clicks can get the rows data
                    row.Tag = pkg

                Next
                ' Resets "Select all" so it does not stay ticked over freshly added, unticked
                ' rows. Unchecking it also fires its handler, which writes False into every row
                ' again.
                If selectAllCheck.Checked Then selectAllCheck.Checked = False

            End Sub

        ' Updates the count label with the quantity of available package updates
        Dim UpdateCountLabel As Action =
            Sub()
                ' The count line only describes the updates list. Search and optional modes set
                ' their own text elsewhere.
                If searchMode OrElse optionalMode Then Return
                Dim hiddenCount = 0

                For Each pkg In allPackages
                    If pkg.Id IsNot Nothing AndAlso hidden.Contains(pkg.Id) Then hiddenCount += 1
                Next

                ' hiddenCount counts hidden IDs in the whole updates list, whether or not "Show
                ' hidden" is ticked. With 10 packages and 3 hidden the label reads "Available
                ' updates: 7 — 3 hidden"; with 5 packages all hidden it reads "Available updates:
                ' 0 — 5 hidden".
                Dim visible = allPackages.Count - hiddenCount
                Dim hiddenNote = If(hiddenCount > 0, " — " & hiddenCount & " hidden", "")

                If allPackages.Count = 0 Then
                    countInfoLabel.Text = "Available updates: 0 — everything is up to date"

                ElseIf visible = 0 Then
                    countInfoLabel.Text = "Available updates: 0" & hiddenNote

                Else
                    countInfoLabel.Text = "Available updates: " & visible & hiddenNote

                End If
                countInfoLabel.ForeColor = WinGetTheme.SubtleText

            End Sub


        ' Toggling "Show hidden" refilters the grid and recomputes the count line.
        AddHandler hideHiddenCheck.CheckedChanged,
            Sub(s, ev)
                RefreshGrid()
                UpdateCountLabel()
            End Sub


        ' PACKAGE MANIPULATION
        Dim packageActionRunning As Boolean = False

        ' busy
        Dim SetBusy As Action(Of Boolean) =
            Sub(busy As Boolean)
                ' The flag is read by the batch runner, the search handlers, the optional toggle,
                ' the context menu and double-click to refuse a second action. The controls below
                ' are disabled as well. Close, Show Log and Search stay enabled; the Search
                ' handlers check the flag instead.
                packageActionRunning = busy

                ' Disable action-button clicks
                updateSelectedBtn.Enabled = Not busy
                updateAllBtn.Enabled = Not busy
                reloadBtn.Enabled = Not busy

                ' Disable checkbox picking.

                selectAllCheck.Enabled = Not busy
                optionalCheck.Enabled = Not busy
                hideHiddenCheck.Enabled = Not busy
                searchBox.Enabled = Not busy
                theForm.UseWaitCursor = busy

            End Sub

        ' ── Load the list of available updates ───
        Dim LoadUpdatesAsync As Func(Of Task) =
            Async Function() As Task
                ' Busy is set before optionalCheck is unticked. The optional toggle's handler
                ' therefore exits at once, and the modes and title are reset directly here
                ' instead.
                SetBusy(True)
                If optionalCheck.Checked Then optionalCheck.Checked = False
                optionalMode = False
                searchMode = False
                titleLbl.Text = "Software Updates"
                countInfoLabel.Text = ""
                loadingLabel.Text = "Checking for Updates…"
                loadingLabel.Visible = True
                loadingLabel.BringToFront()

                CrashLog.Breadcrumb("winget upgrade (listing)")
                ' Item2 holds winget's output text for parsing. Item1 is compared with 0 below to
                ' detect a failed listing.
                Dim listing = Await WinGetService.RunAsync("upgrade --include-unknown --disable-interactivity")
                ' If the form closed while winget ran, nothing else is touched. The busy state is
                ' not cleared because the form is gone.
                If theForm.IsDisposed Then Return

                allPackages.Clear()
                ' The updates list is replaced entirely, so Updated flags from earlier batches are
                ' lost after a reload.
                allPackages.AddRange(WinGetService.ParseUpgrade(listing.Item2))
                RefreshGrid()
                loadingLabel.Visible = False

                ' The error line appears only when the list is empty and winget returned non-zero.
                ' A non-zero result that still parsed packages shows the normal count.
                If allPackages.Count = 0 AndAlso listing.Item1 <> 0 Then
                    countInfoLabel.Text = "winget didn't return a list"
                    countInfoLabel.ForeColor = Color.Firebrick
                Else
                    UpdateCountLabel()
                End If
                SetBusy(False)
            End Function

        ' ── Search the winget catalogue, then the Microsoft Store ───
        Dim RunSearchAsync As Func(Of String, Task) =
            Async Function(query As String) As Task
                ' Same start as LoadUpdatesAsync: busy first so unticking the optional list does
                ' nothing in its handler, then search mode on.
                SetBusy(True)
                If optionalCheck.Checked Then optionalCheck.Checked = False
                optionalMode = False
                searchMode = True
                titleLbl.Text = "Search Results"
                countInfoLabel.Text = ""
                loadingLabel.Text = "Searching…"
                loadingLabel.Visible = True
                loadingLabel.BringToFront()

                ' The query goes inside a quoted argument, so a quote in it must not end the argument
                Dim safeQuery As String = query.Replace("""", "")

                ' Double quotes are removed before formatting, so a query of my "app" becomes
                ' search "my app" with the rest of the fixed arguments.
                Dim found = Await WinGetService.RunAsync(String.Format("search ""{0}"" --accept-source-agreements --disable-interactivity", safeQuery))
                If theForm.IsDisposed Then Return

                allSearchResults.Clear()
                allSearchResults.AddRange(WinGetService.ParseSearch(found.Item2))

                ' The Microsoft Store source is queried only when the default search finds
                ' nothing. Its results are appended to the same list.
                If allSearchResults.Count = 0 Then
                    Dim storeFound = Await WinGetService.RunAsync(String.Format("search ""{0}"" --source msstore --accept-source-agreements --disable-interactivity", safeQuery))
                    If theForm.IsDisposed Then Return
                    allSearchResults.AddRange(WinGetService.ParseSearch(storeFound.Item2))
                End If

                RefreshGrid()
                loadingLabel.Visible = False

                If allSearchResults.Count = 0 Then
                    ' The message shows the query as typed, quotes included, not the
                    ' quote-stripped form sent to winget.
                    countInfoLabel.Text = "No packages found for """ & query & """"
                Else
                    countInfoLabel.Text = allSearchResults.Count & " result(s) for """ & query & """ — double-click (or tick + Update) to install"
                End If
                countInfoLabel.ForeColor = WinGetTheme.SubtleText
                SetBusy(False)
            End Function

        ' ── Build the winget command line for a package ───
        Dim GetPackageCommand As Func(Of WinGetService.WinGetPackage, Boolean, String) =
            Function(pkg As WinGetService.WinGetPackage, removing As Boolean) As String
                ' Uninstall always targets the package by Id, in any mode, with no silent or extra
                ' arguments.
                If removing Then Return String.Format("uninstall --id ""{0}"" --disable-interactivity --accept-source-agreements", pkg.Id)

                ' The mode is read at call time. A package from the search or optional list is
                ' installed; one from the updates list is upgraded.
                Dim verb = If(searchMode OrElse optionalMode, "install", "upgrade")
                Dim extra = If(String.IsNullOrEmpty(pkg.ExtraArgs), "", " " & pkg.ExtraArgs)

                ' Pin the source in the search and optional lists

                Dim sourceArg = If((searchMode OrElse optionalMode) AndAlso Not String.IsNullOrWhiteSpace(pkg.Source),
                                String.Format(" --source ""{0}""", pkg.Source), "")

                ' An updates-list package with Id A.B and no extra arguments produces: upgrade
                ' --id "A.B" --silent --disable-interactivity --accept-package-agreements
                ' --accept-source-agreements. No --source is added in that mode.
                Return String.Format("{0} --id ""{1}""{2}{3} --silent --disable-interactivity --accept-package-agreements --accept-source-agreements",
                                 verb, pkg.Id, extra, sourceArg)

            End Function

        ' ── Update, install or remove a batch of packages, one at a time ───
        Dim RunBatchAsync As Func(Of List(Of WinGetService.WinGetPackage), Boolean, Task) =
            Async Function(pkgs As List(Of WinGetService.WinGetPackage), removing As Boolean) As Task
                ' An empty or Nothing list, or a call while another batch runs, returns before
                ' SetBusy and before the Try. Busy state and the timer are left as they are.
                If pkgs Is Nothing OrElse pkgs.Count = 0 Then Return

                If packageActionRunning Then
                    countInfoLabel.Text = "An update is already running — please wait for it to finish."
                    countInfoLabel.ForeColor = Color.DarkOrange
                    Return
                End If

                SetBusy(True)
                countInfoLabel.Text = If(removing, "Removing…", If(searchMode OrElse optionalMode, "Installing…", "Updating…"))
                countInfoLabel.ForeColor = WinGetTheme.TextColor
                ' The timer starts before the first package so the sliding block moves even while
                ' winget prints nothing.
                updateAnimTimer.Start()

                Try
                    Try
                        ' removedCount and stillInstalledCount are only used for removals;
                        ' failedCount only for installs and updates.
                        Dim removedCount As Integer = 0
                        Dim stillInstalledCount As Integer = 0
                        Dim failedCount As Integer = 0
                        Dim verb As String = If(removing, "Removing", If(searchMode OrElse optionalMode, "Installing", "Updating"))

                        AppendLog("──────────────────────────────")
                        AppendLog(verb & " " & pkgs.Count & " package(s)…")

                        ' Real download percent reported by winget
                        Dim onPercent As Action(Of Integer) =
                            Sub(pct As Integer)
                                ' Called with winget's download percent. The state change and
                                ' repaint are queued to the UI thread, where the painter reads
                                ' them. Reaching 100 leaves the step unchanged, so a later phase
                                ' report is not overwritten.
                                Try
                                    If theForm.IsHandleCreated AndAlso Not theForm.IsDisposed Then
                                        theForm.BeginInvoke(New Action(
                                            Sub()
                                                activeDeterminate = True
                                                activePercent = Math.Max(0, Math.Min(100, pct))
                                                If activePercent < 100 Then activeStep = "dl"
                                                refreshGridAnimCells()
                                            End Sub))
                                    End If
                                Catch
                                End Try
                            End Sub

                        ' Phase change reported by winget (dl | install | verify)
                        Dim onPhase As Action(Of String) =
                            Sub(ph As String)
                                ' Called with a phase name. The painter tests for "install" and
                                ' "verify", and treats anything else as download.
                                Try
                                    If theForm.IsHandleCreated AndAlso Not theForm.IsDisposed Then
                                        theForm.BeginInvoke(New Action(
                                            Sub()
                                                activeStep = ph
                                                refreshGridAnimCells()
                                            End Sub))
                                    End If
                                Catch
                                End Try
                            End Sub

                        ' Packages run strictly one after another; each await finishes before the
                        ' next package starts.
                        For Each pkg In pkgs
                            ' This package's row now draws the progress bar. Percent and step
                            ' start over as an indeterminate download.
                            activePkgId = pkg.Id
                            activePercent = 0
                            activeDeterminate = False
                            activeStep = "dl"
                            refreshGridAnimCells()
                            AppendLog("→ " & pkg.Name & " (" & pkg.Id & ")")
                            CrashLog.Breadcrumb(verb & " " & pkg.Id)

                            ' Watch winget's output for a line that says the install already finished
                            Dim sawComplete As Boolean = False
                            ' Built per package, so sawComplete only reflects this package's
                            ' output. Every line is also copied to the log.
                            Dim onLine As Action(Of String) =
                                Sub(t As String)
                                    If Not sawComplete AndAlso IndicatesInstallComplete(t) Then sawComplete = True
                                    AppendLog(t)
                                End Sub

                            ' Runs before the winget command. The names it returns are only
                            ' logged.
                            Dim closedApps As List(Of String) = Await WinGetService.CloseBlockingAppsAsync(pkg)
                            If closedApps.Count > 0 Then AppendLog("   closed " & String.Join(", ", closedApps) & " so it can be updated")
                            ' Returning from inside the Try still runs the Finally block below,
                            ' which stops the timer and clears busy.
                            If theForm.IsDisposed Then Return

                            ' Taken before winget starts and passed to WaitForInstallersIdleAsync
                            ' further down, which waits against this earlier snapshot.
                            Dim installersBefore As HashSet(Of Integer) = WinGetService.SnapshotInstallers()
                            CrashLog.Breadcrumb("winget " & GetPackageCommand(pkg, removing))

                            ' The ConPty runner is tried first. Item1 False means it could not
                            ' run, and the same command then goes through RunStreamingAsync with
                            ' the same callbacks. The exit code comes from whichever runner ran.
                            Dim conPtyResult = Await WingetConPty.TryRunAsync(GetPackageCommand(pkg, removing), onPercent, onPhase, onLine)
                            Dim exitCode As Integer = conPtyResult.Item2
                            If Not conPtyResult.Item1 Then
                                exitCode = (Await WinGetService.RunStreamingAsync(GetPackageCommand(pkg, removing), onPercent, onPhase, onLine)).Item1
                            End If
                            If theForm.IsDisposed Then Return

                            ' Without a completion line in the output, the row switches to the
                            ' green "Installing…" block and the loop waits for installers before
                            ' judging the result.
                            If Not sawComplete Then
                                activeStep = "install"
                                activeDeterminate = False
                                refreshGridAnimCells()
                                AppendLog("   waiting for the installer to finish…")
                                Await WinGetService.WaitForInstallersIdleAsync(installersBefore)
                                If theForm.IsDisposed Then Return
                            End If

                            ' An install or update that exits with an error, and printed no line that it
                            ' finished, failed. A removal is checked by IsInstalledAsync below.
                            Dim failed As Boolean = Not removing AndAlso exitCode <> 0 AndAlso Not sawComplete
                            ' A non-zero exit code with no completion line counts as failed. A
                            ' non-zero exit alongside "No applicable upgrade found" counts as
                            ' done. Removals never count here.
                            If failed Then failedCount += 1
                            AppendLog(If(failed, "   ✗ " & pkg.Name & " failed (winget exit code " & exitCode & ")", "   ✓ " & pkg.Name & If(removing, " removed", " done")))

                            ' For a removal, winget's exit code is not used; IsInstalledAsync
                            ' decides whether it worked. The row shows "Checking…" meanwhile.
                            If removing Then
                                activeStep = "verify"
                                activeDeterminate = False
                                refreshGridAnimCells()
                                Dim stillInstalled As Boolean = Await WinGetService.IsInstalledAsync(pkg.Id)
                                If theForm.IsDisposed Then Return
                                If stillInstalled Then
                                    stillInstalledCount += 1
                                    AppendLog("   ! " & pkg.Name & " is still installed — the uninstaller may have been cancelled")
                                Else
                                    removedCount += 1
                                    ' A confirmed removal drops the package from all three caches,
                                    ' so it disappears from whichever list RefreshGrid shows after
                                    ' the batch.
                                    allPackages.Remove(pkg)
                                    allOptional.Remove(pkg)
                                    allSearchResults.Remove(pkg)
                                End If
                            End If

                            ' A package that did not fail is marked Updated. Its Status cell then reads
                            ' Updated or Installed.
                            If Not removing AndAlso Not failed Then pkg.Updated = True
                            ' Clearing the active Id makes the row fall back to the arrow and
                            ' version. The repaint also redraws Status with the new Updated flag.
                            activePkgId = Nothing
                            activeStep = ""
                            activeDeterminate = False
                            refreshGridAnimCells()

                            ' Short pause between packages. The form is checked again afterwards
                            ' because it may have closed during the pause.
                            Await Task.Delay(300)
                            If theForm.IsDisposed Then Return
                        Next

                        ' Runs after the last package. The Finally repeats the same reset, so this
                        ' matters only for the order of the summary messages.
                        activePkgId = Nothing
                        activeStep = ""
                        activeDeterminate = False
                        updateAnimTimer.Stop()
                        refreshGridAnimCells()
                        AppendLog("Finished — " & pkgs.Count & " package(s) processed.")

                        ' Only removals rebuild the grid, since only they change the caches. After
                        ' updates the rows stay put and show their new Status until Reload.
                        If removing Then
                            RefreshGrid()
                            If stillInstalledCount = 0 Then
                                countInfoLabel.Text = "Removed " & removedCount & " package(s)."
                                countInfoLabel.ForeColor = WinGetTheme.SubtleText
                            Else
                                countInfoLabel.Text = "Removed " & removedCount & " — " & stillInstalledCount & " still installed. See Show Log."
                                countInfoLabel.ForeColor = Color.DarkOrange
                            End If
                        Else
                            ' With 5 packages of which 1 failed in the updates list, this reads
                            ' "Updated 4 package(s) — 1 failed, see Show Log. click Reload to
                            ' refresh the list." in orange.
                            countInfoLabel.Text = If(searchMode OrElse optionalMode, "Installed ", "Updated ") & (pkgs.Count - failedCount) & " package(s) — " & If(failedCount > 0, failedCount & " failed, see Show Log. ", "") & "click Reload to refresh the list."
                            countInfoLabel.ForeColor = If(failedCount > 0, Color.DarkOrange, WinGetTheme.SubtleText)
                        End If

                    Catch ex As Exception
                        ' Any exception inside the loop is recorded through CrashLog and
                        ' summarised in the log and the count line. Errors while reporting it are
                        ' ignored.
                        CrashLog.RecordHandled("WinGet " & If(removing, "uninstall", "update"), ex)
                        Try
                            AppendLog("✗ " & ex.GetType().Name & ": " & ex.Message)
                            AppendLog("Written to " & CrashLog.CrashLogPath)
                            countInfoLabel.Text = "Something went wrong — see Show Log, and IXRORIOCrash.log."
                            countInfoLabel.ForeColor = Color.DarkOrange
                        Catch
                        End Try
                    End Try
                Finally
                    ' Runs on every exit from the Try, including the early Returns after the form
                    ' closed. The UI calls are wrapped because the form may already be disposed.
                    activePkgId = Nothing
                    activeStep = ""
                    activeDeterminate = False
                    Try
                        updateAnimTimer.Stop()
                        refreshGridAnimCells()
                        SetBusy(False)
                    Catch
                    End Try
                End Try
            End Function

        ' Ticked packages in the grid
        Dim GetSelectedPackages As Func(Of List(Of WinGetService.WinGetPackage)) =
            Function()
                ' Collects ticked rows in grid order. A cell value that is not a Boolean counts as
                ' unticked, and rows without a package or with a blank Id are skipped.
                Dim picked As New List(Of WinGetService.WinGetPackage)
                For Each row As DataGridViewRow In table.Rows
                    Dim cellValue As Object = row.Cells("Sel").Value
                    Dim isTicked As Boolean = TypeOf cellValue Is Boolean AndAlso CBool(cellValue)
                    If isTicked Then
                        Dim pkg = TryCast(row.Tag, WinGetService.WinGetPackage)
                        If pkg IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(pkg.Id) Then picked.Add(pkg)
                    End If
                Next
                Return picked
            End Function

        ' Every package shown in the grid
        Dim GetAllGridPackages As Func(Of List(Of WinGetService.WinGetPackage)) =
            Function()
                ' Only rows currently in the grid are returned. "Update all" therefore skips
                ' hidden packages and anything excluded by the live text filter.
                Dim shown As New List(Of WinGetService.WinGetPackage)
                For Each row As DataGridViewRow In table.Rows
                    Dim pkg = TryCast(row.Tag, WinGetService.WinGetPackage)
                    If pkg IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(pkg.Id) Then shown.Add(pkg)
                Next
                Return shown
            End Function


        ' ── Software Search ───────────────────
        AddHandler searchBox.TextChanged,
            Sub(s, ev)
                ' In the updates and optional lists each keystroke refilters the grid. In search
                ' mode typing changes nothing until Enter or Search is pressed.
                If Not searchMode Then RefreshGrid()
            End Sub
        ' ENTER
        AddHandler searchBox.KeyDown,
            Async Sub(s, ev)

                If ev.KeyCode = Keys.Enter Then

                    ' Marking the key handled and suppressing it stops the Enter key from going on
                    ' to the text box.
                    ev.Handled = True
                    ev.SuppressKeyPress = True

                    ' One search at a time
                    If packageActionRunning Then Exit Sub

                    Dim searchText As String = searchBox.Text.Trim()

                    ' Empty search 
                    ' Return to the installed packages list, if on search list
                    If searchText.Length = 0 Then

                        ' An empty Enter in search mode goes back to the cached updates list
                        ' without calling winget. In the other lists it does nothing.
                        If searchMode Then
                            searchMode = False
                            titleLbl.Text = "Software Updates"
                            RefreshGrid()
                            ' Restore the normal update summary line
                            UpdateCountLabel()
                            countInfoLabel.ForeColor = WinGetTheme.SubtleText
                        End If
                        Exit Sub

                    End If


                    ' SEARCH
                    Await RunSearchAsync(searchText)

                End If
            End Sub

        ' ── Search button ───
        AddHandler btnSearch.Click,
                    Async Sub(s, ev)
                        ' Runs the same search as Enter, except that an empty box only focuses the
                        ' box and shows a hint, and does not leave search mode.
                        If Not packageActionRunning Then
                            If searchBox.Text.Trim.Length = 0 Then
                                searchBox.Focus()
                                countInfoLabel.Text = "Type something to search the winget catalogue, then click Search."
                                countInfoLabel.ForeColor = WinGetTheme.SubtleText
                            Else
                                Await RunSearchAsync(searchBox.Text.Trim)
                            End If
                        End If
                    End Sub


        ' ── Select all ───
        AddHandler selectAllCheck.CheckedChanged,
            Sub(s, ev)

                ' Writes the checkbox state into every row in the grid, so only rows passing the
                ' current filters get ticked.
                For Each row As DataGridViewRow In table.Rows

                    row.Cells("Sel").Value = selectAllCheck.Checked

                Next

            End Sub


        ' ── Optional list toggle ──────────────
        AddHandler optionalCheck.CheckedChanged,
            Sub(s, ev)

                ' Ignored while a batch, load or search runs. Busy state is set before
                ' LoadUpdatesAsync and RunSearchAsync untick this box, so their reset does not run
                ' this handler's body.
                If packageActionRunning Then Exit Sub ' do nothing busy
                optionalMode = optionalCheck.Checked
                If optionalMode Then

                    searchMode = False

                    ' The default list is loaded only the first time, so packages removed from it
                    ' stay gone until the form is reopened.
                    If allOptional.Count = 0 Then allOptional.AddRange(GetOptionalDefaults())

                    titleLbl.Text = "Optional Software"
                    updateAllBtn.Text = ChrW(&H2B07) & "  Install all"
                    updateSelectedBtn.Text = ChrW(&H2B07) & "  Install selected"

                    RefreshGrid()

                    countInfoLabel.Text = "Optional software — tick items and click Install selected to install"
                    countInfoLabel.ForeColor = WinGetTheme.SubtleText


                Else

                    titleLbl.Text = "Software Updates"
                    updateAllBtn.Text = ChrW(&H2B07) & "  Update all"
                    updateSelectedBtn.Text = ChrW(&H2B07) & "  Update selected"

                    RefreshGrid()

                    UpdateCountLabel()
                    countInfoLabel.ForeColor = WinGetTheme.SubtleText

                End If

            End Sub


        ' ── Reload ───────────────────────────
        AddHandler reloadBtn.Click,
            Async Sub(s, ev)
                ' Refetches the updates list and resets the view to it, replacing any search or
                ' optional view.
                Await LoadUpdatesAsync()
            End Sub


        ' ── Log ───────────────────────────
        AddHandler logBtn.Click,
            Sub(s, ev)
                ' Only visibility changes; the log keeps collecting while hidden. Showing it
                ' scrolls to the newest line.
                logPanel.Visible = Not logPanel.Visible
                logBtn.Text = ChrW(&H2261) & If(logPanel.Visible, "  Hide Log", "  Show Log")
                If logPanel.Visible Then
                    logBox.SelectionStart = logBox.TextLength
                    logBox.ScrollToCaret()
                End If
            End Sub


        '  ── Close Btn
        AddHandler closeBtn.Click,
            Sub(s, ev)
                theForm.Close()
            End Sub


        ' ── Update all / Update selected ───
        AddHandler updateAllBtn.Click,
            Async Sub(s, ev)
                ' Batches every package in the grid. It installs or upgrades depending on the mode
                ' when each command is built.
                Await RunBatchAsync(GetAllGridPackages(), False)
            End Sub

        AddHandler updateSelectedBtn.Click,
            Async Sub(s, ev)
                ' Nothing is run when no rows are ticked; the count line asks for a tick instead.
                Dim selected = GetSelectedPackages()
                If selected.Count = 0 Then
                    countInfoLabel.Text = "Tick at least one package, then Update selected"
                    countInfoLabel.ForeColor = Color.Firebrick
                    Exit Sub
                End If
                Await RunBatchAsync(selected, False)
            End Sub


        ' ── Context menu ───────────────────────────────

        Dim ctxMenu As New ContextMenuStrip()
        ' The item texts and visibility are rewritten for each right-click in the MouseDown
        ' handler below.
        Dim ctxUpdateBtn As New ToolStripMenuItem("Update this package")
        Dim ctxUninstallBtn As New ToolStripMenuItem("Uninstall…")
        Dim ctxHideBtn As New ToolStripMenuItem("Hide from updates")
        Dim ctxShowBtn As New ToolStripMenuItem("Show in updates again")

        ctxMenu.Items.Add(ctxUpdateBtn)
        ctxMenu.Items.Add(New ToolStripSeparator())
        ctxMenu.Items.Add(ctxHideBtn)
        ctxMenu.Items.Add(ctxShowBtn)
        ctxMenu.Items.Add(New ToolStripSeparator())
        ctxMenu.Items.Add(ctxUninstallBtn)

        ctxMenu.BackColor = WinGetTheme.PanelBack
        ctxMenu.ForeColor = WinGetTheme.TextColor
        ctxMenu.ShowImageMargin = False
        For Each mi As ToolStripItem In ctxMenu.Items
            mi.BackColor = WinGetTheme.PanelBack
            mi.ForeColor = WinGetTheme.TextColor
        Next

        ' The row the right-click was on.
        Dim ctxPkg As WinGetService.WinGetPackage = Nothing

        ' Right-click only. The clicked row becomes the sole selection, and its package is stored
        ' for the menu item handlers.
        AddHandler table.MouseDown,
            Sub(s, ev)
                If ev.Button <> MouseButtons.Right Then Exit Sub
                Dim hit = table.HitTest(ev.X, ev.Y)
                If hit.RowIndex < 0 Then Exit Sub

                table.ClearSelection()
                table.Rows(hit.RowIndex).Selected = True

                ' ctxPkg is overwritten on every right-click on a row, including with Nothing for
                ' a row without a package. It keeps its value after the menu closes.
                ctxPkg = TryCast(table.Rows(hit.RowIndex).Tag, WinGetService.WinGetPackage)
                If ctxPkg Is Nothing OrElse String.IsNullOrWhiteSpace(ctxPkg.Id) Then Exit Sub

                ' Uninstall, Hide and Show appear only in the updates list. In search or optional
                ' lists the menu offers just install.
                Dim inUpdates = Not searchMode AndAlso Not optionalMode
                ctxUpdateBtn.Text = If(inUpdates, "Update this package", "Install this package")

                ' Uninstall only from the installed Updates list.
                ctxUninstallBtn.Visible = inUpdates
                ' Items are disabled when the menu opens during a batch. The Update and Uninstall
                ' handlers also recheck the busy flag when clicked.
                ctxUpdateBtn.Enabled = Not packageActionRunning
                ctxUninstallBtn.Enabled = Not packageActionRunning
                ' Hide / Show are only meaningful in the installed Updates list.
                Dim isHidden = hidden.Contains(ctxPkg.Id)
                ' Exactly one of Hide or Show is visible in the updates list, chosen by whether
                ' the Id is in the current hidden set.
                ctxHideBtn.Visible = inUpdates AndAlso Not isHidden
                ctxShowBtn.Visible = inUpdates AndAlso isHidden
                ctxHideBtn.Enabled = Not packageActionRunning
                ctxShowBtn.Enabled = Not packageActionRunning

                ctxMenu.Show(table, ev.Location)
            End Sub

        AddHandler ctxUpdateBtn.Click,
            Async Sub(s, ev)
                ' Runs a one-package batch for the right-clicked package, with the same
                ' install-or-upgrade choice as the other buttons.
                If ctxPkg Is Nothing OrElse packageActionRunning Then Exit Sub
                Await RunBatchAsync(New List(Of WinGetService.WinGetPackage) From {ctxPkg}, False)
            End Sub

        AddHandler ctxHideBtn.Click,
            Sub(s, ev)
                If ctxPkg Is Nothing Then Exit Sub
                ' After changing the stored hidden list, the local snapshot is reread, so the
                ' painter, RefreshGrid and UpdateCountLabel all see the change.
                WinGetHidden.Hide(ctxPkg.Id)
                hidden = WinGetHidden.Ids()
                RefreshGrid()
                UpdateCountLabel()
            End Sub
        AddHandler ctxShowBtn.Click,
            Sub(s, ev)
                If ctxPkg Is Nothing Then Exit Sub
                WinGetHidden.Unhide(ctxPkg.Id)
                hidden = WinGetHidden.Ids()
                RefreshGrid()
                UpdateCountLabel()
            End Sub


        ' ── Context menu: uninstall package ──
        AddHandler ctxUninstallBtn.Click,
            Async Sub(s, ev)
                If ctxPkg Is Nothing OrElse packageActionRunning Then Exit Sub

                ' No is the default button, so pressing Enter on the dialog does not uninstall.
                Dim confirm = MessageBox.Show(theForm,
                    "Uninstall " & ctxPkg.Name & "?" & vbCrLf & vbCrLf &
                    ctxPkg.Id & vbCrLf & vbCrLf &
                    "This removes the program from this computer. Some uninstallers ask their " &
                    "own questions and will open a window of their own.",
                    "Uninstall package", MessageBoxButtons.YesNo, MessageBoxIcon.Warning,
                    MessageBoxDefaultButton.Button2)

                ' Uninstall runs as a one-package batch with removing set to True, which adds the
                ' IsInstalledAsync check.
                If confirm = DialogResult.Yes Then Await RunBatchAsync(New List(Of WinGetService.WinGetPackage) From {ctxPkg}, True)

            End Sub


        ' ── Row double-click ───
        AddHandler table.CellDoubleClick,
            Async Sub(s, ev)

                ' Double-clicking any cell of a package row, the checkbox included, starts a
                ' one-package install or upgrade without confirmation.
                If ev.RowIndex < 0 OrElse packageActionRunning Then Exit Sub

                Dim pkg = TryCast(table.Rows(ev.RowIndex).Tag, WinGetService.WinGetPackage)
                If pkg Is Nothing OrElse String.IsNullOrWhiteSpace(pkg.Id) Then Exit Sub

                ' Update actions
                Await RunBatchAsync(New List(Of WinGetService.WinGetPackage) From {pkg}, False)

            End Sub


        ' ── Load the updates once the form is on screen ───
        AddHandler theForm.Shown,
            Async Sub(s, ev)
                ' The dark title bar is applied again once shown, then the first update listing
                ' starts.
                ThemeManager.ApplyDarkTitleBar(theForm, WinGetTheme.IsDark)
                Await LoadUpdatesAsync()
            End Sub

        ' ── Themed native title bar ─
        AddHandler theForm.HandleCreated,
            Sub(s, ev)
                ' Runs each time the native window is created, so the title bar matches the theme
                ' from the start.
                ThemeManager.ApplyDarkTitleBar(theForm, WinGetTheme.IsDark)
            End Sub

        ' The log box colours are set again after ApplyToForm, so it ends with these colours
        ' whatever that call changed.
        WinGetTheme.ApplyToForm(theForm)
        logBox.BackColor = If(WinGetTheme.IsDark, Color.FromArgb(24, 24, 26), Color.FromArgb(250, 250, 250))
        logBox.ForeColor = WinGetTheme.TextColor

    End Sub


    ' ── Grid helpers ────────────────────────────────────────────────────────
    Private Shared Function NewCol(ByVal name As String, ByVal header As String, ByVal width As Integer) As DataGridViewTextBoxColumn
        ' Builds a named text column with a header and a starting width. Callers mark it
        ' read-only, and the grid's Fill mode later resizes it.
        Dim c As New DataGridViewTextBoxColumn()
        c.Name = name
        c.HeaderText = header
        c.Width = width
        Return c
    End Function

    ''' <summary>
    ''' Turn on double buffering for a data grid view
    ''' </summary>
    ''' <param name="g"></param>
    Private Shared Sub EnableGridDoubleBuffer(ByVal g As DataGridView)
        ' DoubleBuffered is not public on DataGridView, so it is set by reflection. If the
        ' property is not found or setting it throws, the grid simply keeps its default painting.
        Try
            Dim p = GetType(DataGridView).GetProperty("DoubleBuffered",
                      Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If p IsNot Nothing Then p.SetValue(g, True, Nothing)
        Catch
        End Try
    End Sub

#End Region

End Class
