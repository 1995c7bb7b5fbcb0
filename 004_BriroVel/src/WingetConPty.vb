Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Win32.SafeHandles

''' <summary>
''' Runs winget under a Windows Pseudo Console (ConPTY) so that winget believes it has a terminal
''' and draws its live progress bar. The output is stripped of VT sequences and parsed for a raw
''' OSC 9;4 progress value, a downloaded/total fraction or a plain "NN%" percentage. A diagnostic
''' transcript is written to %TEMP%\parksupdate_conpty.txt.
''' </summary>
Friend Module WingetConPty

Private Const STARTF_USESTDHANDLES As Integer = &H100
Private Const EXTENDED_STARTUPINFO_PRESENT As UInteger = &H80000
Private Const INFINITE As UInteger = &HFFFFFFFFUI

<StructLayout(LayoutKind.Sequential)>
Private Structure COORD
    Public X, Y As Short
End Structure

<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
Private Structure STARTUPINFO
    Public cb As Integer
    Public lpReserved, lpDesktop, lpTitle As String
    Public dwX, dwY, dwXSize, dwYSize,
           dwXCountChars, dwYCountChars, dwFillAttribute, dwFlags As Integer
    Public wShowWindow, cbReserved2 As Short
    Public lpReserved2 As IntPtr
    Public hStdInput, hStdOutput, hStdError As IntPtr
End Structure

<StructLayout(LayoutKind.Sequential)>
Private Structure STARTUPINFOEX
    Public StartupInfo As STARTUPINFO
    Public lpAttributeList As IntPtr
End Structure

<StructLayout(LayoutKind.Sequential)>
Private Structure PROCESS_INFORMATION
    Public hProcess, hThread As IntPtr
    Public dwProcessId, dwThreadId As Integer
End Structure

<DllImport("kernel32.dll", SetLastError:=True)>
Private Function CreatePipe(ByRef hReadPipe As IntPtr, ByRef hWritePipe As IntPtr,
                            lpPipeAttributes As IntPtr, nSize As Integer) As Boolean
End Function

<DllImport("kernel32.dll", SetLastError:=True)>
Private Function CreatePseudoConsole(size As COORD, hInput As IntPtr, hOutput As IntPtr,
                                     dwFlags As UInteger, ByRef phPC As IntPtr) As Integer
End Function

<DllImport("kernel32.dll", SetLastError:=True)>
Private Sub ClosePseudoConsole(hPC As IntPtr)
End Sub

<DllImport("kernel32.dll", SetLastError:=True)>
Private Function InitializeProcThreadAttributeList(lpAttributeList As IntPtr, dwAttributeCount As Integer,
                                                   dwFlags As Integer, ByRef lpSize As IntPtr) As Boolean
End Function

<DllImport("kernel32.dll", SetLastError:=True)>
Private Function UpdateProcThreadAttribute(lpAttributeList As IntPtr, dwFlags As UInteger, Attribute As IntPtr,
                                           lpValue As IntPtr, cbSize As IntPtr, lpPreviousValue As IntPtr,
                                           lpReturnSize As IntPtr) As Boolean
End Function

<DllImport("kernel32.dll", SetLastError:=True)>
Private Sub DeleteProcThreadAttributeList(lpAttributeList As IntPtr)
End Sub

<DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Unicode)>
Private Function CreateProcess(lpApplicationName As String, lpCommandLine As StringBuilder,
                               lpProcessAttributes As IntPtr, lpThreadAttributes As IntPtr,
                               bInheritHandles As Boolean, dwCreationFlags As UInteger,
                               lpEnvironment As IntPtr, lpCurrentDirectory As String,
                               ByRef lpStartupInfo As STARTUPINFOEX,
                               ByRef lpProcessInformation As PROCESS_INFORMATION) As Boolean
End Function

<DllImport("kernel32.dll", SetLastError:=True)>
Private Function CloseHandle(hObject As IntPtr) As Boolean
End Function

<DllImport("kernel32.dll", SetLastError:=True)>
Private Function GetExitCodeProcess(hProcess As IntPtr, ByRef lpExitCode As UInteger) As Boolean
End Function

<DllImport("kernel32.dll", SetLastError:=True)>
Private Function WaitForSingleObject(hHandle As IntPtr, dwMilliseconds As UInteger) As UInteger
End Function

