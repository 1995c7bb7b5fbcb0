' Stands in for Process.WaitForExitAsync (.NET 5+), which net48 and Mono lack: the wait runs on the
' thread pool, so the caller's thread stays free.
Imports System.Runtime.CompilerServices

Namespace System.Diagnostics

    Public Module ProcessWaitForExit
        <Extension>
        Public Function WaitForExitAsync(process As Process) As Threading.Tasks.Task
            Return Threading.Tasks.Task.Run(Sub() process.WaitForExit())
        End Function
    End Module

End Namespace
