' Applies a light or dark palette to WinForms windows and context menus and keeps them in step
' when the setting changes. Register stores a weak reference to each target and styles it at once.
' ReloadFromSettings picks the palette from UptimeStore.DarkMode, restyles every live registered
' target, then raises ThemeChanged. Each control is styled by its type plus a role string read
' from its Tag, and the Static role opts a control out. Every styling method reads Current at call
' time, so Current must be set before anything is styled.
Imports System.Runtime.InteropServices

Friend Module ThemeManager

    ''' <summary>
    ''' Raised only after RestyleAll has finished, so handlers already see the new Current and
    ''' restyled controls.
    ''' </summary>
    Friend Event ThemeChanged()

    ''' <summary>
    ''' SetTextStatus maps these to text-colour roles, and Neutral clears the role.
    ''' </summary>
    Friend Enum StatusKind
        Neutral
        Success
        Warning
        Danger
    End Enum

    ''' <summary>
    ''' Role strings that callers put in a control's Tag; the private constructor keeps the class
    ''' from being instantiated.
    ''' </summary>
    Friend NotInheritable Class ThemeRole
        Friend Const Accent As String = "theme:accent"
        Friend Const Danger As String = "theme:danger"
        Friend Const Success As String = "theme:success"
        Friend Const Warning As String = "theme:warning"
        Friend Const Card As String = "theme:card"
        Friend Const Heading As String = "theme:heading"
        Friend Const TextSuccess As String = "theme:textsuccess"
        Friend Const TextWarning As String = "theme:textwarning"
        Friend Const TextDanger As String = "theme:textdanger"
        Friend Const Accented As String = "theme:accenttext"
        Friend Const Muted As String = "theme:muted"
        ''' <summary>
        ''' Controls tagged Static are skipped entirely by Style, while menu items tagged Static
        ''' still get their BackColor set and only keep their ForeColor.
        ''' </summary>
        Friend Const [Static] As String = "theme:static"

        Private Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Attribute id passed to DwmSetWindowAttribute, with value 1 for a dark title bar and 0 for a
    ''' light one.
    ''' </summary>
    Private Const DWMWA_USE_IMMERSIVE_DARK_MODE As Integer = 20

    <DllImport("dwmapi.dll", ExactSpelling:=True)>
    Private Function DwmSetWindowAttribute(hwnd As IntPtr,
                                           attribute As Integer,
                                           ByRef value As Integer,
                                           size As Integer) As Integer
    End Function

    ''' <summary>
    ''' Weak references keep closed forms and menus from being held alive by registration; dead or
    ''' disposed entries are removed lazily by Prune.
    ''' </summary>
    Private ReadOnly _windows As New List(Of WeakReference(Of Form))
    Private ReadOnly _menus As New List(Of WeakReference(Of ContextMenuStrip))

    ''' <summary>
    ''' Light until Initialize or ReloadFromSettings changes it.
    ''' </summary>
    Friend Property Current As Theme = Theme.LightTheme

    ''' <summary>
    ''' Sets the palette without restyling or raising ThemeChanged, so it should run before any
    ''' window is registered.
    ''' </summary>
    Friend Sub Initialize()
        Current = If(UptimeStore.DarkMode, Theme.DarkTheme, Theme.LightTheme)
    End Sub

    Friend Function ReloadFromSettings() As Boolean
        Dim preferred = If(UptimeStore.DarkMode, Theme.DarkTheme, Theme.LightTheme)
        ' The comparison is by reference, so nothing is restyled and no event fires when the same
        ' palette object is already current.
        If preferred Is Current Then Return False

        Current = preferred
        RestyleAll()
        RaiseEvent ThemeChanged()
        Return True
    End Function

    ''' <summary>
    ''' Pruning first stops the list growing with dead entries. Registering the same form twice adds
    ''' a second entry, and that form is then restyled twice per change.
    ''' </summary>
    Friend Sub Register(window As Form)
        Prune()
        _windows.Add(New WeakReference(Of Form)(window))
        ApplyToWindow(window)
    End Sub

    Friend Sub Register(menu As ContextMenuStrip)
        Prune()
        _menus.Add(New WeakReference(Of ContextMenuStrip)(menu))
        StyleContextMenu(menu)
    End Sub

    ''' <summary>
    ''' TryGetTarget and IsDisposed are checked again after Prune because a target can be collected
    ''' or disposed between the two steps.
    ''' </summary>
    Private Sub RestyleAll()
        Prune()

        For Each reference In _windows
            Dim window As Form = Nothing
            If reference.TryGetTarget(window) AndAlso Not window.IsDisposed Then
                ApplyToWindow(window)
            End If
        Next

        For Each reference In _menus
            Dim menu As ContextMenuStrip = Nothing
            If reference.TryGetTarget(menu) AndAlso Not menu.IsDisposed Then
                StyleContextMenu(menu)
            End If
        Next
    End Sub

    Private Sub Prune()
        _windows.RemoveAll(Function(reference)
                               Dim window As Form = Nothing
                               Return Not reference.TryGetTarget(window) OrElse window.IsDisposed
                           End Function)

        _menus.RemoveAll(Function(reference)
                             Dim menu As ContextMenuStrip = Nothing
                             Return Not reference.TryGetTarget(menu) OrElse menu.IsDisposed
                         End Function)
    End Sub

    ''' <summary>
    ''' Title bar first, then the form's own colours, then all descendants, then Refresh to repaint.
    ''' A form passed here without Register is styled once but not updated on later theme changes.
    ''' </summary>
    Friend Sub ApplyToWindow(window As Form)
        ApplyDarkTitleBar(window, Current.IsDark)
        window.BackColor = Current.WindowBack
        window.ForeColor = Current.TextPrimary
        ApplyToChildren(window)
        window.Refresh()
    End Sub

    ''' <summary>
    ''' Depth-first. It recurses into every child, including children of Static controls, because
    ''' Style only skips the tagged control itself.
    ''' </summary>
    Private Sub ApplyToChildren(parent As Control)
        For Each child As Control In parent.Controls
            Style(child)
            ApplyToChildren(child)
        Next
    End Sub

    ''' <summary>
    ''' A Tag that is Nothing or not a String gives an empty role, which falls to the default
    ''' branches.
    ''' </summary>
    Private Function RoleOf(control As Control) As String
        Dim role As String = TryCast(control.Tag, String)
        Return If(role, String.Empty)
    End Function

    Private Sub Style(control As Control)
        Dim palette = Current
        Dim role = RoleOf(control)

        If role = ThemeRole.Static Then Return

        ' The first matching Case wins. LinkLabel must stay above Label because it derives from
        ' Label. Control types not listed keep their colours, though their children are still
        ' styled.
        Select Case True
            Case TypeOf control Is Button
                StyleButton(DirectCast(control, Button), palette, role)

            Case TypeOf control Is LinkLabel
                Dim link = DirectCast(control, LinkLabel)
                link.BackColor = Color.Transparent
                link.LinkColor = palette.LinkColor
                link.ActiveLinkColor = palette.Accent
                link.VisitedLinkColor = palette.LinkColor

            Case TypeOf control Is Label
                StyleLabel(DirectCast(control, Label), palette, role)

            Case TypeOf control Is Panel OrElse
                 TypeOf control Is FlowLayoutPanel OrElse
                 TypeOf control Is TableLayoutPanel

                If role = ThemeRole.Card Then
                    control.BackColor = palette.Surface
                Else
                    ' A plain panel takes Surface when any ancestor is a card and WindowBack
                    ' otherwise, so a panel nested in a card blends with the card.
                    control.BackColor = ParentBack(control, palette)
                End If
                control.ForeColor = palette.TextPrimary
        End Select
    End Sub

    ''' <summary>
    ''' Walks the whole parent chain rather than only the direct parent, so a card several levels up
    ''' still counts.
    ''' </summary>
    Private Function ParentBack(control As Control, palette As Theme) As Color
        Dim ancestor = control.Parent
        While ancestor IsNot Nothing
            If RoleOf(ancestor) = ThemeRole.Card Then Return palette.Surface
            ancestor = ancestor.Parent
        End While
        Return palette.WindowBack
    End Function

    Private Sub StyleButton(button As Button, palette As Theme, role As String)
        ' Flat style with UseVisualStyleBackColor off makes the button actually paint the
        ' BackColor set below.
        button.FlatStyle = FlatStyle.Flat
        button.UseVisualStyleBackColor = False
        button.FlatAppearance.BorderSize = 1

        Select Case role
            Case ThemeRole.Accent
                button.BackColor = palette.Accent
                button.ForeColor = palette.AccentText
                button.FlatAppearance.BorderColor = palette.Accent
                button.FlatAppearance.MouseOverBackColor = palette.AccentHover

            Case ThemeRole.Danger
                button.BackColor = palette.DangerBack
                button.ForeColor = palette.DangerText
                button.FlatAppearance.BorderColor = palette.DangerText
                ' Danger buttons share the neutral hover colour rather than a danger-tinted one.
                button.FlatAppearance.MouseOverBackColor = palette.ButtonHover

            Case Else
                button.BackColor = palette.ButtonBack
                button.ForeColor = palette.ButtonText
                button.FlatAppearance.BorderColor = palette.Border
                button.FlatAppearance.MouseOverBackColor = palette.ButtonHover
        End Select
    End Sub

    ''' <summary>
    ''' Labels are transparent so the panel or card behind shows through. Only the Success, Warning
    ''' and Danger roles fill a background, and any unknown role gets TextPrimary.
    ''' </summary>
    Private Sub StyleLabel(label As Label, palette As Theme, role As String)
        label.BackColor = Color.Transparent

        Select Case role
            Case ThemeRole.Heading
                label.ForeColor = palette.TextPrimary
            Case ThemeRole.Muted
                label.ForeColor = palette.TextMuted
            Case ThemeRole.Accented
                label.ForeColor = palette.Accent

            Case ThemeRole.Success
                label.BackColor = palette.SuccessBack
                label.ForeColor = palette.SuccessText
            Case ThemeRole.Warning
                label.BackColor = palette.WarningBack
                label.ForeColor = palette.WarningText
            Case ThemeRole.Danger
                label.BackColor = palette.DangerBack
                label.ForeColor = palette.DangerText

            Case ThemeRole.TextSuccess
                label.ForeColor = palette.SuccessText
            Case ThemeRole.TextWarning
                label.ForeColor = palette.WarningText
            Case ThemeRole.TextDanger
                label.ForeColor = palette.DangerText

            Case Else
                label.ForeColor = palette.TextPrimary
        End Select
    End Sub

    ''' <summary>
    ''' Overwrites the Tag, so any earlier role such as Muted is lost. Because the role stays in the
    ''' Tag, later restyles keep the status colour. For example, Danger stores TextDanger and the
    ''' label turns DangerText.
    ''' </summary>
    Friend Sub SetTextStatus(label As Label, kind As StatusKind)
        Select Case kind
            Case StatusKind.Success : label.Tag = ThemeRole.TextSuccess
            Case StatusKind.Warning : label.Tag = ThemeRole.TextWarning
            Case StatusKind.Danger : label.Tag = ThemeRole.TextDanger
            Case Else : label.Tag = Nothing
        End Select
        Style(label)
    End Sub

    Private Sub StyleContextMenu(menu As ContextMenuStrip)
        Dim palette = Current
        ' A new renderer and colour table are built on every call, because the table captures the
        ' palette at creation and would otherwise keep the old colours.
        menu.RenderMode = ToolStripRenderMode.Professional
        menu.Renderer = New ToolStripProfessionalRenderer(New ThemeMenuColors(palette)) With {
            .RoundedEdges = False
        }
        menu.BackColor = palette.Surface
        menu.ForeColor = palette.TextPrimary
        StyleMenuItems(menu.Items, palette)
    End Sub

    ''' <summary>
    ''' Sets item colours only, with no renderer, and accepts Nothing.
    ''' </summary>
    Friend Sub StyleMenuTree(dropDown As ToolStripDropDown)
        If dropDown Is Nothing Then Return
        Dim palette = Current
        dropDown.BackColor = palette.Surface
        dropDown.ForeColor = palette.TextPrimary
        StyleMenuItems(dropDown.Items, palette)
    End Sub

    Private Sub StyleMenuItems(items As ToolStripItemCollection, palette As Theme)
        For Each entry As ToolStripItem In items
            entry.BackColor = palette.Surface
            ' Disabled items get TextMuted so they read as inactive in either palette.
            If Not String.Equals(TryCast(entry.Tag, String), ThemeRole.Static, StringComparison.Ordinal) Then
                entry.ForeColor = If(entry.Enabled, palette.TextPrimary, palette.TextMuted)
            End If

            Dim item = TryCast(entry, ToolStripMenuItem)
            ' Recurses into submenus so nested drop-downs match the top level.
            If item IsNot Nothing AndAlso item.HasDropDownItems Then
                item.DropDown.BackColor = palette.Surface
                item.DropDown.ForeColor = palette.TextPrimary
                StyleMenuItems(item.DropDownItems, palette)
            End If
        Next
    End Sub

    Private Sub ApplyDarkTitleBar(window As Form, dark As Boolean)
        Dim value = If(dark, 1, 0)
        ' Reading Handle creates the window handle if none exists yet; 4 is the byte size of the
        ' Integer value. Where dwmapi is missing the title bar keeps its colours.
        Try
            DwmSetWindowAttribute(window.Handle, DWMWA_USE_IMMERSIVE_DARK_MODE, value, 4)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Colour table holding one palette snapshot. UseSystemColors is False so these overrides are
    ''' used instead of system colours.
    ''' </summary>
    Private NotInheritable Class ThemeMenuColors
        Inherits ProfessionalColorTable

        Private ReadOnly _palette As Theme

        Public Sub New(palette As Theme)
            _palette = palette
            UseSystemColors = False
        End Sub

        Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
            Get
                Return _palette.Surface
            End Get
        End Property

        ''' <summary>
        ''' All three image-margin stops return Surface, so the margin draws flat instead of as a
        ''' gradient.
        ''' </summary>
        Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
            Get
                Return _palette.Surface
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
            Get
                Return _palette.Surface
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
            Get
                Return _palette.Surface
            End Get
        End Property

        ''' <summary>
        ''' Selected items use ButtonHover as both solid and gradient colour, which matches button
        ''' hover behaviour.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemSelected As Color
            Get
                Return _palette.ButtonHover
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
            Get
                Return _palette.ButtonHover
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
            Get
                Return _palette.ButtonHover
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemBorder As Color
            Get
                Return _palette.Border
            End Get
        End Property

        Public Overrides ReadOnly Property MenuBorder As Color
            Get
                Return _palette.Border
            End Get
        End Property

        Public Overrides ReadOnly Property SeparatorDark As Color
            Get
                Return _palette.Border
            End Get
        End Property

        Public Overrides ReadOnly Property SeparatorLight As Color
            Get
                Return _palette.Border
            End Get
        End Property

        Public Overrides ReadOnly Property CheckBackground As Color
            Get
                Return _palette.SurfaceAlt
            End Get
        End Property

        Public Overrides ReadOnly Property CheckSelectedBackground As Color
            Get
                Return _palette.SurfaceAlt
            End Get
        End Property
    End Class

End Module
