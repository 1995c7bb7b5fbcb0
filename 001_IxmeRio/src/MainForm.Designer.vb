Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Private ReadOnly _page As Panel
    Private ReadOnly _heading As Label
    Private ReadOnly _subheading As Label
    Private ReadOnly _dots As Panel
    Private ReadOnly _back As Button
    Private ReadOnly _next As Button

End Class
