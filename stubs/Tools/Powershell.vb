' Stand-in for Windows PowerShell (powershell.exe -Command / -EncodedCommand): a small interpreter of
' the script forms the programs send (statements, if/elseif/else, foreach, try/catch, pipelines,
' hashtables, member access, method calls, casts, -eq/-ne/-not/-and/-or, +) and of the cmdlets they
' call. CIM, storage, BitLocker, network, Defender, SMB, restore point, event log and Appx cmdlets
' answer from the stand-in PC of the WMI stand-in (Wmi.dll and its pc.json, beside this program or
' in the repository's stubs/Wmi/bin/Debug); the ones that change the PC write it back.
Imports System.Globalization
Imports System.IO
Imports System.Text

Module Powershell

    Private Structure Token
        Dim Kind As Char ' s string, e expandable string, n number, v variable, w word, p -name, t [type], o operator
        Dim Text As String
        Dim Spaced As Boolean
    End Structure

    Private NotInheritable Class ScriptBlock
        Friend Start As Integer
    End Class

    ''' <summary>continue / break / return, unwinding to the loop or the script.</summary>
    Private NotInheritable Class LoopControl
        Inherits Exception
        Sub New(word As String)
            MyBase.New(word)
        End Sub
    End Class

    ''' <summary>A terminating error, which only a try/catch stops.</summary>
    Private NotInheritable Class Terminating
        Inherits Exception
        Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Private ReadOnly Tokens As New List(Of Token)
    Private Pos As Integer
    Private TryDepth As Integer
    Private LastFailed As Boolean
    Private ReadOnly Variables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"true", True}, {"false", False}, {"null", Nothing}}
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Const Storage = "root/microsoft/windows/storage", BitLocker = "root/cimv2/security/microsoftvolumeencryption"
    Private Const Known = "|get-ciminstance|get-cimassociatedinstance|get-physicaldisk|get-disk|get-partition|get-virtualdisk|get-bitlockervolume|suspend-bitlocker|resume-bitlocker|get-netadapter|set-dnsclientserveraddress|get-mpcomputerstatus|get-appxpackage|get-winevent|get-smbserverconfiguration|get-smbclientconfiguration|set-smbclientconfiguration|checkpoint-computer|get-command|new-object|select-object|where-object|foreach-object|convertto-json|write-output|format-list|export-csv|start-process|"

    Friend Function Run(args As String()) As Integer
        Console.OutputEncoding = New UTF8Encoding(False)
        Dim script = ""
        ' Without -Command, -EncodedCommand or their short forms nothing runs and the exit code is
        ' 0, whereas powershell.exe takes leftover arguments as the command and also accepts
        ' -File.
        For i = 0 To args.Length - 1
            Select Case args(i).ToLowerInvariant()
                Case "-command", "-c"
                    script = String.Join(" ", args.Skip(i + 1))
                    Exit For
                Case "-encodedcommand", "-enc", "-e"
                    script = Encoding.Unicode.GetString(Convert.FromBase64String(args(i + 1)))
                    Exit For
                Case "-executionpolicy", "-windowstyle"
                    i += 1
            End Select
        Next
        Tokenize(script)
        Dim output As New List(Of Object)
        Try
            ' Statements run as they are read, so those before a syntax error have already run and
            ' printed when the error is met; PowerShell parses the whole script first and runs
            ' none of it in that case.
            Statements(True, output, True)
        Catch ex As LoopControl
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message) ' a script that cannot be read
            Return 1
        End Try
        Return If(LastFailed, 1, 0)
    End Function

