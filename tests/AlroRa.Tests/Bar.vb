Imports System.IO
Imports System.Reflection

''' <summary>Drives the search window as a user does: it opens as Program.Main opens it, then text is typed and keys pressed.</summary>
Friend Module Bar

    ''' <summary>
    ''' Starts the window with the Desktop (where shortcuts are read) in a folder of its own, emptied
    ''' after, waits until the apps and the file table are read and hands it to the check. [SEARCH]
    ''' starts and ends empty but for INTRODUCED, which is set unless the first start is wanted; after
    ''' runs once the window has closed.
    ''' </summary>
    Friend Sub Open(check As Action(Of SearchWindow), Optional firstStart As Boolean = False, Optional after As Action = Nothing)
        Dim ini As New IniFile(Settings.ConfigFile)
        ini.DeleteSection("SEARCH")
        If Not firstStart Then Settings.WriteFlag("INTRODUCED", True)
        Directory.CreateDirectory(Desktop)
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Desktop)
        Stand.ClearCalls()
        Try
            Stand.WhileOpen(Sub() Program.Main(),
                            Sub(window)
                                Stand.Pump(Function() CBool(Field(window, "_ready")), 15000)
                                check(CType(window, SearchWindow))
                            End Sub)
            after?.Invoke()
        Finally
            ini.DeleteSection("SEARCH")
            Directory.Delete(Desktop, True)
        End Try
    End Sub

    ''' <summary>The Desktop folder the window reads shortcuts from and looks inside documents in.</summary>
    Friend ReadOnly Property Desktop As String = Path.Combine(Stand.DataFolder, "Desktop")

    Friend Sub Pump(milliseconds As Integer)
        ' None at all after a click that closes the window (see Click).
        If milliseconds > 0 Then Stand.Pump(Function() False, milliseconds)
    End Sub

    ''' <summary>Types into the search box as the keyboard does (caret at the end) and waits for the search.</summary>
    Friend Sub Type(window As SearchWindow, text As String)
        Dim box = Stand.Find(Of HintBox)(window)
        box.Clear()
        box.AppendText(text)
        Pump(400)
    End Sub

    ''' <summary>Presses a key in a control, through its own KeyDown handling.</summary>
    Friend Sub Press(target As Control, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
        Pump(300)
    End Sub

    ''' <summary>
    ''' Clicks a spot of a control with the left button, through its own mouse handling. A click that
    ''' closes the window must not wait (Mono's message loop then never ends).
    ''' </summary>
    Friend Sub Click(target As Control, spot As Point, Optional name As String = "OnMouseClick", Optional wait As Integer = 300)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New MouseEventArgs(MouseButtons.Left, 1, spot.X, spot.Y, 0)})
        Pump(wait)
    End Sub

    ''' <summary>The item of that text in a control's right-click menu, as the menu opens over it.</summary>
    Friend Function MenuItem(owner As Control, text As String) As ToolStripItem
        Dim menu = owner.ContextMenuStrip
        GetType(ToolStripDropDown).GetMethod("OnOpening", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(menu, {New ComponentModel.CancelEventArgs()})
        Return menu.Items.Cast(Of ToolStripItem)().First(Function(item) item.Text = text)
    End Function

    Friend Function List(window As SearchWindow) As ListView
        Return Stand.Find(Of ListView)(window)
    End Function

    ''' <summary>The names in the result rows, top to bottom.</summary>
    Friend Function Rows(window As SearchWindow) As String()
        Return List(window).Items.Cast(Of ListViewItem)().Select(Function(row) row.Text).ToArray()
    End Function

    ''' <summary>Selects the row of that name, as a click on it does.</summary>
    Friend Function Pick(window As SearchWindow, name As String) As ListViewItem
        Dim row = List(window).Items.Cast(Of ListViewItem)().First(Function(item) item.Text = name)
        row.Selected = True
        Return row
    End Function

    ''' <summary>The message in the status strip under the results.</summary>
    Friend Function Status(window As SearchWindow) As String
        Return Stand.AllControls(window).OfType(Of Label)().First(Function(label) label.Dock = DockStyle.Bottom).Text
    End Function

    Friend Function Field(owner As Object, name As String) As Object
        Return owner.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    ''' <summary>
    ''' Hands the index file-table records of drive C: as FSCTL_ENUM_USN_DATA returns them
    ''' (USN_RECORD_V2), through the index's own reader. Each entry is {reference, parent, name};
    ''' a name ending in "\" is a folder. The root folder is record 5.
    ''' </summary>
    Friend Sub Feed(index As FileIndex, ParamArray entries As Object()())
        Using raw As New MemoryStream()
            For Each entry In entries
                Dim name = CStr(entry(2)).TrimEnd("\"c)
                Dim record(CInt(Math.Ceiling((60 + name.Length * 2) / 8.0) * 8) - 1) As Byte
                BitConverter.GetBytes(record.Length).CopyTo(record, 0)
                BitConverter.GetBytes(2US).CopyTo(record, 4)
                BitConverter.GetBytes(CULng(entry(0))).CopyTo(record, 8)
                BitConverter.GetBytes(CULng(entry(1))).CopyTo(record, 16)
                BitConverter.GetBytes(If(CStr(entry(2)).EndsWith("\"), &H10UI, &H20UI)).CopyTo(record, 52)
                BitConverter.GetBytes(CUShort(name.Length * 2)).CopyTo(record, 56)
                BitConverter.GetBytes(60US).CopyTo(record, 58)
                Text.Encoding.Unicode.GetBytes(name).CopyTo(record, 60)
                raw.Write(record, 0, record.Length)
            Next
            GetType(FileIndex).GetMethod("ReadRecords", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(index, {raw.ToArray(), 0, CInt(raw.Length), "C"c})
        End Using
    End Sub

    ''' <summary>A small disk: C:\Users\me with a few files, and C:\Program Files\Calsarex.</summary>
    Friend Sub FeedDisk(index As FileIndex)
        Feed(index, {100, 5, "Users\"}, {101, 100, "me\"}, {102, 101, "mail.pst"}, {103, 101, "report.pdf"},
             {104, 101, "report1.doc"}, {105, 101, "report12.doc"}, {106, 101, "Reports\"}, {107, 106, "old.pst"},
             {110, 5, "Program Files\"}, {111, 110, "Calsarex\"}, {112, 111, "setup.exe"}, {113, 111, "readme"})
    End Sub

    ''' <summary>A shortcut file on the Desktop, the way the Start menu and the Desktop hold apps.</summary>
    Friend Function Shortcut(name As String) As String
        Dim file = Path.Combine(Directory.CreateDirectory(Desktop).FullName, name & ".lnk")
        IO.File.WriteAllText(file, "shortcut")
        Return file
    End Function

End Module
