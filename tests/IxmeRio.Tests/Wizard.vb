Imports System.IO

''' <summary>Walks the wizard as a user does, on a settings file that starts and ends empty.</summary>
Public Module Wizard

    ''' <summary>The settings file the other programs read, where the wizard must write.</summary>
    Public ReadOnly Settings As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                                                      "Calsarex Computers", "IXRORIO", "IXRORIOConfig.ini")

    ''' <summary>
    ''' Starts the wizard and clicks Next (answering No on the warranty question) until the step of
    ''' type T shows, then hands the window and that step to the check.
    ''' </summary>
    Friend Sub Open(Of T As Control)(check As Action(Of Form, T))
        File.Delete(Settings)
        Try
            Stand.WhileOpen(
                Sub() IxmeRio.Program.Main(),
                Sub(window)
                    Dim nextButton = Stand.Find(Of Button)(window, "Next")
                    While Not Stand.AllControls(window).OfType(Of T)().Any()
                        If Stand.AllControls(window).OfType(Of IxmeRio.WarrantyStep)().Any() Then Stand.Find(Of Button)(window, "No").PerformClick()
                        Pump(Function() nextButton.Enabled)
                        nextButton.PerformClick()
                    End While
                    check(window, Stand.AllControls(window).OfType(Of T)().Single())
                End Sub)
        Finally
            File.Delete(Settings)
        End Try
    End Sub

    ''' <summary>The settings file's [MAIN] lines, "KEY=value" each.</summary>
    Public Function Saved() As String()
        Return If(File.Exists(Settings), File.ReadAllLines(Settings), New String() {})
    End Function

End Module

''' <summary>Clicks a control that is not a Button (the wizard's pills) as the mouse does.</summary>
Friend Class Clicker
    Inherits Control

    Friend Shared Sub Click(target As Control)
        Using clicker As New Clicker()
            clicker.InvokeOnClick(target, EventArgs.Empty)
        End Using
    End Sub

End Class
