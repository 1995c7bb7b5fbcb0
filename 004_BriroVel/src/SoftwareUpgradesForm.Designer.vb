Partial Friend Class SoftwareUpgradesForm
    Inherits Form

    Private ReadOnly _list As New FlowLayoutPanel()
    Private ReadOnly _status As New Label()
    Private ReadOnly _statusTip As New ToolTip()
    Private ReadOnly _installAll As New Button()
    Private ReadOnly _headerStatus As New Label()
    Private _header As Panel
    Private _title As Label
    Private ReadOnly _lastUpdated As New Label()
    Private ReadOnly _closeButton As New Button()
    Private ReadOnly _openFolder As New Button()
    Private ReadOnly _winget As New Button()
    Private _subHeader As Panel
    Private _bottom As Panel
    Private _changeLog As LinkLabel

End Class
