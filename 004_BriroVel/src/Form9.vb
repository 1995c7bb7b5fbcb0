''' <summary>
''' Form1's hidden helper: Timer1, switched on at start-up and on the System Upkeep page, closes
''' each side hint (Form2 to Form8, Form12) once the tool it explains has been run and has exited.
''' </summary>
Public Class Form9
    Inherits Form

    Friend WithEvents Timer1 As New Timer With {.Interval = 600}

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        For Each hint In {Form2, Form3, Form4, Form5, Form6, Form7, Form8, Form12}
            hint.CloseWhenToolExits()
        Next
    End Sub
End Class
