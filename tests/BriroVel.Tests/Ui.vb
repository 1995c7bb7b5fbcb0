Imports System.Reflection
Imports Xunit

''' <summary>Driving the app's windows, shared by the job tests.</summary>
Friend Module Ui

    Friend Sub Click(target As Control)
        target.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Friend Function Pump(condition As Func(Of Boolean), Optional milliseconds As Integer = 10000) As Boolean
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(50)
        Loop While Date.Now < until
        Return condition()
    End Function

    ''' <summary>Runs the opening action; once a T shows, hands it to the act and closes it.</summary>
    Friend Sub WithDialog(Of T As Form)(open As Action, act As Action(Of T))
        Dim failure As Exception = Nothing
        Dim done = False
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim dialog = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                       If dialog Is Nothing OrElse done Then Return
                                       done = True
                                       timer.Stop()
                                       Try
                                           act(dialog)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       dialog.Close()
                                   End Sub
            timer.Start()
            open()
            Pump(Function() done)
        End Using
        Assert.True(done)
        If failure IsNot Nothing Then Throw failure
    End Sub

End Module
