''' <summary>
''' A Panel with double buffering switched on to reduce flicker.
''' </summary>
Friend Class BufferedPanel
    Inherits Panel

    Public Sub New()
        DoubleBuffered = True
    End Sub
End Class
