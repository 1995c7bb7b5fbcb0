' Keeps one current Theme for the whole app and pushes its colors onto registered windows and
' every control inside them. Initialize reads the stored preference, while ToggleTheme and
' SetTheme swap Current, save it to AppSettings.DarkMode, restyle each live registered window and
' only then raise ThemeChanged. Register holds windows by weak reference and styles them at once.
' ApplyToWindow sets the title bar through DWM and the window colors, then walks all descendants
' through Style, which chooses colors by the control's Tag role first and its type second.
' SetStatus and SetTextStatus store a role in a label's Tag, so later full restyles keep that
' status.
Imports System.Runtime.InteropServices

''' <summary>
''' Application-wide theme coordinator: owns the current theme, applies it to
''' windows, and restyles them when the theme changes.
''' </summary>
Partial Friend Module ThemeManager

    ''' <summary>
    ''' Role tags name every Tag value a control may carry. Use the constants
    ''' (or the Set* helpers) instead of scattering raw literals, so a renamed
    ''' or new role has one place to trace.
    ''' </summary>
    Friend NotInheritable Class ThemeRole
        ''' <summary>
        ''' The private constructor means the class only carries constants and is never
        ''' instantiated.
        ''' </summary>
        Private Sub New()
        End Sub
        ''' <summary>
        ''' These strings are matched against a control's Tag in Select Case; a Tag that matches
        ''' none of them falls through to the styling chosen by control type.
        ''' </summary>
        Friend Const Accent As String = "theme:accent"
        Friend Const Danger As String = "theme:danger"
        Friend Const Alert As String = "theme:alert"
        Friend Const Success As String = "theme:success"
        Friend Const Warning As String = "theme:warning"
        Friend Const Nav As String = "theme:nav"
        Friend Const NavItem As String = "theme:navitem"
        Friend Const Card As String = "theme:card"
        Friend Const Heading As String = "theme:heading"
        Friend Const TextSuccess As String = "theme:textsuccess"
        Friend Const TextWarning As String = "theme:textwarning"
        Friend Const TextDanger As String = "theme:textdanger"
        Friend Const Muted As String = "theme:muted"
        ''' <summary>
        ''' A Header tag sends the control to StyleHeaderMember and skips the type-based branch
        ''' entirely.
        ''' </summary>
        Friend Const Header As String = "theme:header"
        ''' <summary>
        ''' A Static tag skips only that control; ApplyToChildren still descends into its children
        ''' and styles them.
        ''' </summary>
        Friend Const [Static] As String = "theme:static"
    End Class

    ''' <summary>Status kind a live, runtime-set indicator can take.</summary>
    Friend Enum StatusKind
        ''' <summary>
        ''' Neutral has no role of its own: SetStatus and SetTextStatus clear the Tag for it.
        ''' </summary>
        Neutral
        Success
        Warning
        Danger
    End Enum

    ''' <summary>
    ''' Raised after RestyleAllWindows, so handlers see windows already in the new colors; SetTheme
    ''' does not raise it when the mode is unchanged.
    ''' </summary>
    Friend Event ThemeChanged()

    ' Weak references so registered (possibly-closed) windows aren't kept alive.
    Private ReadOnly _windows As New List(Of WeakReference(Of Form))

    ''' <summary>
    ''' DWM attribute id passed to DwmSetWindowAttribute; a value of 1 asks for a dark title bar,
    ''' and 0 asks for a light one.
    ''' </summary>
    Private Const DWMWA_USE_IMMERSIVE_DARK_MODE As Integer = 20

    ''' <summary>
    ''' The HRESULT this returns is not checked by ApplyDarkTitleBar.
    ''' </summary>
    <DllImport("dwmapi.dll")>
    Private Function DwmSetWindowAttribute(
        ByVal hwnd As IntPtr,
        ByVal attribute As Integer,
        ByRef value As Integer,
        ByVal size As Integer
    ) As Integer
    End Function

    ''' <summary>
    ''' Light until Initialize or a theme change replaces it, so styling done before then uses light
    ''' colors.
    ''' </summary>
    Friend Property Current As Theme = Theme.LightTheme

    ''' <summary>Apply the persisted theme (or the light default) before a window is built.</summary>
    Friend Sub Initialize()
        ' Only sets Current: nothing is restyled and ThemeChanged is not raised, so this has to
        ' run before windows register.
        Current = If(AppSettings.DarkMode, Theme.DarkTheme, Theme.LightTheme)
    End Sub

    ''' <summary>Flip the theme, persist it, and restyle every registered window.</summary>
    Friend Sub ToggleTheme()
        ' Unlike SetTheme there is no guard here; each call flips, saves and restyles.
        Current = If(Current.IsDark, Theme.LightTheme, Theme.DarkTheme)
        AppSettings.DarkMode = Current.IsDark
        RestyleAllWindows()
        RaiseEvent ThemeChanged()
    End Sub

    ''' <summary>Force a specific theme.</summary>
    Friend Sub SetTheme(ByVal useDark As Boolean)
        ' Asking for the mode already active does nothing: nothing is saved, restyled or raised.
        ' For example, SetTheme(True) twice in a row does work only on the first call.
        If Current.IsDark = useDark Then Return
        Current = If(useDark, Theme.DarkTheme, Theme.LightTheme)
        AppSettings.DarkMode = Current.IsDark
        RestyleAllWindows()
        RaiseEvent ThemeChanged()
    End Sub

    ''' <summary>Track a window so it's restyled on later theme changes.</summary>
    Friend Sub Register(ByVal window As Form)
        ' Pruning before adding keeps the list from filling with dead entries; registering the
        ' same window twice adds two references, and that window is then restyled twice per
        ' change.
        PruneClosedWindows()
        _windows.Add(New WeakReference(Of Form)(window))
        ' The window is styled immediately with Current, so it matches the theme even before any
        ' change.
        ApplyToWindow(window)
    End Sub

    Private Sub RestyleAllWindows()
        PruneClosedWindows()
        For Each reference As WeakReference(Of Form) In _windows
            Dim win As Form = Nothing
            If reference.TryGetTarget(win) AndAlso Not win.IsDisposed Then
                ApplyToWindow(win)
            End If
        Next
    End Sub

    Private Sub PruneClosedWindows()
        ' Drops entries whose Form was collected or disposed; a window that is hidden but not
        ' disposed stays registered.
        _windows.RemoveAll(Function(reference)
                               Dim win As Form = Nothing
                               Return Not reference.TryGetTarget(win) OrElse win.IsDisposed
                           End Function)
    End Sub

    ''' <summary>Full treatment for a window: title bar, backdrop, then every child.</summary>
    Friend Sub ApplyToWindow(ByVal window As Form)
        ' Title bar first, then the window's own colors; the Form itself never goes through Style,
        ' so a Tag on the Form is ignored.
        ApplyDarkTitleBar(window, Current.IsDark)
        window.BackColor = Current.WindowBack
        window.ForeColor = Current.TextPrimary
        ApplyToChildren(window)
        ' Repaints the whole window so the recolored children redraw together.
        window.Refresh()
    End Sub

    Friend Sub ApplyDarkTitleBar(window As Form, dark As Boolean)
        ' An Integer passed ByRef, matching the size of 4 given to the DWM call.
        Dim value = If(dark, 1, 0)
        ' Reading Handle creates the window handle if none exists yet; 4 is the byte size of the
        ' Integer value. Where dwmapi is missing the title bar keeps its colours.
        Try
            DwmSetWindowAttribute(window.Handle, DWMWA_USE_IMMERSIVE_DARK_MODE, value, 4)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Style a newly built control and its descendants.</summary>
    Friend Sub Apply(ByVal root As Control)
        ' Unlike ApplyToWindow, this styles the root itself and touches neither the title bar nor
        ' Refresh; it suits controls added after the window was registered.
        Style(root)
        ApplyToChildren(root)
    End Sub

    Private Sub ApplyToChildren(ByVal parent As Control)
        ' Depth-first: each child is styled before its descendants. ParentBack reads ancestors'
        ' Tags rather than their colors, so the result does not depend on this order.
        For Each child As Control In parent.Controls
            Style(child)
            ApplyToChildren(child)
        Next
    End Sub

    ''' <summary>A control's semantic role name comes from its Tag.</summary>
    Private Function RoleOf(ByVal control As Control) As String
        ' A Tag that is Nothing or not a String becomes an empty string, which matches no role.
        Return If(TryCast(control.Tag, String), String.Empty)
    End Function

    Private Sub Style(ByVal control As Control)
        ' Reads Current once, so every branch of this call uses the same theme.
        Dim t As Theme = Current
        Select Case RoleOf(control)
            Case ThemeRole.[Static]
                Return
            Case ThemeRole.Header
                StyleHeaderMember(control, t)
            Case Else
                ' Select Case True takes the first arm that matches. LinkLabel must stay above
                ' Label because a LinkLabel is a Label. A control matching no arm keeps its
                ' colors.
                Select Case True
                    Case TypeOf control Is Button
                        ' The role is passed on so Accent and Danger tags choose the button
                        ' palette.
                        StyleButton(CType(control, Button), t, RoleOf(control))
                    Case TypeOf control Is LinkLabel
                        Dim link As LinkLabel = CType(control, LinkLabel)
                        ' A transparent background lets the container's color show behind the
                        ' link.
                        link.BackColor = Color.Transparent
                        link.LinkColor = t.LinkColor
                        link.ActiveLinkColor = t.Accent
                        link.VisitedLinkColor = t.LinkColor
                    Case TypeOf control Is Label
                        StyleLabel(CType(control, Label), t, RoleOf(control))
                    Case TypeOf control Is TextBox
                        Dim field As TextBox = CType(control, TextBox)
                        field.BackColor = t.SurfaceAlt
                        field.ForeColor = t.TextPrimary
                        field.BorderStyle = BorderStyle.FixedSingle
                    Case TypeOf control Is ComboBox
                        Dim combo As ComboBox = CType(control, ComboBox)
                        combo.BackColor = t.SurfaceAlt
                        combo.ForeColor = t.TextPrimary
                        combo.FlatStyle = FlatStyle.Flat
                    Case TypeOf control Is ListBox
                        Dim listBox As ListBox = CType(control, ListBox)
                        listBox.BackColor = t.SurfaceAlt
                        listBox.ForeColor = t.TextPrimary
                        listBox.BorderStyle = BorderStyle.FixedSingle
                    Case TypeOf control Is ListView
                        Dim listView As ListView = CType(control, ListView)
                        listView.BackColor = t.SurfaceAlt
                        listView.ForeColor = t.TextPrimary
                        listView.BorderStyle = BorderStyle.FixedSingle
                    Case TypeOf control Is CheckBox OrElse TypeOf control Is RadioButton
                        control.BackColor = Color.Transparent
                        control.ForeColor = t.TextPrimary
                    Case TypeOf control Is GroupBox
                        control.BackColor = ParentBack(control, t)
                        control.ForeColor = t.TextSecondary
                    ' Progress bars are left with their own rendering.
                    Case TypeOf control Is ProgressBar
                        Return
                    Case TypeOf control Is TrackBar
                        control.BackColor = ParentBack(control, t)
                    Case TypeOf control Is Panel OrElse TypeOf control Is FlowLayoutPanel OrElse TypeOf control Is TableLayoutPanel
                        ' Nav and Card panels set their own color. Other panels take the nearest
                        ' tagged ancestor's color; for example, a plain panel inside a Card gets
                        ' Surface.
                        Select Case RoleOf(control)
                            Case ThemeRole.Nav
                                control.BackColor = t.NavBack
                            Case ThemeRole.Card
                                control.BackColor = t.Surface
                            Case Else
                                control.BackColor = ParentBack(control, t)
                        End Select
                        control.ForeColor = t.TextPrimary
                    Case TypeOf control Is MenuStrip
                        StyleMenuStrip(CType(control, MenuStrip), t)
                    Case TypeOf control Is UserControl
                        control.BackColor = ParentBack(control, t)
                        control.ForeColor = t.TextPrimary
                End Select
        End Select
    End Sub

    ''' <summary>Flat, theme-blended menu bar; the default ToolStrip theme renders
    ''' its light gradient and borders regardless of the surrounding dark colors.</summary>
    Private Sub StyleMenuStrip(ByVal menu As MenuStrip, ByVal theme As Theme)
        menu.RenderMode = ToolStripRenderMode.Professional
        ' A new renderer is built with the theme passed in and ThemeMenuColors keeps it, so the
        ' menu follows a theme change only when it is restyled again.
        menu.Renderer = New ToolStripProfessionalRenderer(New ThemeMenuColors(theme)) With {.RoundedEdges = False}
        menu.BackColor = theme.Surface
        menu.ForeColor = theme.TextPrimary
        StyleMenuItems(menu.Items, theme)
    End Sub

    ''' <summary>
    ''' Recurses into submenus so dropdown items match the top-level bar.
    ''' </summary>
    Private Sub StyleMenuItems(ByVal items As ToolStripItemCollection, ByVal theme As Theme)
        For Each item As ToolStripItem In items
            item.BackColor = theme.Surface
            item.ForeColor = theme.TextPrimary
            Dim menuItem As ToolStripMenuItem = TryCast(item, ToolStripMenuItem)
            If menuItem IsNot Nothing AndAlso menuItem.HasDropDownItems Then
                ' DropDown is a ToolStripDropDown, which is a ToolStrip, so the cast only exposes
                ' the colors to set on it.
                CType(menuItem.DropDown, ToolStrip).BackColor = theme.Surface
                CType(menuItem.DropDown, ToolStrip).ForeColor = theme.TextPrimary
                StyleMenuItems(menuItem.DropDownItems, theme)
            End If
        Next
    End Sub

    ''' <summary>Members of a page header band pin the always-dark header colors
    ''' instead of blending with the page surface (see ThemeRole.Header).</summary>
    Private Sub StyleHeaderMember(ByVal control As Control, ByVal theme As Theme)
        ' LinkLabel is tested before Label because it is a Label and needs its link colors set
        ' too.
        Dim link As LinkLabel = TryCast(control, LinkLabel)
        If link IsNot Nothing Then
            link.BackColor = Color.Transparent
            link.LinkColor = theme.HeaderText
            link.ActiveLinkColor = theme.HeaderText
            link.VisitedLinkColor = theme.HeaderText
            Return
        End If
        If TypeOf control Is Label Then
            control.BackColor = Color.Transparent
            control.ForeColor = theme.HeaderText
            Return
        End If
        ' Any header member that is not a label gets the solid header background.
        control.BackColor = theme.HeaderBack
        control.ForeColor = theme.HeaderText
    End Sub

    ''' <summary>
    ''' Walks up the ancestors and the nearest Card or Nav wins. For example, a TrackBar in a Nav
    ''' panel inside a Card gets NavBack. If neither role is found before the top, the result is
    ''' WindowBack; Header ancestors are not considered.
    ''' </summary>
    Private Function ParentBack(ByVal control As Control, ByVal theme As Theme) As Color
        Dim parent As Control = control.Parent
        While parent IsNot Nothing
            Select Case RoleOf(parent)
                Case ThemeRole.Card
                    Return theme.Surface
                Case ThemeRole.Nav
                    Return theme.NavBack
            End Select
            parent = parent.Parent
        End While
        Return theme.WindowBack
    End Function

    Private Sub StyleButton(ByVal button As Button, ByVal theme As Theme, ByVal role As String)
        ' Flat style, together with UseVisualStyleBackColor set to False, lets the assigned
        ' BackColor actually show.
        button.FlatStyle = FlatStyle.Flat
        button.UseVisualStyleBackColor = False
        button.FlatAppearance.BorderSize = 1

        Select Case role
            Case ThemeRole.Accent
                button.BackColor = theme.Accent
                button.ForeColor = theme.AccentText
                button.FlatAppearance.BorderColor = theme.Accent
                button.FlatAppearance.MouseOverBackColor = theme.AccentHover
            Case ThemeRole.Danger
                button.BackColor = theme.DangerBack
                button.ForeColor = theme.DangerText
                button.FlatAppearance.BorderColor = theme.DangerText
                button.FlatAppearance.MouseOverBackColor = theme.ButtonHover
            ' Every other role, including an empty one, gets the neutral button palette.
            Case Else
                button.BackColor = theme.ButtonBack
                button.ForeColor = theme.ButtonText
                button.FlatAppearance.BorderColor = theme.Border
                button.FlatAppearance.MouseOverBackColor = theme.ButtonHover
        End Select
    End Sub

    Private Sub StyleLabel(ByVal label As Label, ByVal theme As Theme, ByVal role As String)
        ' Transparent by default; only the filled status roles, Alert and NavItem replace the
        ' background below.
        label.BackColor = Color.Transparent
        Select Case role
            Case ThemeRole.Heading
                label.ForeColor = theme.TextPrimary
            Case ThemeRole.Muted
                label.ForeColor = theme.TextMuted
            ' The Success, Warning and Danger roles fill the background and are the tags SetStatus
            ' writes.
            Case ThemeRole.Success
                label.BackColor = theme.SuccessBack
                label.ForeColor = theme.SuccessText
            Case ThemeRole.Warning
                label.BackColor = theme.WarningBack
                label.ForeColor = theme.WarningText
            Case ThemeRole.Danger
                label.BackColor = theme.DangerBack
                label.ForeColor = theme.DangerText
            Case ThemeRole.Alert
                ' Deliberately theme-independent: an alert keeps the same fixed
                ' background and white text in both themes.
                label.BackColor = Color.FromArgb(196, 43, 28)
                label.ForeColor = Color.White
            ' The Text roles change only the text color over a transparent background and are the
            ' tags SetTextStatus writes.
            Case ThemeRole.TextSuccess
                label.ForeColor = theme.SuccessText
            Case ThemeRole.TextWarning
                label.ForeColor = theme.WarningText
            Case ThemeRole.TextDanger
                label.ForeColor = theme.DangerText
            Case ThemeRole.NavItem
                label.BackColor = theme.NavBack
                label.ForeColor = theme.TextSecondary
            Case Else
                label.ForeColor = theme.TextPrimary
        End Select
    End Sub

    ''' <summary>A label's background and text colors for a runtime-set status.</summary>
    Friend Sub SetStatus(ByVal label As Label, ByVal kind As StatusKind)
        ' Overwrites the Tag, so any role the label had before is lost; Neutral clears it, and the
        ' label falls back to TextPrimary.
        Select Case kind
            Case StatusKind.Success
                label.Tag = ThemeRole.Success
            Case StatusKind.Warning
                label.Tag = ThemeRole.Warning
            Case StatusKind.Danger
                label.Tag = ThemeRole.Danger
            Case Else
                label.Tag = Nothing
        End Select
        ' Styles only this label, with Current; a later theme change restyles it from the stored
        ' Tag.
        Style(label)
    End Sub

    ''' <summary>A transparent label's text color for a runtime-set status.</summary>
    Friend Sub SetTextStatus(ByVal label As Label, ByVal kind As StatusKind)
        ' Same mapping as SetStatus, but to the text-only roles, so the background stays
        ' transparent.
        Select Case kind
            Case StatusKind.Success
                label.Tag = ThemeRole.TextSuccess
            Case StatusKind.Warning
                label.Tag = ThemeRole.TextWarning
            Case StatusKind.Danger
                label.Tag = ThemeRole.TextDanger
            Case Else
                label.Tag = Nothing
        End Select
        Style(label)
    End Sub

    ' Menu bar palette drawn from the active theme's own fields so a themed
    ' MenuStrip stays flat and matches the surrounding surfaces in both modes.
    Private NotInheritable Class ThemeMenuColors
        Inherits ProfessionalColorTable

        ''' <summary>
        ''' The theme is fixed at construction, so these colors do not follow Current on their own.
        ''' </summary>
        Private ReadOnly _t As Theme

        Public Sub New(ByVal t As Theme)
            _t = t
            ' Turned off so the overridden colors below are used for drawing instead of system
            ' colors.
            UseSystemColors = False
        End Sub

        ''' <summary>
        ''' Begin and end of the menu strip gradient share one color, giving a flat bar.
        ''' </summary>
        Public Overrides ReadOnly Property MenuStripGradientBegin As Color
            Get
                Return _t.Surface
            End Get
        End Property
        Public Overrides ReadOnly Property MenuStripGradientEnd As Color
            Get
                Return _t.Surface
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
            Get
                Return _t.Surface
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
            Get
                Return _t.Surface
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
            Get
                Return _t.Surface
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
            Get
                Return _t.Surface
            End Get
        End Property
        ''' <summary>
        ''' Selected items use the same hover color as buttons, so both highlight alike.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemSelected As Color
            Get
                Return _t.ButtonHover
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
            Get
                Return _t.ButtonHover
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
            Get
                Return _t.ButtonHover
            End Get
        End Property
        ''' <summary>
        ''' Pressed items fall back to Surface, so an open top-level item shows no separate color.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
            Get
                Return _t.Surface
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
            Get
                Return _t.Surface
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemBorder As Color
            Get
                Return _t.Border
            End Get
        End Property
        Public Overrides ReadOnly Property MenuBorder As Color
            Get
                Return _t.Border
            End Get
        End Property
        ''' <summary>
        ''' Both separator lines use the border color, drawing one flat rule.
        ''' </summary>
        Public Overrides ReadOnly Property SeparatorDark As Color
            Get
                Return _t.Border
            End Get
        End Property
        Public Overrides ReadOnly Property SeparatorLight As Color
            Get
                Return _t.Border
            End Get
        End Property

    End Class

End Module
