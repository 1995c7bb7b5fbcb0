''' <summary>
''' IDs of winget packages hidden from the selection list, stored in the config file under
''' [WINGET] HIDDEN as a semicolon-separated list.
''' </summary>
Friend Module WinGetHidden

    Private Const Section As String = "WINGET"
    Private Const Key As String = "HIDDEN"
    ' Semicolon separator between IDs.
    Private Const Separator As Char = ";"c
    Private ReadOnly _ini As New IniFile(AppPaths.ConfigFile)

    Friend Function Ids() As HashSet(Of String)
        ' The case-insensitive set means IDs differing only in letter case count as one, so
        ' duplicates collapse on read.
        Dim result As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Try
            ' A missing key yields one empty token, which is skipped, giving an empty set; a
            ' failed read also leaves the set empty.
            For Each token In _ini.ReadValue(Section, Key, "").Split(Separator)
                Dim piece = token.Trim()
                If piece.Length > 0 Then result.Add(piece)
            Next
        Catch ex As Exception
        End Try
        Return result
    End Function

    Friend Function IsHidden(id As String) As Boolean
        ' This re-reads the config file on every call, with no caching.
        Return Not String.IsNullOrWhiteSpace(id) AndAlso Ids().Contains(id.Trim())
    End Function

    Friend Sub Hide(id As String)
        If String.IsNullOrWhiteSpace(id) Then Return
        Dim hidden = Ids()
        ' Add returns False for an ID already present, so no write happens.
        If Not hidden.Add(id.Trim()) Then Return
        Save(hidden)
    End Sub

    Friend Sub Unhide(id As String)
        If String.IsNullOrWhiteSpace(id) Then Return
        Dim hidden = Ids()
        ' Only a removal that actually happened triggers a write.
        If Not hidden.Remove(id.Trim()) Then Return
        Save(hidden)
    End Sub

    Friend Sub Clear()
        Try
            _ini.DeleteKey(Section, Key)
        Catch ex As Exception
        End Try
    End Sub

    Friend Function Count() As Integer
        Return Ids().Count
    End Function

    Private Sub Save(ids As HashSet(Of String))
        Try
            ' An empty set writes an empty value rather than deleting the key as Clear does.
            _ini.WriteValue(Section, Key, String.Join(Separator, ids))
        Catch ex As Exception
        End Try
    End Sub

End Module
