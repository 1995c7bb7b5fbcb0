''' <summary>
''' Supplies a dark/light colour palette and paints it onto WinForms control trees. Every colour
''' property re-reads IsDark on each access, so nothing is cached and each Apply call uses whichever
''' mode is current. ApplyToForm calls Apply, which styles one control by type, hands any
''' DataGridView to ThemeGrid, then recurses into children. The form's own colours are set last,
''' after the walk.
''' </summary>
Module WinGetTheme
    ' The palette defers to ThemeManager.Current so every form follows the
    ' active dark/light choice.

    Public ReadOnly Property IsDark As Boolean
        Get
            ' Read fresh on every call, so a mode change shows up the next time any palette
            ' property is read.
            Return ThemeManager.Current.IsDark
        End Get
    End Property

    Public ReadOnly Property FormBack As Color
        Get
            Return If(IsDark, Color.FromArgb(28, 28, 30), Color.White)
        End Get
    End Property

    Public ReadOnly Property PanelBack As Color
        Get
            Return If(IsDark, Color.FromArgb(32, 32, 34), Color.White)
        End Get
    End Property

    Public ReadOnly Property CardBack As Color
        Get
            Return If(IsDark, Color.FromArgb(40, 40, 43), Color.White)
        End Get
    End Property

    Public ReadOnly Property InputBack As Color
        Get
            Return If(IsDark, Color.FromArgb(50, 50, 53), Color.White)
        End Get
    End Property

    Public ReadOnly Property TextColor As Color
        Get
            Return If(IsDark, Color.FromArgb(238, 238, 240), Color.FromArgb(20, 20, 20))
        End Get
    End Property

    Public ReadOnly Property SubtleText As Color
        Get
            Return If(IsDark, Color.FromArgb(160, 160, 165), Color.FromArgb(120, 120, 120))
        End Get
    End Property

    Public ReadOnly Property Accent As Color
        Get
            ' Accent differs per mode while AccentText stays white in both, so text on an accent
            ' fill keeps contrast either way.
            Return If(IsDark, Color.FromArgb(76, 160, 255), Color.FromArgb(0, 120, 212))
        End Get
    End Property

    Public ReadOnly Property AccentText As Color
        Get
            Return Color.White
        End Get
    End Property

    Public ReadOnly Property GridAltRow As Color
        Get
            Return If(IsDark, Color.FromArgb(36, 36, 39), Color.FromArgb(249, 249, 251))
        End Get
    End Property

    Public ReadOnly Property GridSelection As Color
        Get
            Return If(IsDark, Color.FromArgb(45, 70, 110), Color.FromArgb(235, 243, 252))
        End Get
    End Property

    Public ReadOnly Property BorderColor As Color
        Get
            Return If(IsDark, Color.FromArgb(64, 64, 68), Color.FromArgb(210, 210, 210))
        End Get
    End Property

    Public ReadOnly Property ButtonBack As Color
        Get
            Return If(IsDark, Color.FromArgb(52, 52, 56), Color.White)
        End Get
    End Property

    Public ReadOnly Property TrackColor As Color
        Get
            Return If(IsDark, Color.FromArgb(64, 64, 68), Color.FromArgb(224, 224, 228))
        End Get
    End Property

    ''' <summary>
    ''' Walk the control tree and apply the active theme palette to every
    ''' control.
    ''' </summary>
    Public Sub Apply(ByVal c As Control)
        If c Is Nothing Then Return

        ' The type tests run top to bottom and the first match wins; FlowLayoutPanel and
        ' TableLayoutPanel derive from Panel, and that branch sets the same colours as the
        ' fallback.
        If TypeOf c Is DataGridView Then
            ThemeGrid(DirectCast(c, DataGridView))
        ElseIf TypeOf c Is Button Then
            Dim b = DirectCast(c, Button)
            ' Flat style is required for FlatAppearance.BorderColor to be drawn at all.
            b.FlatStyle = FlatStyle.Flat
            b.FlatAppearance.BorderColor = BorderColor
            b.BackColor = ButtonBack
            b.ForeColor = TextColor
        ElseIf TypeOf c Is TextBox Then
            c.BackColor = InputBack
            c.ForeColor = TextColor
        ElseIf TypeOf c Is Label OrElse TypeOf c Is CheckBox OrElse TypeOf c Is RadioButton Then
            c.ForeColor = TextColor
            ' A transparent back lets the parent's PanelBack or FormBack show behind the text.
            c.BackColor = Color.Transparent
        ElseIf TypeOf c Is Panel OrElse TypeOf c Is FlowLayoutPanel OrElse TypeOf c Is TableLayoutPanel Then
            c.BackColor = PanelBack
            c.ForeColor = TextColor
        Else
            c.BackColor = PanelBack
            c.ForeColor = TextColor
        End If

        ' Runs for every control, grids included, so a DataGridView's own child controls such as
        ' scrollbars also reach the fallback branch.
        For Each child As Control In c.Controls
            Apply(child)
        Next
    End Sub

    ''' <summary>Apply the active theme palette to a Form + every descendant control.</summary>
    Public Sub ApplyToForm(ByVal f As Form)
        If f Is Nothing Then Return
        ' A Form falls into Apply's fallback branch and first gets PanelBack; the next lines
        ' overwrite it, e.g. in dark mode (32,32,34) becomes (28,28,30).
        Apply(f)
        f.BackColor = FormBack
        f.ForeColor = TextColor
    End Sub

    ''' <summary>Apply grid styling using the live theme palette.</summary>
    Public Sub ThemeGrid(ByVal g As DataGridView)
        g.BackgroundColor = CardBack
        g.GridColor = BorderColor
        ' Without this, the system visual style draws the headers and the header colours below are
        ' ignored.
        g.EnableHeadersVisualStyles = False
        g.ColumnHeadersDefaultCellStyle.BackColor = PanelBack
        g.ColumnHeadersDefaultCellStyle.ForeColor = TextColor
        ' Builds a new bold Font from the grid's current font on every call.
        g.ColumnHeadersDefaultCellStyle.Font = New Font(g.Font, FontStyle.Bold)
        ' Header selection colours match the normal ones, so selecting a column leaves its header
        ' unhighlighted.
        g.ColumnHeadersDefaultCellStyle.SelectionBackColor = PanelBack
        g.ColumnHeadersDefaultCellStyle.SelectionForeColor = TextColor
        g.DefaultCellStyle.BackColor = CardBack
        g.DefaultCellStyle.ForeColor = TextColor
        g.DefaultCellStyle.SelectionBackColor = GridSelection
        g.DefaultCellStyle.SelectionForeColor = TextColor
        ' Row styles take precedence over DefaultCellStyle, so both are set to the same values.
        g.RowsDefaultCellStyle.BackColor = CardBack
        g.RowsDefaultCellStyle.ForeColor = TextColor
        ' Alternating style applies to odd-indexed rows (1, 3, ...), striping them against
        ' CardBack.
        g.AlternatingRowsDefaultCellStyle.BackColor = GridAltRow
        g.AlternatingRowsDefaultCellStyle.ForeColor = TextColor
    End Sub

End Module
