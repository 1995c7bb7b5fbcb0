' Puts text on the clipboard and returns False instead of throwing on ExternalException.
Imports System.Runtime.InteropServices

Friend Module ClipboardHelper

    Friend Function TrySetText(text As String) As Boolean
        Try
            Clipboard.SetText(text)
            Return True
        Catch ex As ExternalException
            Return False
        End Try
    End Function

End Module
