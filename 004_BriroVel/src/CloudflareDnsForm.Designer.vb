Partial Friend Class CloudflareDnsForm
    Inherits Form

    Private ReadOnly _modes As ComboBox
    Private ReadOnly _modesFrame As Panel
    Private ReadOnly _valueLabels As Label()
    Private ReadOnly _status As Label
    Private ReadOnly _applyButton As Button
    Private ReadOnly _resetButton As Button
    Private ReadOnly _hint As HintBox

End Class
