' When the form loads, a label shows the current UI culture's short date pattern.
Imports System.Globalization
Partial Public Class Form13
    Inherits System.Windows.Forms.Form

    Private Sub Form13_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Shows the format pattern itself, such as "M/d/yyyy" for en-US, not a formatted date.
        Label244.Text = CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern()
    End Sub
End Class
