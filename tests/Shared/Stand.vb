Imports System.IO
Imports System.Threading

''' <summary>What the tests share: the stand-ins' call record and answering the dialogs a job shows.</summary>
Public Module Stand

    ''' <summary>The stand-ins' data folder (CALSAREX_STUBS_DATA, set by the test command).</summary>
    Public ReadOnly Property DataFolder As String
        Get
            Dim folder = Environment.GetEnvironmentVariable("CALSAREX_STUBS_DATA")
            If String.IsNullOrEmpty(folder) Then folder = Path.Combine(Path.GetTempPath(), "calsarex-stubs")
            Directory.CreateDirectory(folder)
            Return folder
        End Get
    End Property

    ''' <summary>Every tool start the stand-ins recorded since the last ClearCalls, one line each.</summary>
    Public Function Calls() As String()
        Dim log = Path.Combine(DataFolder, "calls.log")
        Return If(File.Exists(log), File.ReadAllLines(log), New String() {})
    End Function

    Public Sub ClearCalls()
        File.Delete(Path.Combine(DataFolder, "calls.log"))
    End Sub

    ''' <summary>Waits up to ten seconds for a recorded call that starts with the given text.</summary>
    Public Function WaitForCall(start As String) As String
        For attempt = 1 To 100
            Dim found = Calls().FirstOrDefault(Function(line) line.StartsWith(start, StringComparison.OrdinalIgnoreCase))
            If found IsNot Nothing Then Return found
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs an action on the UI thread while every modal dialog it opens (message boxes included) is
    ''' read and answered: the answer function gets the dialog's whole text and picks the button by
    ''' its text, or the choice card (any other control) of that text where no button has it. Returns
    ''' the texts of the dialogs seen, in order, as they come into the list given.
    ''' </summary>
    Public Function Answering(action As Action, Optional answer As Func(Of String, String) = Nothing, Optional seen As List(Of String) = Nothing) As List(Of String)
        seen = If(seen, New List(Of String))
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Using timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog In Application.OpenForms.Cast(Of Form)().ToList()
                        If known.Contains(dialog) OrElse Not dialog.Visible OrElse Not dialog.Modal Then Continue For
                        known.Add(dialog)
                        ' Mono's message box paints its text itself and keeps it in a field.
                        Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        Dim text = dialog.Text & vbLf & If(message Is Nothing, "", CStr(message.GetValue(dialog)) & vbLf) & AllText(dialog)
                        seen.Add(text)
                        Dim choice = If(answer Is Nothing, Nothing, answer(text))
                        Dim named = AllControls(dialog).Where(Function(c) Not String.IsNullOrEmpty(choice) AndAlso c.Text.Replace("&", "") = choice).ToList()
                        Dim target = If(named.OfType(Of Button)().FirstOrDefault(), named.FirstOrDefault())
                        If TypeOf target Is Button Then
                            Dim button = DirectCast(target, Button)
                            button.PerformClick()
                            If button.DialogResult <> DialogResult.None Then dialog.DialogResult = button.DialogResult
                        ElseIf target IsNot Nothing Then
                            target.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
                        Else
                            dialog.Close()
                        End If
                    Next
                End Sub
            timer.Start()
            action()
            timer.Stop()
        End Using
        Return seen
    End Function

    ''' <summary>
    ''' Runs a program's start (which calls Application.Run) and, once its main window shows, hands
    ''' that window to the check and closes it. A failed check fails the caller.
    ''' </summary>
    Public Sub WhileOpen(start As Action, check As Action(Of Form))
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim failure As Exception = Nothing
        Using timer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    Dim window = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) Not known.Contains(f) AndAlso f.Visible)
                    If window Is Nothing Then Return
                    timer.Stop()
                    Try
                        check(window)
                    Catch ex As Exception
                        failure = ex
                    End Try
                    window.Close()
                End Sub
            timer.Start()
            start()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Keeps the message loop running until the condition holds or the milliseconds pass.</summary>
    Public Function Pump(condition As Func(Of Boolean), Optional milliseconds As Integer = 10000) As Boolean
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(50)
        Loop While Date.Now < until
        Return condition()
    End Function

    ''' <summary>The first control of the given type and text under a window.</summary>
    Public Function Find(Of T As Control)(root As Control, Optional text As String = Nothing) As T
        Return AllControls(root).OfType(Of T)().First(Function(c) text Is Nothing OrElse c.Text = text)
    End Function

    Public Function AllControls(root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Public Function AllText(root As Control) As String
        Return String.Join(vbLf, AllControls(root).Select(Function(c) c.Text).Where(Function(t) Not String.IsNullOrEmpty(t)))
    End Function

End Module
