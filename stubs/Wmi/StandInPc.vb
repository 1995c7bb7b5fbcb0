' Stand-in for the PC that WMI and PowerShell describe: one Windows PC, read from pc.json
' (namespace > class > instances; an instance holding two object paths, such as
' "Win32_DiskDrive.DeviceID='...'", is an association). The live copy is pc.json in the data folder
' ($CALSAREX_STUBS_DATA), made from the pc.json beside this assembly on first use; commands that
' change the PC (the PowerShell stand-in's Suspend-BitLocker, ...) write it back, so later queries
' see the change. Answers WQL (SELECT list FROM class WHERE ..., ASSOCIATORS OF {path} WHERE
' AssocClass = / ResultClass =) by evaluating it against the data, and reads and writes the JSON.
Imports System.Globalization
Imports System.IO
Imports System.Management
Imports System.Text
Imports System.Text.RegularExpressions

Public NotInheritable Class StandInPc

    Private Shared _data As Dictionary(Of String, Object)
    Private Shared _stamp As Date
    Private Const Nocase As StringComparison = StringComparison.OrdinalIgnoreCase

    ''' <summary>The live data file: pc.json in the data folder, copied there on first use.</summary>
    Public ReadOnly Property DataFile As String
        Get
            Dim shipped = Path.Combine(Path.GetDirectoryName(GetType(StandInPc).Assembly.Location), "pc.json")
            Dim folder = Environment.GetEnvironmentVariable("CALSAREX_STUBS_DATA")
            If String.IsNullOrEmpty(folder) Then Return shipped
            Dim live = Path.Combine(folder, "pc.json")
            If Not File.Exists(live) Then
                Directory.CreateDirectory(folder)
                Dim temp = live & "." & Process.GetCurrentProcess().Id & ".tmp"
                File.Copy(shipped, temp, True)
                Try
                    File.Move(temp, live)
                Catch ex As IOException
                    File.Delete(temp) ' another process made it first
                End Try
            End If
            Return live
        End Get
    End Property

    ''' <summary>The data, read again whenever the file has changed since.</summary>
    Private Function Data() As Dictionary(Of String, Object)
        Dim file = DataFile
        Dim stamp = IO.File.GetLastWriteTimeUtc(file)
        If _data Is Nothing OrElse stamp <> _stamp Then
            _data = DirectCast(ParseJson(IO.File.ReadAllText(file)), Dictionary(Of String, Object))
            _stamp = stamp
            For Each spaceEntry In _data.Where(Function(s) TypeOf s.Value Is Dictionary(Of String, Object))
                For Each cls In DirectCast(spaceEntry.Value, Dictionary(Of String, Object))
                    For Each instance As Dictionary(Of String, Object) In DirectCast(cls.Value, List(Of Object))
                        instance("__CLASS") = cls.Key
                        instance("__NAMESPACE") = spaceEntry.Key
                    Next
                Next
            Next
        End If
        Return _data
    End Function

    ''' <summary>Writes the data back to the live file (after a command changed an instance).</summary>
    Public Sub Save()
        SyncLock GetType(StandInPc)
            Dim temp = DataFile & "." & Process.GetCurrentProcess().Id & ".tmp"
            File.WriteAllText(temp, ToJson(_data, True))
            File.Replace(temp, DataFile, Nothing) ' a rename: readers see the old file or the new one
            _stamp = File.GetLastWriteTimeUtc(DataFile)
        End SyncLock
    End Sub

    ''' <summary>"\\.\root\CIMV2", "root/cimv2" and "" all name root/cimv2.</summary>
    Private Shared Function NamespaceName(scope As String) As String
        Dim name = If(scope, "").Replace("\", "/").Trim("/"c)
        Dim root = name.IndexOf("root", Nocase)
        Return If(root >= 0, name.Substring(root), If(name = "", "root/cimv2", name))
    End Function

    Private Function Classes(scope As String) As Dictionary(Of String, Object)
        Dim space As Object = Nothing
        If Not Data().TryGetValue(NamespaceName(scope), space) Then Throw New ManagementException("Invalid namespace")
        Return DirectCast(space, Dictionary(Of String, Object))
    End Function

    Private Function Instances(scope As String, className As String) As List(Of Object)
        Dim found As Object = Nothing
        If Not Classes(scope).TryGetValue(className, found) Then Throw New ManagementException("Invalid class")
        Return DirectCast(found, List(Of Object))
    End Function

    ''' <summary>Adds an instance of a class (made if new) to the data.</summary>
    Public Sub Add(scope As String, className As String, instance As Dictionary(Of String, Object))
        SyncLock GetType(StandInPc)
            Dim space = Classes(scope)
            If Not space.ContainsKey(className) Then space(className) = New List(Of Object)
            instance("__CLASS") = className
            instance("__NAMESPACE") = NamespaceName(scope)
            DirectCast(space(className), List(Of Object)).Add(instance)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The instances a WQL query selects, in data order. SELECT * gives the data's own instances
    ''' (a caller may change them and Save); a property list gives copies holding just those.
    ''' </summary>
    Public Function Query(scope As String, wql As String) As List(Of Dictionary(Of String, Object))
        SyncLock GetType(StandInPc)
            Dim m = Regex.Match(wql, "^\s*ASSOCIATORS\s+OF\s+\{(.*)\}(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim whereText = m.Groups(2).Value
                ' Only AssocClass and ResultClass are read from the WHERE text; other ASSOCIATORS
                ' OF keywords that WMI accepts, such as Role or ResultRole, are ignored here.
                Return Associators(FindByPath(scope, m.Groups(1).Value), Clause(whereText, "AssocClass"), Clause(whereText, "ResultClass"))
            End If
            m = Regex.Match(wql, "^\s*SELECT\s+(.+?)\s+FROM\s+(\w+)(?:\s+WHERE\s+(.*))?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New ManagementException("Invalid query")
            Dim names = m.Groups(1).Value.Split(","c).Select(Function(n) n.Trim()).ToArray()
            Dim result As New List(Of Dictionary(Of String, Object))
            ' Only instances stored under exactly this class name are listed, whereas real WMI
            ' also returns instances of classes derived from it.
            For Each instance As Dictionary(Of String, Object) In Instances(scope, m.Groups(2).Value)
                If m.Groups(3).Success AndAlso Not New Condition(m.Groups(3).Value).Test(instance) Then Continue For
                ' These are the stored dictionaries themselves, unlike real WMI, which hands back
                ' separate copies whose changes reach the machine only through Put.
                If names(0) = "*" Then result.Add(instance) : Continue For
                Dim copy As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For Each p In instance.Where(Function(x) x.Key.StartsWith("__") OrElse names.Contains(x.Key, StringComparer.OrdinalIgnoreCase))
                    copy(p.Key) = p.Value
                Next
                result.Add(copy)
            Next
            Return result
        End SyncLock
    End Function

    ''' <summary>The class named after "Name =" in an ASSOCIATORS OF WHERE clause, or "".</summary>
    Private Shared Function Clause(text As String, name As String) As String
        Return Regex.Match(text, "\b" & name & "\s*=\s*(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
    End Function

    ''' <summary>
    ''' The instances linked to source by an association instance of assocClass (any when ""),
    ''' kept when of resultClass (any when "").
    ''' </summary>
    Public Function Associators(source As Dictionary(Of String, Object), assocClass As String, resultClass As String) As List(Of Dictionary(Of String, Object))
        Dim result As New List(Of Dictionary(Of String, Object))
        If source Is Nothing Then Return result
        Dim scope = CStr(source("__NAMESPACE"))
        For Each cls In Classes(scope)
            If assocClass <> "" AndAlso Not cls.Key.Equals(assocClass, Nocase) Then Continue For
            For Each link As Dictionary(Of String, Object) In DirectCast(cls.Value, List(Of Object))
                Dim paths = link.Values.OfType(Of String).Where(Function(v) Regex.IsMatch(v, "^\w+\.\w+\s*=")).ToList()
                If Not paths.Any(Function(p) Matches(source, p)) Then Continue For
                For Each p In paths.Where(Function(x) Not Matches(source, x))
                    Dim target = FindByPath(scope, p)
                    If target Is Nothing OrElse result.Contains(target) Then Continue For
                    If resultClass = "" OrElse CStr(target("__CLASS")).Equals(resultClass, Nocase) Then result.Add(target)
                Next
            Next
        Next
        Return result
    End Function

    ''' <summary>The instance an object path such as Win32_Processor.DeviceID="CPU0" names, or Nothing.</summary>
    Friend Function FindByPath(scope As String, objectPath As String) As Dictionary(Of String, Object)
        SyncLock GetType(StandInPc)
            Dim className = Regex.Match(objectPath, "^(?:[^=]*:)?(\w+)\.").Groups(1).Value
            Dim found As Object = Nothing
            If Not Classes(scope).TryGetValue(className, found) Then Return Nothing
            Return DirectCast(found, List(Of Object)).Cast(Of Dictionary(Of String, Object)).FirstOrDefault(Function(i) Matches(i, objectPath))
        End SyncLock
    End Function

    ''' <summary>Whether an instance is the one an object path names (its class and every key given).</summary>
    Private Shared Function Matches(instance As Dictionary(Of String, Object), objectPath As String) As Boolean
        Dim m = Regex.Match(objectPath.Trim(), "^(?:[^=]*:)?(\w+)\.(.*)$", RegexOptions.Singleline)
        If Not m.Success OrElse Not m.Groups(1).Value.Equals(CStr(instance("__CLASS")), Nocase) Then Return False
        For Each key As Match In Regex.Matches(m.Groups(2).Value, "(\w+)\s*=\s*(?:'([^']*)'|""([^""]*)""|([^,]*))")
            Dim want = key.Groups(2).Value & key.Groups(3).Value & key.Groups(4).Value
            Dim have As Object = Nothing
            If Not instance.TryGetValue(key.Groups(1).Value, have) Then Return False
            Dim haveText = Text(have)
            ' A path value may come with its backslashes doubled (as WMI writes paths) or not.
            If Not (haveText.Equals(want, Nocase) OrElse haveText.Equals(want.Replace("\\", "\"), Nocase)) Then Return False
        Next
        Return True
    End Function

    Friend Shared Function Text(value As Object) As String
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A WQL WHERE condition: comparisons (=, &lt;&gt;, !=, &lt;, &gt;, &lt;=, &gt;=) joined by AND, OR, NOT and parentheses.</summary>
    Private NotInheritable Class Condition
        Private ReadOnly _tokens As New List(Of String)
        Private _pos As Integer
        Private _instance As Dictionary(Of String, Object)

        Sub New(text As String)
            For Each m As Match In Regex.Matches(text, "'(?:[^'\\]|\\.)*'|""(?:[^""\\]|\\.)*""|<>|!=|<=|>=|[=<>()]|[^\s=<>!()'""]+")
                _tokens.Add(m.Value)
            Next
        End Sub

        Function Test(instance As Dictionary(Of String, Object)) As Boolean
            _instance = instance
            _pos = 0
            Return Either()
        End Function

        Private Function Peek(word As String) As Boolean
            If _pos < _tokens.Count AndAlso _tokens(_pos).Equals(word, Nocase) Then _pos += 1 : Return True
            Return False
        End Function

        Private Function Either() As Boolean
            Dim value = Both()
            While Peek("OR")
                value = Both() Or value
            End While
            Return value
        End Function

        Private Function Both() As Boolean
            Dim value = Factor()
            While Peek("AND")
                value = Factor() And value
            End While
            Return value
        End Function

        Private Function Factor() As Boolean
            If Peek("NOT") Then Return Not Factor()
            If Peek("(") Then
                Dim inner = Either()
                Peek(")")
                Return inner
            End If
            If _pos + 3 > _tokens.Count Then Throw New ManagementException("Invalid query")
            Dim have As Object = Nothing
            ' A property the instance lacks leaves have as Nothing and compares as an empty
            ' string, whereas real WMI rejects a query that names an unknown property.
            _instance.TryGetValue(_tokens(_pos), have)
            Dim op = _tokens(_pos + 1), literal = _tokens(_pos + 2)
            _pos += 3
            Dim want As String = literal
            If literal.StartsWith("'") OrElse literal.StartsWith("""") Then want = Regex.Replace(literal.Substring(1, literal.Length - 2), "\\(.)", "$1")
            Dim a, b As Double, order As Integer
            If TypeOf have Is Boolean Then
                order = If(CBool(have) = want.Equals("TRUE", Nocase), 0, 1)
            ElseIf Double.TryParse(Text(have), NumberStyles.Float, CultureInfo.InvariantCulture, a) AndAlso Double.TryParse(want, NumberStyles.Float, CultureInfo.InvariantCulture, b) Then
                order = a.CompareTo(b)
            Else
                order = String.Compare(Text(have), want, Nocase)
            End If
            ' Only the six comparison operators are handled; LIKE, IS and ISA, which WQL also
            ' accepts, reach the throw below.
            Select Case op
                Case "=" : Return order = 0
                Case "<>", "!=" : Return order <> 0
                Case "<" : Return order < 0
                Case ">" : Return order > 0
                Case "<=" : Return order <= 0
                Case ">=" : Return order >= 0
            End Select
            Throw New ManagementException("Invalid query")
        End Function
    End Class

#Region "JSON"

    ''' <summary>JSON text of strings, numbers, booleans, Nothing, lists and dictionaries (keys starting "__" left out).</summary>
    Public Function ToJson(value As Object, Optional pretty As Boolean = False) As String
        Dim sb As New StringBuilder()
        WriteJson(sb, value, If(pretty, vbLf, Nothing))
        Return sb.ToString()
    End Function

    Private Shared Sub WriteJson(sb As StringBuilder, value As Object, newline As String)
        Dim inner = If(newline Is Nothing, Nothing, newline & "  ")
        If value Is Nothing Then
            sb.Append("null")
        ElseIf TypeOf value Is String OrElse TypeOf value Is Char Then
            sb.Append(Quote(value.ToString()))
        ElseIf TypeOf value Is Date Then
            sb.Append(Quote(CDate(value).ToString("o", CultureInfo.InvariantCulture)))
        ElseIf TypeOf value Is Boolean Then
            sb.Append(If(CBool(value), "true", "false"))
        ElseIf TypeOf value Is IDictionary(Of String, Object) Then
            Dim items = DirectCast(value, IDictionary(Of String, Object)).Where(Function(p) Not p.Key.StartsWith("__")).ToList()
            sb.Append("{")
            For i = 0 To items.Count - 1
                sb.Append(If(i > 0, ",", "")).Append(inner).Append(Quote(items(i).Key)).Append(If(newline Is Nothing, ":", ": "))
                WriteJson(sb, items(i).Value, inner)
            Next
            sb.Append(If(items.Count > 0, newline, "")).Append("}")
        ElseIf TypeOf value Is IEnumerable Then
            Dim items = DirectCast(value, IEnumerable).Cast(Of Object).ToList()
            ' Lists of plain values stay on one line.
            If Not items.Any(Function(x) TypeOf x Is IEnumerable AndAlso TypeOf x IsNot String) Then inner = Nothing : newline = Nothing
            sb.Append("[")
            For i = 0 To items.Count - 1
                sb.Append(If(i > 0, ",", "")).Append(inner)
                WriteJson(sb, items(i), inner)
            Next
            sb.Append(If(items.Count > 0, newline, "")).Append("]")
        ElseIf TypeOf value Is IFormattable Then
            sb.Append(DirectCast(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture))
        Else
            sb.Append(Quote(value.ToString()))
        End If
    End Sub

    Private Shared Function Quote(text As String) As String
        Dim sb As New StringBuilder("""")
        For Each c In text
            Select Case c
                Case """"c, "\"c : sb.Append("\"c).Append(c)
                Case Is < " "c : sb.Append("\u").Append(AscW(c).ToString("x4"))
                Case Else : sb.Append(c)
            End Select
        Next
        Return sb.Append(""""c).ToString()
    End Function

    ''' <summary>A JSON value: Dictionary (keys ignoring case), List(Of Object), String, Long, Double, Boolean or Nothing.</summary>
    Public Function ParseJson(text As String) As Object
        Dim pos = 0
        Return ReadValue(text, pos)
    End Function

    Private Shared ReadOnly Scalar As New Regex("\G(?:""((?:[^""\\]|\\.)*)""|(true|false|null)|(-?\d+)(\.\d+)?([eE][-+]?\d+)?)")

    Private Shared Function ReadValue(text As String, ByRef pos As Integer) As Object
        While Char.IsWhiteSpace(text(pos))
            pos += 1
        End While
        Dim open = text(pos)
        If open = "{"c OrElse open = "["c Then
            pos += 1
            Dim map As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Dim list As New List(Of Object)
            Do
                While Char.IsWhiteSpace(text(pos)) OrElse text(pos) = ","c
                    pos += 1
                End While
                If text(pos) = "}"c OrElse text(pos) = "]"c Then pos += 1 : Exit Do
                If open = "["c Then list.Add(ReadValue(text, pos)) : Continue Do
                Dim key = CStr(ReadValue(text, pos))
                pos = text.IndexOf(":"c, pos) + 1
                map(key) = ReadValue(text, pos)
            Loop
            Return If(open = "{"c, map, CObj(list))
        End If
        Dim m = Scalar.Match(text, pos)
        If Not m.Success Then Throw New FormatException("Bad JSON at " & pos)
        pos += m.Length
        If m.Groups(1).Success Then
            Return Regex.Replace(m.Groups(1).Value, "\\(u[0-9a-fA-F]{4}|.)", AddressOf Unescape)
        End If
        Select Case m.Groups(2).Value
            Case "true" : Return True
            Case "false" : Return False
            Case "null" : Return Nothing
        End Select
        If m.Groups(4).Success OrElse m.Groups(5).Success Then Return Double.Parse(m.Value, CultureInfo.InvariantCulture)
        Return Long.Parse(m.Value, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Unescape(escape As Match) As String
        Dim code = escape.Groups(1).Value
        If code.Length = 5 Then Return ChrW(Convert.ToInt32(code.Substring(1), 16))
        Select Case code
            Case "n" : Return vbLf
            Case "r" : Return vbCr
            Case "t" : Return vbTab
            Case "b" : Return ControlChars.Back
            Case "f" : Return ControlChars.FormFeed
        End Select
        Return code
    End Function

#End Region

End Class
