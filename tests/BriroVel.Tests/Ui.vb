Imports System.Reflection
Imports Xunit

''' <summary>Driving the app's windows, shared by the job tests.</summary>
Friend Module Ui

    Friend Sub Click(target As Control)
        target.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Runs the opening action; once a T shows, hands it to the act and closes it.</summary>
    Friend Sub WithDialog(Of T As Form)(open As Action, act As Action(Of T))
        Dim failure As Exception = Nothing
        Dim done = False
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim dialog = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                       If dialog Is Nothing OrElse done Then Return
                                       done = True
                                       timer.Stop()
                                       Try
                                           act(dialog)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       If Not dialog.IsDisposed Then dialog.Close()
                                   End Sub
            timer.Start()
            open()
            Pump(Function() done)
        End Using
        Assert.True(done)
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>
    ''' A copy of the tools stand-in, which records its starts, under a program's name where the app
    ''' looks for it (beside itself); a program the build placed there is kept aside and put back.
    ''' </summary>
    Friend Function StandInBeside(name As String) As IDisposable
        Dim path = IO.Path.Combine(AppContext.BaseDirectory, name), kept = path & ".kept"
        If IO.File.Exists(path) Then IO.File.Move(path, kept)
        IO.File.Copy(IO.Path.Combine(Environment.GetEnvironmentVariable("CALSAREX_STUBS_BIN"), "explorer.exe"), path)
        Return New Undo(Sub()
                            IO.File.Delete(path)
                            If IO.File.Exists(kept) Then IO.File.Move(kept, path)
                        End Sub)
    End Function

End Module

''' <summary>Undoes what a test set up, when disposed.</summary>
Friend NotInheritable Class Undo
    Implements IDisposable
    Private ReadOnly _action As Action
    Public Sub New(action As Action)
        _action = action
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        _action()
    End Sub
End Class
