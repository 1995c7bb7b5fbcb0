''' <summary>
''' Form2 to Form8 and Form12 are the side hints Form1 docks at its right edge while a tool it
''' started is open. They are the floating HintDialog of the newer screens under the names Form1
''' gives them: Show opens the hint, Location docks it, and Close shuts it unless another hint has
''' taken the window over since.
''' </summary>
Friend Class SideHint
    Private ReadOnly _open As Func(Of IWin32Window, Boolean, Object)
    Private ReadOnly _tool As String
    Private _token As Object
    Private _toolSeen As Boolean

    Friend Sub New(open As Func(Of IWin32Window, Boolean, Object), tool As String)
        _open = open
        _tool = tool
    End Sub

    Friend Sub Show()
        _token = _open(Nothing, True)
        _toolSeen = False
    End Sub

    Friend WriteOnly Property Location As Point
        Set(value As Point)
            For Each hint In Application.OpenForms.OfType(Of HintDialog)()
                hint.Location = value
            Next
        End Set
    End Property

    Friend Sub Close()
        If _token IsNot Nothing Then HintDialog.CloseFloating(_token)
        _token = Nothing
    End Sub

    ''' <summary>
    ''' Form9's timer calls this: an open hint closes once its tool (processes whose name starts
    ''' with the tool's name) has been seen running and is gone.
    ''' </summary>
    Friend Sub CloseWhenToolExits()
        If _token Is Nothing Then Return
        If Process.GetProcesses().Any(Function(p) p.ProcessName.StartsWith(_tool, StringComparison.OrdinalIgnoreCase)) Then
            _toolSeen = True
        ElseIf _toolSeen Then
            Close()
        End If
    End Sub
End Class

Friend Module SideHints
    Friend ReadOnly Form2 As New SideHint(AddressOf HintDialog.ShowWindowsDiskCleanupHint, "cleanmgr")
    Friend ReadOnly Form3 As New SideHint(AddressOf HintDialog.ShowDefragmentHint, "dfrgui")
    Friend ReadOnly Form4 As New SideHint(AddressOf HintDialog.ShowSecurityHint, "SecHealthUI")
    Friend ReadOnly Form5 As New SideHint(AddressOf HintDialog.ShowSoftwareUpgradesHint, "PCSSU")
    Friend ReadOnly Form6 As New SideHint(AddressOf HintDialog.ShowStoreHint, "WinStore")
    Friend ReadOnly Form7 As New SideHint(AddressOf HintDialog.ShowWindowsUpdateHint, "SystemSettings")
    Friend ReadOnly Form8 As New SideHint(AddressOf HintDialog.ShowCCleanerPortableV6Hint, "CCleaner")
    Friend ReadOnly Form12 As New SideHint(AddressOf HintDialog.ShowCCleanerV7Hint, "CCleaner")
End Module