#Region "Tokens"

    Private Sub Tokenize(text As String)
        Dim i = 0
        While i < text.Length
            Dim c = text(i), start = i
            Dim spaced = i = 0 OrElse Char.IsWhiteSpace(text(i - 1))
            Dim previous = If(Tokens.Count > 0, Tokens(Tokens.Count - 1), Nothing)
            Dim kind As Char = "o"c, value As String = Nothing
            If c = vbLf OrElse c = vbCr Then
                ' A line break always ends the statement here, so a pipe ending a line, or else,
                ' elseif or catch opening the next one, breaks the script, though PowerShell joins
                ' them to the statement before.
                value = ";" : i += 1
            ElseIf Char.IsWhiteSpace(c) Then
                i += 1 : Continue While
            ElseIf c = "'"c Then
                Dim sb As New StringBuilder()
                i += 1
                While i < text.Length
                    If text(i) = "'"c Then
                        If i + 1 < text.Length AndAlso text(i + 1) = "'"c Then sb.Append("'"c) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(text(i)) : i += 1
                End While
                kind = "s"c : value = sb.ToString() : i += 1
            ElseIf c = """"c Then
                ' The string ends at the next double quote; PowerShell would read a doubled quote,
                ' or a backtick before one, as a quote inside the text.
                Dim close = text.IndexOf(""""c, i + 1)
                If close < 0 Then close = text.Length
                kind = "e"c : value = text.Substring(i + 1, close - i - 1) : i = close + 1
            ElseIf c = "$"c Then
                i += 1
                While i < text.Length AndAlso (Char.IsLetterOrDigit(text(i)) OrElse text(i) = "_"c OrElse text(i) = ":"c)
                    i += 1
                End While
                kind = "v"c : value = text.Substring(start + 1, i - start - 1)
            ElseIf c = "."c AndAlso Not spaced AndAlso previous.Text IsNot Nothing AndAlso ("vwse".Contains(previous.Kind) OrElse previous.Text = ")") Then
                value = "." : i += 1
                ' The member name after the dot: letters, digits and underscores only.
                Dim nameStart = i
                While i < text.Length AndAlso (Char.IsLetterOrDigit(text(i)) OrElse text(i) = "_"c)
                    i += 1
                End While
                Tokens.Add(New Token With {.Kind = "o"c, .Text = "."})
                kind = "w"c : value = text.Substring(nameStart, i - nameStart) : spaced = False
            ElseIf c = "["c Then
                Dim close = text.IndexOf("]"c, i)
                kind = "t"c : value = text.Substring(i + 1, close - i - 1) : i = close + 1
            ElseIf c = "-"c AndAlso i + 1 < text.Length AndAlso Char.IsLetter(text(i + 1)) Then
                i += 1
                While i < text.Length AndAlso (Char.IsLetterOrDigit(text(i)) OrElse text(i) = "_"c)
                    i += 1
                End While
                kind = "p"c : value = text.Substring(start + 1, i - start - 1)
            ElseIf Char.IsDigit(c) Then
                While i < text.Length AndAlso (Char.IsDigit(text(i)) OrElse text(i) = "."c)
                    i += 1
                End While
                kind = "n"c : value = text.Substring(start, i - start)
            Else
                For Each op In {"@{", "@(", "::", "+=", "(", ")", "{", "}", "|", ";", ",", "=", "+", "&", "!"}
                    If String.CompareOrdinal(text, i, op, 0, op.Length) = 0 Then value = op : i += op.Length : Exit For
                Next
                ' # starts no comment here: it becomes a word and so, opening a statement, an
                ' unknown command reported as an error, where PowerShell ignores the rest of the
                ' line.
                If value Is Nothing Then
                    While i < text.Length AndAlso Not Char.IsWhiteSpace(text(i)) AndAlso "|;,(){}='""".IndexOf(text(i)) < 0
                        i += 1
                    End While
                    kind = "w"c : value = text.Substring(start, i - start)
                End If
            End If
            Tokens.Add(New Token With {.Kind = kind, .Text = value, .Spaced = spaced})
        End While
    End Sub

    Private Function At(kind As Char, Optional text As String = Nothing) As Boolean
        Return Pos < Tokens.Count AndAlso Tokens(Pos).Kind = kind AndAlso (text Is Nothing OrElse Tokens(Pos).Text.Equals(text, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function Accept(kind As Char, text As String) As Boolean
        If Not At(kind, text) Then Return False
        Pos += 1
        Return True
    End Function

    Private Sub Expect(text As String)
        If Not Accept("o"c, text) Then Throw New Terminating("Missing '" & text & "' at token " & Pos)
    End Sub

    Private Function NextText() As String
        If Pos >= Tokens.Count Then Throw New Terminating("Unexpected end of script")
        Pos += 1
        Return Tokens(Pos - 1).Text
    End Function

#End Region

#Region "Statements and expressions (run = False only reads past them)"

    Private Sub Statements(run As Boolean, output As List(Of Object), Optional top As Boolean = False)
        Do
            While Accept("o"c, ";")
            End While
            If Pos >= Tokens.Count OrElse At("o"c, "}") OrElse At("o"c, ")") Then Exit Do
            Dim start = Pos
            If top Then LastFailed = False
            Try
                Statement(run, output)
                ' At the top, output is written as it comes.
                If top AndAlso run Then output.ForEach(AddressOf Print) : output.Clear()
            Catch ex As Exception When run AndAlso TypeOf ex IsNot LoopControl
                If TryDepth > 0 Then Throw If(TypeOf ex Is Terminating, ex, New Terminating(ex.Message))
                Console.Error.WriteLine(ex.Message)
                LastFailed = True
                Pos = start
                Statement(False, Nothing)
            End Try
        Loop
    End Sub

    Private Sub Block(run As Boolean, output As List(Of Object))
        Expect("{")
        Statements(run, output)
        Expect("}")
    End Sub

    ''' <summary>
    ''' Only if, foreach, try, continue, break, return, assignments and pipelines are read as such;
    ''' while, for, switch, function and throw become command names and fail as unknown terms,
    ''' unlike in PowerShell.
    ''' </summary>
    Private Sub Statement(run As Boolean, output As List(Of Object))
        If Accept("w"c, "if") Then
            Dim done = Not run
            Do
                Expect("(")
                Dim condition = Pipeline(Not done)
                Expect(")")
                Dim take = Not done AndAlso Truthy(condition)
                Block(take, output)
                done = done OrElse take
                If Accept("w"c, "elseif") Then Continue Do
                If Accept("w"c, "else") Then Block(Not done, output)
                Exit Do
            Loop
        ElseIf Accept("w"c, "foreach") Then
            Expect("(")
            Dim name = NextText()
            Accept("w"c, "in")
            Dim items = Enumerate(Pipeline(run))
            Expect(")")
            Dim body = Pos
            If run Then
                For Each item In items
                    Variables(name) = item
                    Pos = body
                    Try
                        Block(True, output)
                    Catch ex As LoopControl When ex.Message = "continue"
                    Catch ex As LoopControl When ex.Message = "break"
                        Exit For
                    End Try
                Next
            End If
            Pos = body
            Block(False, Nothing)
        ElseIf Accept("w"c, "try") Then
            Dim body = Pos, failure As Exception = Nothing
            TryDepth += 1
            Try
                Block(run, output)
            Catch ex As Exception When run AndAlso TypeOf ex IsNot LoopControl
                failure = ex
                Pos = body
                Block(False, Nothing)
            Finally
                TryDepth -= 1
            End Try
            Dim caught = False
            While Accept("w"c, "catch")
                ' The type after catch is skipped, so the first catch block runs whatever failed,
                ' and $_ is not set to the error inside it; PowerShell picks the block by type and
                ' sets $_. A finally block is not read.
                If At("t"c) Then Pos += 1
                Block(failure IsNot Nothing AndAlso Not caught, output)
                caught = True
            End While
            If failure IsNot Nothing AndAlso Not caught Then Throw failure
        ElseIf At("w"c, "continue") OrElse At("w"c, "break") OrElse At("w"c, "return") Then
            Dim word = NextText().ToLowerInvariant()
            If run Then Throw New LoopControl(word)
        Else
            ' An assignment: $name, $name.member... then = or +=.
            Dim start = Pos
            If At("v"c) Then
                Dim target = NextText()
                Dim members As New List(Of String)
                While Accept("o"c, ".")
                    members.Add(NextText())
                End While
                If At("o"c, "=") OrElse At("o"c, "+=") Then
                    Dim op = NextText()
                    Dim value = Pipeline(run)
                    If run Then Assign(target, members, op, value)
                    Return
                End If
                Pos = start
            End If
            Dim result = Pipeline(run)
            If run Then output.AddRange(Enumerate(result))
        End If
    End Sub

    Private Sub Assign(target As String, members As List(Of String), op As String, value As Object)
        If members.Count = 0 Then
            Variables(target) = If(op = "+=", Add(Variable(target), value), value)
            Return
        End If
        Dim owner = Variable(target)
        For i = 0 To members.Count - 2
            owner = GetMember(owner, members(i))
        Next
        If op = "+=" Then value = Add(GetMember(owner, members.Last()), value)
        If TypeOf owner Is Dictionary(Of String, Object) Then
            DirectCast(owner, Dictionary(Of String, Object))(members.Last()) = value
        Else
            CallByName(owner, members.Last(), CallType.Let, value)
        End If
    End Sub

    ''' <summary>
    ''' A pipeline's value: a lone expression gives its own value; commands give their output,
    ''' Nothing for none, the item for one, a list for more.
    ''' </summary>
    Private Function Pipeline(run As Boolean) As Object
        Dim value As Object = Nothing
        Dim items As List(Of Object) = Nothing
        Dim first = True
        Do
            If first AndAlso Not (At("w"c) OrElse At("o"c, "&")) Then
                value = Expression(run)
            Else
                items = Command(run, If(first, Nothing, If(items, Enumerate(value))))
            End If
            first = False
        Loop While Accept("o"c, "|")
        Return If(items Is Nothing, value, Collect(items))
    End Function

    Private Function Expression(run As Boolean) As Object
        Dim value = Comparison(run)
        While At("p"c, "and") OrElse At("p"c, "or")
            Dim op = NextText().ToLowerInvariant()
            ' The right side is evaluated even when the left already decides, so its commands run
            ' and their errors are reported, while PowerShell's -and and -or skip it.
            Dim right = Comparison(run)
            value = If(op = "and", Truthy(value) And Truthy(right), Truthy(value) Or Truthy(right))
        End While
        Return value
    End Function

    Private Function Comparison(run As Boolean) As Object
        Dim value = Additive(run)
        While At("p"c) AndAlso "|eq|ne|gt|lt|ge|le|like|notlike|".Contains("|" & Tokens(Pos).Text.ToLowerInvariant() & "|")
            Dim op = NextText()
            Dim right = Additive(run)
            If run Then value = Compare(value, op, right)
        End While
        Return value
    End Function

    Private Function Additive(run As Boolean) As Object
        Dim value = Unary(run)
        While Accept("o"c, "+")
            Dim right = Unary(run)
            If run Then value = Add(value, right)
        End While
        Return value
    End Function

    Private Function Unary(run As Boolean) As Object
        If Accept("p"c, "not") OrElse Accept("o"c, "!") Then Return Not Truthy(Unary(run))
        If At("t"c) AndAlso Not (Pos + 1 < Tokens.Count AndAlso Tokens(Pos + 1).Text = "::") Then
            ' Only [string] converts: [int], [bool] and other casts return the value unchanged, so
            ' [int]'10' -gt '9' compares text and is false here, but true in PowerShell.
            Dim type = NextText().ToLowerInvariant()
            Dim value = Unary(run)
            Return If(type = "string", Str(value), value) ' [pscustomobject] keeps the value
        End If
        Return Postfix(run)
    End Function

    Private Function Postfix(run As Boolean) As Object
        Dim value = Primary(run)
        While Accept("o"c, ".")
            Dim member = NextText()
            If At("o"c, "(") AndAlso Not Tokens(Pos).Spaced Then
                Dim args = Arguments(run)
                If run Then value = CallMethod(value, member, args)
            ElseIf run Then
                value = GetMember(value, member)
            End If
        End While
        Return value
    End Function

    Private Function Arguments(run As Boolean) As Object()
        Dim args As New List(Of Object)
        Expect("(")
        While Not Accept("o"c, ")")
            Accept("o"c, ",")
            args.Add(Expression(run))
        End While
        Return args.ToArray()
    End Function

    Private Function Primary(run As Boolean) As Object
        Dim token = Tokens(Pos)
        Pos += 1
        Select Case token.Kind
            Case "s"c, "w"c : Return token.Text
            ' Only $name and $env:name are expanded; $(...) subexpressions and backtick escapes
            ' such as `n stay as written, unlike in PowerShell.
            Case "e"c : Return If(run, RegularExpressions.Regex.Replace(token.Text, "\$(env:)?\w+", Function(m) Str(Variable(m.Value.Substring(1)))), Nothing)
            ' Whole numbers are always Long here, where PowerShell makes Int32 of those that fit;
            ' CallMethod narrows such arguments back to Integer before a late-bound call.
            Case "n"c : Return If(token.Text.Contains("."), CObj(Double.Parse(token.Text, Inv)), CObj(Long.Parse(token.Text, Inv)))
            Case "v"c : Return If(run, Variable(token.Text), Nothing)
            Case "t"c
                Expect("::")
                Dim member = NextText()
                Dim args = If(At("o"c, "("), Arguments(run), Nothing)
                If Not run Then Return Nothing
                If token.Text.EndsWith("IO.DriveInfo", StringComparison.OrdinalIgnoreCase) AndAlso member.Equals("GetDrives", StringComparison.OrdinalIgnoreCase) Then Return Drives()
                Throw New Terminating("Unable to find type [" & token.Text & "]::" & member)
        End Select
        Select Case token.Text
            Case "("
                Dim value = Pipeline(run)
                Expect(")")
                Return value
            Case "@("
                Dim list As New List(Of Object)
                Statements(run, list)
                Expect(")")
                Return list
            Case "@{"
                Dim map = NewMap()
                Do
                    While Accept("o"c, ";")
                    End While
                    If Accept("o"c, "}") Then Exit Do
                    Dim key = NextText()
                    Expect("=")
                    Dim value = Pipeline(run)
                    If run Then map(key) = value
                Loop
                Return map
            Case "{"
                Dim block As New ScriptBlock With {.Start = Pos}
                Statements(False, Nothing)
                Expect("}")
                Return block
        End Select
        Throw New Terminating("Unexpected token '" & token.Text & "'")
    End Function

    ''' <summary>A command with its parameters (-Name value, -Switch) and positional arguments.</summary>
    Private Function Command(run As Boolean, input As List(Of Object)) As List(Of Object)
        Dim name = If(Accept("o"c, "&"), Str(Primary(run)), NextText())
        Dim named As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim positional As New List(Of Object)
        While Not (Pos >= Tokens.Count OrElse At("o"c, "|") OrElse At("o"c, ";") OrElse At("o"c, ")") OrElse At("o"c, "}"))
            If At("p"c) Then
                ' Parameter names must be given in full, and -Name:value is not split:
                ' -Force:$false gives the non-empty text ':$false' as the value. PowerShell
                ' accepts unambiguous prefixes and the colon form.
                Dim param = NextText()
                Dim isSwitch = Pos >= Tokens.Count OrElse At("p"c) OrElse At("o"c, "|") OrElse At("o"c, ";") OrElse At("o"c, ")") OrElse At("o"c, "}")
                named(param) = If(isSwitch, True, Argument(run))
            Else
                positional.Add(Argument(run))
            End If
        End While
        If Not run Then Return New List(Of Object)
        Dim action = Str(If(Param(named, "ErrorAction"), Variable("ErrorActionPreference"))).ToLowerInvariant()
        Try
            Return Cmdlet(name, named, positional, If(input, New List(Of Object)))
        Catch ex As Exception When TypeOf ex IsNot LoopControl AndAlso TypeOf ex IsNot Terminating
            Dim message = If(TypeOf ex Is Reflection.TargetInvocationException, ex.InnerException.Message, ex.Message)
            If action = "stop" Then Throw New Terminating(message)
            If action <> "silentlycontinue" AndAlso action <> "ignore" Then Console.Error.WriteLine(name & " : " & message) : LastFailed = True
            Return New List(Of Object)
        End Try
    End Function

    ''' <summary>A command argument: a bare word is text; a comma makes a list.</summary>
    Private Function Argument(run As Boolean) As Object
        Dim value = If(At("w"c), NextText(), Postfix(run))
        If Not At("o"c, ",") Then Return value
        Dim list As New List(Of Object) From {value}
        While Accept("o"c, ",")
            list.Add(If(At("w"c), NextText(), Postfix(run)))
        End While
        Return list
    End Function

#End Region

#Region "Values"

    Private Function NewMap() As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    End Function

    Private Function Variable(name As String) As Object
        If name.StartsWith("env:", StringComparison.OrdinalIgnoreCase) Then Return Environment.GetEnvironmentVariable(name.Substring(4))
        Dim value As Object = Nothing
        Variables.TryGetValue(name, value)
        Return value
    End Function

    Private Function Param(named As Dictionary(Of String, Object), name As String) As Object
        Dim value As Object = Nothing
        named.TryGetValue(name, value)
        Return value
    End Function

    ''' <summary>Items a value sends down a pipeline: a list's items, nothing for Nothing, else the value.</summary>
    Private Function Enumerate(value As Object) As List(Of Object)
        If value Is Nothing Then Return New List(Of Object)
        If TypeOf value Is List(Of Object) Then Return DirectCast(value, List(Of Object))
        Return New List(Of Object) From {value}
    End Function

    Private Function Collect(items As List(Of Object)) As Object
        Return If(items.Count = 0, Nothing, If(items.Count = 1, items(0), items))
    End Function

    Private Function Truthy(value As Object) As Boolean
        If value Is Nothing Then Return False
        If TypeOf value Is Boolean Then Return CBool(value)
        If TypeOf value Is String Then Return CStr(value).Length > 0
        If TypeOf value Is List(Of Object) Then
            Dim list = DirectCast(value, List(Of Object))
            Return list.Count > 1 OrElse (list.Count = 1 AndAlso Truthy(list(0)))
        End If
        If IsNumber(value) Then Return CDbl(value) <> 0
        Return True
    End Function

    Private Function Str(value As Object) As String
        If value Is Nothing Then Return ""
        If TypeOf value Is Boolean Then Return If(CBool(value), "True", "False")
        If TypeOf value Is List(Of Object) Then Return String.Join(" ", DirectCast(value, List(Of Object)).Select(AddressOf Str))
        If TypeOf value Is Dictionary(Of String, Object) Then Return "System.Collections.Hashtable"
        Return Convert.ToString(value, Inv)
    End Function

    Private Function IsNumber(value As Object) As Boolean
        Return TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Double
    End Function

    Private Function Add(left As Object, right As Object) As Object
        If left Is Nothing Then Return right
        If TypeOf left Is List(Of Object) Then Return DirectCast(left, List(Of Object)).Concat(Enumerate(right)).ToList()
        If IsNumber(left) Then
            If TypeOf left Is Double OrElse TypeOf right Is Double Then Return CDbl(left) + CDbl(right)
            Return CLng(left) + CLng(right)
        End If
        Return Str(left) & Str(right)
    End Function

    ''' <summary>-eq, -ne, -gt, ...: the left value's kind decides; text compares ignoring case.</summary>
    Private Function Compare(left As Object, op As String, right As Object) As Boolean
        op = op.ToLowerInvariant()
        If op.EndsWith("like") Then
            ' Only * and ? are wildcards; a [a-z] range, which PowerShell's -like matches as one
            ' character, is taken literally.
            Dim pattern = "^" & RegularExpressions.Regex.Escape(Str(right)).Replace("\*", ".*").Replace("\?", ".") & "$"
            Return RegularExpressions.Regex.IsMatch(Str(left), pattern, RegularExpressions.RegexOptions.IgnoreCase) = (op = "like")
        End If
        Dim order As Integer
        Dim number As Double
        ' A list on the left is compared as its items joined by spaces, so @(1,2,3) -eq 2 is false
        ' here; PowerShell instead returns the items that match.
        If left Is Nothing OrElse right Is Nothing Then
            order = If(left Is right, 0, 1)
        ElseIf TypeOf left Is Boolean Then
            order = If(CBool(left) = Truthy(right), 0, 1)
        ElseIf IsNumber(left) AndAlso Double.TryParse(Str(right), NumberStyles.Float, Inv, number) Then
            order = CDbl(left).CompareTo(number)
        Else
            order = String.Compare(Str(left), Str(right), StringComparison.OrdinalIgnoreCase)
        End If
        Select Case op
            Case "eq" : Return order = 0
            Case "ne" : Return order <> 0
            Case "gt" : Return order > 0
            Case "lt" : Return order < 0
            Case "ge" : Return order >= 0
            Case Else : Return order <= 0
        End Select
    End Function

    Private Function GetMember(owner As Object, name As String) As Object
        Dim isCount = name.Equals("Count", StringComparison.OrdinalIgnoreCase) OrElse name.Equals("Length", StringComparison.OrdinalIgnoreCase)
        If owner Is Nothing Then Return If(isCount, CObj(0), Nothing)
        If TypeOf owner Is Dictionary(Of String, Object) Then
            Dim map = DirectCast(owner, Dictionary(Of String, Object))
            Dim value As Object = Nothing
            If map.TryGetValue(name, value) Then Return value
            Return If(isCount, CObj(map.Count), Nothing)
        End If
        If TypeOf owner Is List(Of Object) Then
            Dim list = DirectCast(owner, List(Of Object))
            If isCount Then Return list.Count
            ' Member enumeration: the member of each item.
            Return Collect(list.Select(Function(item) GetMember(item, name)).Where(Function(v) v IsNot Nothing).ToList())
        End If
        If isCount AndAlso TypeOf owner IsNot String Then Return 1
        Try
            Return CallByName(owner, name, CallType.Get)
        Catch ex As MissingMemberException
            Return Nothing
        End Try
    End Function

    Private Function CallMethod(owner As Object, name As String, args As Object()) As Object
        If owner Is Nothing Then Throw New Terminating("You cannot call a method on a null-valued expression.")
        If name.Equals("ToString", StringComparison.OrdinalIgnoreCase) AndAlso args.Length = 0 Then Return Str(owner)
        If TypeOf owner Is Dictionary(Of String, Object) AndAlso name.Equals("ContainsKey", StringComparison.OrdinalIgnoreCase) Then Return DirectCast(owner, Dictionary(Of String, Object)).ContainsKey(Str(args(0)))
        For i = 0 To args.Length - 1
            If TypeOf args(i) Is Long AndAlso CLng(args(i)) <= Integer.MaxValue Then args(i) = CInt(args(i))
        Next
        Return CallByName(owner, name, CallType.Method, args)
    End Function

    ''' <summary>Writes top-level output: text as lines, objects as "Name : Value" lists.</summary>
    Private Sub Print(value As Object)
        ' Hashtables, including [pscustomobject] values that stay hashtables here, print as Name :
        ' Value lists, while PowerShell shows a hashtable as a Name/Value table and a small custom
        ' object as a table.
        If TypeOf value Is Dictionary(Of String, Object) Then
            FormatList(New List(Of Object) From {value}, Nothing).ForEach(AddressOf Print)
        ElseIf value IsNot Nothing Then
            Console.WriteLine(Str(value))
        End If
    End Sub

    Private Function FormatList(items As List(Of Object), names As List(Of Object)) As List(Of Object)
        Dim lines As New List(Of Object) From {""}
        For Each item As Dictionary(Of String, Object) In items.OfType(Of Dictionary(Of String, Object))
            Dim keys = If(names?.Select(AddressOf Str), item.Keys.Where(Function(k) Not k.StartsWith("__"))).ToList()
            Dim width = keys.Max(Function(k) k.Length)
            lines.AddRange(keys.Select(Function(k) k.PadRight(width) & " : " & Str(GetMember(item, k))))
            lines.Add("")
        Next
        Return lines
    End Function

#End Region

#Region "Cmdlets"

    Private _pc As Object

    ''' <summary>The stand-in PC (StandInPc in Wmi.dll).</summary>
    Private Function Pc() As Object
        If _pc IsNot Nothing Then Return _pc
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        For Each candidate In {Path.Combine(here, "Wmi.dll"), Path.Combine(here, "..", "..", "..", "Wmi", "bin", "Debug", "Wmi.dll")}
            If File.Exists(candidate) Then
                _pc = Activator.CreateInstance(Reflection.Assembly.LoadFrom(candidate).GetType("StandInPc"))
                Return _pc
            End If
        Next
        Throw New FileNotFoundException("Wmi.dll (the stand-in PC) was not found beside " & here)
    End Function

    Friend Function Cim(scope As String, wql As String) As List(Of Object)
        Return DirectCast(Pc().Query(scope, wql), IEnumerable).Cast(Of Object).ToList()
    End Function

    ''' <summary>The instances of a class whose property equals the value; none is an error, as in the storage cmdlets.</summary>
    Private Function Find(scope As String, className As String, name As String, value As Object) As List(Of Object)
        Dim found = Cim(scope, "SELECT * FROM " & className & " WHERE " & name & " = '" & Str(value).Replace("\", "\\").Replace("'", "\'") & "'")
        If found.Count = 0 Then Throw New InvalidOperationException("No " & className & " objects found with property '" & name & "' equal to '" & Str(value) & "'.")
        Return found
    End Function

    ''' <summary>A storage object as the storage cmdlets show it: MediaType, BusType and HealthStatus by name.</summary>
    Private Function StorageView(instance As Object) As Object
        Dim view = New Dictionary(Of String, Object)(DirectCast(instance, Dictionary(Of String, Object)), StringComparer.OrdinalIgnoreCase)
        For Each names In {"MediaType:Unspecified|||HDD|SSD|SCM", "HealthStatus:Healthy|Warning|Unhealthy|||Unknown",
                           "BusType:Unknown|SCSI|ATAPI|ATA|1394|SSA|Fibre Channel|USB|RAID|iSCSI|SAS|SATA|SD|MMC|Virtual|File Backed Virtual|Spaces|NVMe|SCM|UFS"}
            Dim key = names.Split(":"c)(0), value As Object = Nothing
            If view.TryGetValue(key, value) AndAlso IsNumber(value) Then view(key) = names.Split(":"c)(1).Split("|"c)(CInt(value))
        Next
        Return view
    End Function

    ''' <summary>A volume as Get-BitLockerVolume shows it, made from Win32_EncryptableVolume.</summary>
    Private Function BitLockerView(volume As Object) As Object
        Dim view = NewMap()
        view("MountPoint") = volume("DriveLetter")
        view("VolumeType") = {"OperatingSystem", "Data", "Data"}(CInt(volume("VolumeType")))
        view("VolumeStatus") = {"FullyDecrypted", "FullyEncrypted", "EncryptionInProgress", "DecryptionInProgress", "EncryptionSuspended", "DecryptionSuspended"}(CInt(volume("ConversionStatus")))
        view("ProtectionStatus") = {"Off", "On", "Unknown"}(CInt(volume("ProtectionStatus")))
        view("EncryptionPercentage") = volume("EncryptionPercentage")
        view("KeyProtector") = DirectCast(volume("KeyProtectors"), List(Of Object)).Select(Function(k) CObj(New Dictionary(Of String, Object)(DirectCast(k, Dictionary(Of String, Object)), StringComparer.OrdinalIgnoreCase))).ToList()
        Return view
    End Function

    Private Function Volumes(named As Dictionary(Of String, Object)) As List(Of Object)
        Dim mount = Str(Param(named, "MountPoint"))
        If mount = "" Then Return Cim(BitLocker, "SELECT * FROM Win32_EncryptableVolume")
        Return Find(BitLocker, "Win32_EncryptableVolume", "DriveLetter", mount.Substring(0, Math.Min(2, mount.Length)).ToUpperInvariant())
    End Function

    ''' <summary>[System.IO.DriveInfo]::GetDrives() on the stand-in PC: its logical disks.</summary>
    Private Function Drives() As List(Of Object)
        Return Cim("", "SELECT * FROM Win32_LogicalDisk").Select(Function(d) CObj(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"Name", d("DeviceID") & "\"}, {"DriveType", {"Unknown", "NoRootDirectory", "Removable", "Fixed", "Network", "CDRom", "Ram"}(CInt(d("DriveType")))},
            {"VolumeLabel", d("VolumeName")}, {"DriveFormat", d("FileSystem")}, {"TotalSize", d("Size")}, {"AvailableFreeSpace", d("FreeSpace")}, {"IsReady", True}})).ToList()
    End Function

    ''' <summary>A WMI datetime (yyyyMMddHHmmss.ffffff+zzz) as a date.</summary>
    Private Function WmiDate(text As Object) As Date
        Return Date.ParseExact(Str(text).Substring(0, 14), "yyyyMMddHHmmss", Inv)
    End Function

    Private Function Cmdlet(name As String, named As Dictionary(Of String, Object), positional As List(Of Object), input As List(Of Object)) As List(Of Object)
        Dim output As New List(Of Object)
        Dim first = positional.FirstOrDefault()
        Select Case name.ToLowerInvariant()
            Case "get-ciminstance"
                Dim filter = Str(Param(named, "Filter"))
                Return Cim(Str(Param(named, "Namespace")), "SELECT * FROM " & Str(If(Param(named, "ClassName"), first)) & If(filter = "", "", " WHERE " & filter))
            Case "get-cimassociatedinstance"
                Return DirectCast(Pc().Associators(Param(named, "InputObject"), Str(Param(named, "Association")), Str(Param(named, "ResultClassName"))), IEnumerable).Cast(Of Object).ToList()
            Case "get-physicaldisk"
                If named.ContainsKey("VirtualDisk") Then
                    output = DirectCast(Pc().Associators(Param(named, "VirtualDisk"), "", "MSFT_PhysicalDisk"), IEnumerable).Cast(Of Object).ToList()
                Else
                    output = If(named.ContainsKey("DeviceNumber"), Find(Storage, "MSFT_PhysicalDisk", "DeviceId", Param(named, "DeviceNumber")), Cim(Storage, "SELECT * FROM MSFT_PhysicalDisk"))
                End If
                Return output.Select(AddressOf StorageView).ToList()
            Case "get-disk"
                If named.ContainsKey("VirtualDisk") Then
                    output = DirectCast(Pc().Associators(Param(named, "VirtualDisk"), "", "MSFT_Disk"), IEnumerable).Cast(Of Object).ToList()
                ElseIf input.Count > 0 Then
                    output = input.SelectMany(Function(p) Find(Storage, "MSFT_Disk", "Number", GetMember(p, "DiskNumber"))).ToList()
                Else
                    output = If(named.ContainsKey("Number"), Find(Storage, "MSFT_Disk", "Number", Param(named, "Number")), Cim(Storage, "SELECT * FROM MSFT_Disk"))
                End If
                Return output.Select(AddressOf StorageView).ToList()
            Case "get-partition"
                If named.ContainsKey("DriveLetter") Then Return Find(Storage, "MSFT_Partition", "DriveLetter", Param(named, "DriveLetter"))
                If named.ContainsKey("DiskNumber") Then Return Find(Storage, "MSFT_Partition", "DiskNumber", Param(named, "DiskNumber"))
                Return Cim(Storage, "SELECT * FROM MSFT_Partition")
            Case "get-virtualdisk"
                Return Cim(Storage, "SELECT * FROM MSFT_VirtualDisk").Select(AddressOf StorageView).ToList()
            Case "get-bitlockervolume"
                Return Volumes(named).Select(AddressOf BitLockerView).ToList()
            Case "suspend-bitlocker", "resume-bitlocker"
                For Each volume In Volumes(named)
                    ' -RebootCount is not read: protection stays off until Resume-BitLocker, while
                    ' real Suspend-BitLocker restores it after that many restarts, one when the
                    ' parameter is left out.
                    volume("ProtectionStatus") = If(name.StartsWith("s", StringComparison.OrdinalIgnoreCase), 0L, 1L)
                    output.Add(BitLockerView(volume))
                Next
                Pc().Save()
            Case "get-netadapter"
                Return Cim("root/standardcimv2", "SELECT * FROM MSFT_NetAdapter" & If(named.ContainsKey("Physical"), " WHERE Virtual = FALSE", ""))
            Case "set-dnsclientserveraddress"
                Dim servers = Enumerate(Param(named, "ServerAddresses")).Select(AddressOf Str).ToList()
                Dim bad = servers.FirstOrDefault(Function(s) Not Net.IPAddress.TryParse(s, Nothing))
                If bad IsNot Nothing Then Throw New ArgumentException("The address " & bad & " is not a valid IP address.")
                ' Only piped adapters are changed; -InterfaceIndex and -InterfaceAlias, which the
                ' real cmdlet takes, are ignored, so such a call changes nothing yet succeeds.
                For Each adapter In input
                    For Each entry In Cim("root/standardcimv2", "SELECT * FROM MSFT_DNSClientServerAddress WHERE InterfaceIndex = " & Str(GetMember(adapter, "InterfaceIndex")))
                        Dim family = CLng(entry("AddressFamily"))
                        entry("ServerAddresses") = If(named.ContainsKey("ResetServerAddresses"), entry("DhcpServerAddresses"),
                            servers.Where(Function(s) s.Contains(":") = (family = 23)).Cast(Of Object).ToList())
                    Next
                Next
                Pc().Save()
            Case "get-mpcomputerstatus"
                Return Cim("root/microsoft/windows/defender", "SELECT * FROM MSFT_MpComputerStatus")
            Case "get-appxpackage"
                Return Cim("appx", "SELECT * FROM AppxPackage")
            Case "get-winevent"
                Dim filter = If(TryCast(Param(named, "FilterHashtable"), Dictionary(Of String, Object)), NewMap())
                Dim log = Str(If(Param(named, "LogName"), If(GetMember(filter, "LogName"), first)))
                Dim id = GetMember(filter, "ID")
                ' Only LogName and ID are filtered on; -MaxEvents and filter keys such as
                ' ProviderName or StartTime, which the real cmdlet applies, are ignored.
                For Each e In Cim("", "SELECT * FROM Win32_NTLogEvent WHERE Logfile = '" & log.Replace("'", "\'") & "'" & If(id Is Nothing, "", " AND EventCode = " & Str(id))).OrderByDescending(Function(x) Str(x("TimeGenerated")))
                    output.Add(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                        {"TimeCreated", WmiDate(e("TimeGenerated"))}, {"Id", e("EventCode")}, {"LevelDisplayName", e("Type")},
                        {"ProviderName", e("SourceName")}, {"LogName", e("Logfile")}, {"Message", e("Message")}})
                Next
                If output.Count = 0 Then Throw New Exception("No events were found that match the specified selection criteria.")
            Case "get-smbserverconfiguration", "get-smbclientconfiguration"
                Return Cim("root/microsoft/windows/smb", "SELECT * FROM " & If(name.ToLowerInvariant().Contains("server"), "MSFT_SmbServerConfiguration", "MSFT_SmbClientConfiguration"))
            Case "set-smbclientconfiguration"
                For Each setting In Cim("root/microsoft/windows/smb", "SELECT * FROM MSFT_SmbClientConfiguration")
                    For Each p In named.Where(Function(x) setting.ContainsKey(x.Key))
                        setting(p.Key) = p.Value
                    Next
                Next
                Pc().Save()
            Case "checkpoint-computer"
                Dim points = Cim("root/default", "SELECT * FROM SystemRestore")
                Dim warnings As New List(Of Object)
                If points.Any(Function(p) WmiDate(p("CreationTime")) > Date.UtcNow.AddHours(-24)) Then
                    warnings.Add("A new system restore point cannot be created because one has already been created within the past 1440 minutes.")
                    Console.Error.WriteLine("WARNING: " & warnings(0))
                Else
                    Pc().Add("root/default", "SystemRestore", New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                        {"SequenceNumber", points.Select(Function(p) CLng(p("SequenceNumber"))).DefaultIfEmpty(0).Max() + 1},
                        {"Description", Str(Param(named, "Description"))},
                        {"RestorePointType", Array.IndexOf({"APPLICATION_INSTALL", "APPLICATION_UNINSTALL", "", "", "", "", "", "", "", "", "DEVICE_DRIVER_INSTALL", "", "MODIFY_SETTINGS", "CANCELLED_OPERATION"}, Str(If(Param(named, "RestorePointType"), "APPLICATION_INSTALL")).ToUpperInvariant())},
                        {"EventType", 100}, {"CreationTime", Date.UtcNow.ToString("yyyyMMddHHmmss", Inv) & ".000000-000"}})
                    Pc().Save()
                End If
                If named.ContainsKey("WarningVariable") Then Variables(Str(named("WarningVariable"))) = warnings
            Case "get-command"
                For Each wanted In Enumerate(If(Param(named, "Name"), first))
                    If Not Known.Contains("|" & Str(wanted).ToLowerInvariant() & "|") Then Throw New Exception("The term '" & Str(wanted) & "' is not recognized as the name of a cmdlet.")
                    ' Each name is reported as a Cmdlet, though in Windows PowerShell commands
                    ' such as Get-Disk, Get-NetAdapter and Get-BitLockerVolume are functions.
                    output.Add(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"Name", Str(wanted)}, {"CommandType", "Cmdlet"}})
                Next
            Case "new-object"
                If Str(Param(named, "ComObject")).Equals("WScript.Shell", StringComparison.OrdinalIgnoreCase) Then Return New List(Of Object) From {New WshShell()}
                Throw New Exception("Retrieving the COM class factory for component with CLSID " & Str(If(Param(named, "ComObject"), first)) & " failed: Class not registered.")
            Case "select-object"
                Dim names = Enumerate(If(Param(named, "Property"), first))
                Dim count = If(named.ContainsKey("First"), CInt(named("First")), Integer.MaxValue)
                For Each item In input.Take(count)
                    If names.Count = 0 Then output.Add(item) : Continue For
                    Dim picked = NewMap()
                    For Each n In names
                        picked(Str(n)) = GetMember(item, Str(n))
                    Next
                    output.Add(picked)
                Next
            Case "where-object"
                Dim op = named.Keys.FirstOrDefault(Function(k) "|eq|ne|gt|lt|ge|le|like|notlike|".Contains("|" & k.ToLowerInvariant() & "|"))
                For Each item In input
                    Dim keep As Boolean
                    If TypeOf first Is ScriptBlock Then
                        keep = Truthy(Collect(RunBlock(first, item)))
                    ElseIf op IsNot Nothing Then
                        keep = Compare(GetMember(item, Str(first)), op, named(op))
                    Else
                        keep = Truthy(GetMember(item, Str(first)))
                    End If
                    If keep Then output.Add(item)
                Next
            Case "foreach-object"
                For Each item In input
                    ' Only a positional script block runs: -Process {...}, or a member name as in
                    ' ForEach-Object Name, which PowerShell accepts, fails here with a
                    ' non-terminating error once there is input.
                    output.AddRange(RunBlock(first, item))
                Next
            Case "convertto-json"
                If input.Count > 0 Then output.Add(Pc().ToJson(Collect(input), Not named.ContainsKey("Compress")))
            Case "write-output", "echo"
                ' Pipeline input is dropped and only the arguments are written, where Write-Output
                ' passes its input on.
                Return positional.SelectMany(AddressOf Enumerate).ToList()
            Case "format-list"
                Return FormatList(input, If(positional.Count > 0, Enumerate(first), Nothing))
            Case "export-csv"
                Dim rows = input.OfType(Of Dictionary(Of String, Object)).ToList()
                Dim lines As New List(Of String)
                ' Only hashtables become rows, with the first row's keys as columns; real
                ' Export-Csv writes a hashtable's own properties instead, and Windows PowerShell's
                ' writes ASCII by default, not the UTF-8 with a byte order mark used here.
                If Not named.ContainsKey("NoTypeInformation") Then lines.Add("#TYPE System.Management.Automation.PSCustomObject")
                If rows.Count > 0 Then
                    Dim keys = rows(0).Keys.Where(Function(k) Not k.StartsWith("__")).ToList()
                    lines.Add(String.Join(",", keys.Select(Function(k) """" & k & """")))
                    lines.AddRange(rows.Select(Function(r) String.Join(",", keys.Select(Function(k) """" & Str(GetMember(r, k)).Replace("""", """""") & """"))))
                End If
                File.WriteAllLines(Str(If(Param(named, "LiteralPath"), If(Param(named, "Path"), first))), lines, New UTF8Encoding(True))
            Case "start-process"
                Dim file = Str(If(Param(named, "FilePath"), first))
                Dim found = (Environment.GetEnvironmentVariable("PATH") & Path.PathSeparator).Split(Path.PathSeparator).
                    SelectMany(Function(d) {Path.Combine(If(d = "", ".", d), file), Path.Combine(If(d = "", ".", d), file & ".exe")}).FirstOrDefault(AddressOf IO.File.Exists)
                If found Is Nothing Then Throw New Exception("This command cannot be run due to the error: The system cannot find the file specified.")
                Process.Start(found, String.Join(" ", Enumerate(Param(named, "ArgumentList")).Select(AddressOf Str)))
            Case Else
                ' Every other name fails, including native programs on the PATH, which PowerShell
                ' would run.
                Throw New Terminating("The term '" & name & "' is not recognized as the name of a cmdlet, function, script file, or operable program.")
        End Select
        Return output
    End Function

    ''' <summary>Runs a script block with $_ set to the item and returns its output.</summary>
    Private Function RunBlock(block As Object, item As Object) As List(Of Object)
        Dim saved = Pos, savedItem = Variable("_")
        Dim output As New List(Of Object)
        Variables("_") = item
        Pos = DirectCast(block, ScriptBlock).Start
        Try
            Statements(True, output)
        Finally
            Pos = saved
            Variables("_") = savedItem
        End Try
        Return output
    End Function

    ''' <summary>WScript.Shell as PowerShell reaches it (New-Object -ComObject): CreateShortcut.</summary>
    Public NotInheritable Class WshShell
        Public Function CreateShortcut(path As String) As WshShortcut
            Return New WshShortcut With {.FullName = path}
        End Function
    End Class

    ''' <summary>A shortcut; Save writes its settings, one "Name=value" a line, to its .lnk file.</summary>
    Public NotInheritable Class WshShortcut
        Public FullName, TargetPath, Arguments, WorkingDirectory, IconLocation, Description As String

        ''' <summary>
        ''' Save writes plain text lines where the real WScript.Shell shortcut writes a binary shell
        ''' link, so the file is not a shortcut Windows can follow.
        ''' </summary>
        Public Sub Save()
            File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "Arguments=" & Arguments, "WorkingDirectory=" & WorkingDirectory,
                                          "IconLocation=" & IconLocation, "Description=" & Description})
        End Sub
    End Class

#End Region

End Module