''' <summary>
''' Attribute key that tells CreateProcess to attach the child to the pseudo console given as
''' the value.
''' </summary>
Private ReadOnly PROC_THREAD_ATTRIBUTE_PSEUDOCONSOLE As IntPtr = New IntPtr(&H20016)

' Ordinary ANSI CSI sequences (colours, erase-line, cursor moves):  ESC [ ...letter
Private ReadOnly _csi As New Regex("\x1B\[[0-9;?]*[A-Za-z]")
' Progress motifs: a plain percent, a raw OSC 9;4 progress event, and a downloaded/total fraction.
Private ReadOnly _pct As New Regex("(\d{1,3})\s*%")
''' <summary>
''' Matched against the raw text because StripVt's OSC pattern removes these sequences; group 1
''' is the state, group 2 the value.
''' </summary>
Private ReadOnly _osc94 As New Regex("\x1B\]9;4;(\d+);(\d+)")
''' <summary>
''' The total must carry a unit, the downloaded side may omit one, as in "12.5 MB / 40 MB" or
''' "12.5 / 40 MB".
''' </summary>
Private ReadOnly _frac As New Regex("(\d[\d.,]*)\s*(B|KB|MB|GB|TB|KiB|MiB|GiB|bytes)?\s*/\s*(\d[\d.,]*)\s*(B|KB|MB|GB|TB|KiB|MiB|GiB|bytes)",
                                    RegexOptions.IgnoreCase)
' OSC ... terminated by BEL (\a) or ST (ESC \) e.g. "\x1b]0;Title\a"
Private ReadOnly _osc As New Regex("\x1B\][^\a\x1B]*(?:\a|\x1B\\)")

