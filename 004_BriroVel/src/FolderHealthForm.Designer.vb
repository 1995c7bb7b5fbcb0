Partial Friend Class FolderHealthForm
    Inherits Form

    Private ReadOnly _list As ListView
    Private ReadOnly _status As Label
    Private ReadOnly _hint As HintBox
    Private ReadOnly _detail As TextBox
    Private ReadOnly _fixButton As New Button()

End Class