''' <summary>
''' Writes the transcript; failures are ignored so diagnostics can never fail a run.
''' </summary>
Private Sub Dump(dbg As StringBuilder, sink As StringBuilder)
    Dim out As String
    ' Read under the same lock the reader thread appends under, since it may still be running.
    SyncLock sink
        out = "=== ConPTY DIAGNOSTIC ===" & Environment.NewLine & dbg.ToString() &
              Environment.NewLine & "=== RAW READ (ANSI stripped) ===" & Environment.NewLine & sink.ToString()
    End SyncLock
    Try
        File.WriteAllText(Path.Combine(Path.GetTempPath(), "parksupdate_conpty.txt"), out)
    Catch
    End Try
End Sub

' Drains the ConPTY output pipe on a background thread, ANSI-stripped so winget's in-place
' progress repaints parse cleanly. onProgress(pct) fires whenever the parsed percent changes.
' onPhase(key) fires "install" when the output mentions "starting package install" or
' "installing", otherwise "dl" when it mentions "downloading".
' onLog(text), when given, fires once per settled output line; carriage-return repaints replace
' the pending line and repeated identical lines are suppressed.
Private Sub ReadLoop(hRead As IntPtr, onProgress As Action(Of Integer), onPhase As Action(Of String),
                     sink As StringBuilder, Optional onLog As Action(Of String) = Nothing)
    Try
        ' ownsHandle is False, so disposing the stream does not close the pipe handle.
        Using sfh As New SafeFileHandle(hRead, False)
            Using fs As New FileStream(sfh, FileAccess.Read)
                ' A Decoder keeps a multi-byte UTF-8 character that is split across two reads
                ' intact.
                Dim dec As Decoder = Encoding.UTF8.GetDecoder()
                Dim bytes(8191) As Byte
                ' One spare char leaves room for a character completed from bytes held over
                ' from the previous read.
                Dim chars(8192) As Char
                ' Rolling buffer of recent text - a repainted percent can sit before the start of
                ' a given read, so we match against a trailing window rather than each single read.
                Dim roll As New StringBuilder()
                Dim lineBuf As New StringBuilder()
                Dim prevCr As Boolean = False
                Dim lastAnchored As String = ""
                Dim lastPct As Integer = -1
                Do
                    Dim n As Integer = fs.Read(bytes, 0, bytes.Length)
                    ' Read returns 0 once the pipe's write side is gone, ending the loop.
                    If Not (n > 0) Then Exit Do
                    Dim cn As Integer = dec.GetChars(bytes, 0, n, chars, 0)
                    ' Zero chars means the read ended mid-character; the decoder keeps those
                    ' bytes for the next read.
                    If cn <= 0 Then Continue Do
                    Dim dchunk As String = New String(chars, 0, cn)
                    roll.Append(dchunk)
                    ' Keep the match window bounded so memory stays flat even on a long install.
                    If roll.Length > 4000 Then
                        Dim kept As String = roll.ToString()
                        kept = kept.Substring(kept.Length - 4000)
                        roll.Clear()
                        roll.Append(kept)
                    End If
                    Dim rawWin As String = roll.ToString() ' raw (CSI intact) window for OSC 9;4
                    Dim text As String = StripVt(rawWin)
                    ' The transcript, phase and line log use only the new chunk; progress
                    ' parsing uses the whole window.
                    Dim chunkText As String = StripVt(dchunk)
                    SyncLock sink
                        ' The transcript stops growing once it passes about 20000 chars; later
                        ' output is dropped, not rotated.
                        If sink.Length < 20000 Then sink.Append(chunkText)
                    End SyncLock
                    ' Phase markers.
                    Dim lcText As String = chunkText.ToLowerInvariant()
                    ' The install test comes first, so a chunk with both words reports
                    ' "install". It fires on every matching chunk, not only on a change.
                    If lcText.Contains("starting package install") OrElse lcText.Contains("installing") Then onPhase("install") _
                    Else If lcText.Contains("downloading") Then onPhase("dl")
                    ' Line log: CR-repaints collapse into final lines before they are posted.
                    If onLog IsNot Nothing Then
                        ' Posts the pending line only if it is non-blank and differs from the
                        ' last line posted.
                        Dim postLine As Action = Sub()
                                                    Dim lineText As String = lineBuf.ToString().Trim()
                                                    lineBuf.Clear()
                                                    If lineText.Length > 0 AndAlso lineText <> lastAnchored Then
                                                        lastAnchored = lineText
                                                        onLog(lineText)
                                                    End If
                                                End Sub
                        For Each ch As Char In chunkText
                            ' CR then LF ends a line normally; CR then anything else is a
                            ' repaint, so the partial line is discarded. prevCr survives
                            ' across chunks, so a CRLF split between two reads still ends one
                            ' line.
                            If prevCr Then
                                prevCr = False
                                If ch = ChrW(10) Then
                                    postLine()
                                    Continue For
                                Else
                                    lineBuf.Clear()
                                End If
                            End If
                            If ch = ChrW(13) Then
                                prevCr = True
                            ElseIf ch = ChrW(10) Then
                                postLine()
                            Else
                                lineBuf.Append(ch)
                            End If
                        Next
                    End If
                    ' Priority is OSC 9;4, then a fraction, then a plain percent. Each takes
                    ' the last match in the window, so the latest repaint wins.
                    Dim pct As Integer = -1
                    ' Only OSC 9;4 states 1 and 2 carry a percentage.
                    Dim osc94 As MatchCollection = _osc94.Matches(rawWin)
                    If osc94.Count > 0 Then
                        Dim om As Match = osc94(osc94.Count - 1)
                        Dim state As Integer
                        Dim osc94Pct As Integer
                        If Integer.TryParse(om.Groups(1).Value, state) AndAlso Integer.TryParse(om.Groups(2).Value, osc94Pct) Then
                            ' Other states and values outside 0..100 leave pct at -1 so the
                            ' fallbacks are tried.
                            If (state = 1 OrElse state = 2) AndAlso osc94Pct >= 0 AndAlso osc94Pct <= 100 Then pct = osc94Pct
                        End If
                    End If
                    ' Next prefer bytes-vs-total over a plain "NN%" render.
                    If pct < 0 Then pct = ParseFraction(text)
                    If pct < 0 Then
                        Dim m As MatchCollection = _pct.Matches(text)
                        If m.Count > 0 Then
                            Dim v As Integer
                            If Integer.TryParse(m(m.Count - 1).Groups(1).Value, v) AndAlso v >= 0 AndAlso v <= 100 Then pct = v
                        End If
                    End If
                    ' Only equality is checked, so a value that goes backwards is still
                    ' reported: 40 then 38 fires twice.
                    If pct >= 0 AndAlso pct <> lastPct Then
                        lastPct = pct
                        onProgress(pct)
                    End If
                Loop
            End Using
        End Using
    Catch
    End Try
End Sub

Private Function StripVt(s As String) As String
    If String.IsNullOrEmpty(s) Then Return ""
    s = _csi.Replace(s, "")
    s = _osc.Replace(s, "")
    Return s
End Function

Private Function ParseFraction(text As String) As Integer
    Dim m As MatchCollection = _frac.Matches(text)
    If m.Count = 0 Then Return -1
    Dim mm As Match = m(m.Count - 1)
    Dim ua As String = mm.Groups(2).Value
    Dim ub As String = mm.Groups(4).Value
    ' "12 / 40 MB" is read as 12 MB of 40 MB.
    If ua = "" Then ua = ub ' loose unit on one side, inherit the other
    Dim a As Double = ToBytes(mm.Groups(1).Value, ua)
    Dim b As Double = ToBytes(mm.Groups(3).Value, ub)
    ' Up to 2% over the total is accepted: 40.5 MB of 40 MB floors to 101 and is clamped to
    ' 100. A larger overshoot, an unparsable side or a zero total returns -1.
    If b > 0 AndAlso a >= 0 AndAlso a <= b * 1.02 Then
        ' Floored, so 12.5 MB of 40 MB gives 31.
        Dim pct As Integer = CInt(Math.Floor(a / b * 100.0))
        Return Math.Min(100, Math.Max(0, pct))
    End If
    Return -1
End Function

Private Function ToBytes(numStr As String, unit As String) As Double
    Dim v As Double
    ' Commas are dropped before an invariant-culture parse, so "1,024" reads as 1024. Failure
    ' returns -1, which ParseFraction rejects.
    If Not Double.TryParse(numStr.Replace(",", ""),
                           Globalization.NumberStyles.Any,
                           Globalization.CultureInfo.InvariantCulture, v) Then Return -1
    ' KB and KiB both scale by 1024; B, "bytes" or no unit keep the raw number.
    Select Case unit.Trim().ToUpperInvariant()
        Case "KB", "KIB" : Return v * 1024.0
        Case "MB", "MIB" : Return v * 1024.0 * 1024.0
        Case "GB", "GIB" : Return v * 1024.0 * 1024.0 * 1024.0
        Case "TB", "TIB" : Return v * 1024.0 * 1024.0 * 1024.0 * 1024.0
        Case Else : Return v
    End Select
End Function

''' <summary>
''' Runs "winget.exe" with the given arguments under a pseudo console. onProgress(pct) fires when
''' the parsed percent changes; onPhase(key) fires "install" / "dl" on winget's phase text; onLog
''' receives settled output lines. Returns whether the process ran and its exit code.
''' </summary>
Public Async Function TryRunAsync(arguments As String, onProgress As Action(Of Integer),
                                  onPhase As Action(Of String),
                                  Optional onLog As Action(Of String) = Nothing) As Task(Of (Boolean, Integer))
    Dim code As Integer = -1
    Dim hPC, hRead, hWrite, hIRead, hIWrite, hProcess, hThread As IntPtr
    Dim pi As New PROCESS_INFORMATION()
    Dim exitCode As UInteger
    Dim ownedServer As Boolean = False
    Dim codeRead As Boolean = False
    Dim sink As New StringBuilder()
    Dim dbg As New StringBuilder()
    Try
        ' The first pipe carries the console's input, the second its output; a size of 0 asks
        ' for the default buffer.
        If Not CreatePipe(hIRead, hIWrite, IntPtr.Zero, 0) Then Throw New Win32Exception()
        If Not CreatePipe(hRead, hWrite, IntPtr.Zero, 0) Then Throw New Win32Exception()
        ' Logged before the console exists, so hPC shows 0 here.
        dbg.AppendLine($"handles: hPC=0x{CLng(hPC):X} hRead=0x{CLng(hRead):X} hWrite=0x{CLng(hWrite):X} hIRead=0x{CLng(hIRead):X} hIWrite=0x{CLng(hIWrite):X}")

        ' Returns an HRESULT, where 0 means success.
        Dim rcode As Integer = CreatePseudoConsole(New COORD With {.X = 160, .Y = 50}, hIRead, hWrite, 0, hPC)
        dbg.AppendLine($"CreatePseudoConsole -> 0x{rcode:X} (0=ok)")
        If rcode <> 0 Then Throw New Win32Exception($"CreatePseudoConsole -> 0x{rcode:X}")
        ' From here the Finally block closes the console unless the normal path has already
        ' closed it; the pipe ends are closed on every path.
        ownedServer = True

        ' The reader runs on its own background thread with its own copy of the read end.
        Dim readHandle As IntPtr = hRead
        ' Started before the child so the output pipe is drained from the first byte.
        Dim readerThread As New Threading.Thread(
            Sub() ReadLoop(readHandle, onProgress, onPhase, sink, onLog))
        ' A background thread, so a reader blocked in Read does not keep the application
        ' alive.
        readerThread.IsBackground = True
        readerThread.Name = "conpty-reader"
        With readerThread
            .Start()
        End With

        Dim size As IntPtr = IntPtr.Zero
        ' This first call only reports the required buffer size; its False return is expected
        ' and ignored.
        Call InitializeProcThreadAttributeList(IntPtr.Zero, 1, 0, size)
        Dim pInfo As IntPtr = Marshal.AllocHGlobal(size)
        Try
            If Not InitializeProcThreadAttributeList(pInfo, 1, 0, size) Then Throw New Win32Exception()
            Dim okList As Boolean = UpdateProcThreadAttribute(
                pInfo, 0, PROC_THREAD_ATTRIBUTE_PSEUDOCONSOLE, hPC, CType(IntPtr.Size, IntPtr), IntPtr.Zero, IntPtr.Zero)
            dbg.AppendLine($"UpdateProcThreadAttribute -> {okList}; size={size.ToInt64()}")
            If Not okList Then Throw New Win32Exception()

            Dim si As New STARTUPINFOEX()
            ' A cb covering STARTUPINFOEX together with EXTENDED_STARTUPINFO_PRESENT makes
            ' CreateProcess read lpAttributeList.
            si.StartupInfo.cb = Marshal.SizeOf(GetType(STARTUPINFOEX))
            si.lpAttributeList = pInfo

            ' CreateProcess may write into the command-line buffer, hence a StringBuilder.
            ' Arguments are passed as given, so the caller must quote them.
            Dim cmd As New StringBuilder($"winget.exe {arguments}")
            ' No handle inheritance; the child reaches the console only through the attribute
            ' list.
            Dim okProc As Boolean = CreateProcess(Nothing, cmd, IntPtr.Zero, IntPtr.Zero, False,
                                                  EXTENDED_STARTUPINFO_PRESENT, IntPtr.Zero, Nothing, si, pi)
            dbg.AppendLine($"CreateProcess -> {okProc}")
            If Not okProc Then Throw New Win32Exception()
            hProcess = pi.hProcess
            hThread = pi.hThread

            ' From here the Finally block no longer closes the read end the reader thread
            ' uses.
            hRead = IntPtr.Zero

            ' Wait for the child, then close the pseudo console.
            Await Task.Run(Sub() WaitForSingleObject(hProcess, INFINITE))
            ClosePseudoConsole(hPC)
            ' Cleared so the Finally block does not close the console a second time.
            ownedServer = False
            ' code stays -1 if the exit code cannot be read.
            codeRead = GetExitCodeProcess(pi.hProcess, exitCode)
            ' HRESULT failure codes above Int32.MaxValue keep their bits and read as negative.
            If codeRead Then code = BitConverter.ToInt32(BitConverter.GetBytes(exitCode), 0)
            dbg.AppendLine($"child exit code = {code}")
        Finally
            DeleteProcThreadAttributeList(pInfo)
            Marshal.FreeHGlobal(pInfo)
        End Try
    Catch ex As Exception
        ' Exceptions go into the transcript and are not rethrown; the caller then gets (False,
        ' -1).
        dbg.AppendLine($"EXCEPTION: {ex}")
    Finally
        ' The transcript is written on every path, before any handle is closed.
        Dump(dbg, sink)
        If hProcess <> IntPtr.Zero Then CloseHandle(hProcess)
        If hThread <> IntPtr.Zero Then CloseHandle(hThread)
        If ownedServer Then
            If hPC <> IntPtr.Zero Then ClosePseudoConsole(hPC)
        End If
        If hRead <> IntPtr.Zero Then CloseHandle(hRead)
        If hWrite <> IntPtr.Zero Then CloseHandle(hWrite)
        If hIRead <> IntPtr.Zero Then CloseHandle(hIRead)
        If hIWrite <> IntPtr.Zero Then CloseHandle(hIWrite)
    End Try
    ' True means the exit code was read, not that winget succeeded; callers must check the code
    ' too.
    Return (codeRead, code)
End Function

End Module
