''' <summary>
''' Builds semibold UI fonts, using the Segoe UI Semibold family when it is installed and falling
''' back to bold Segoe UI otherwise. The family is looked up once, when the module initialises, by a
''' case-insensitive name scan. A failed enumeration counts as absent. Each call returns a new Font
''' that the caller owns.
''' </summary>
Friend Module UiFonts

    Private ReadOnly _hasSemibold As Boolean = FamilyExists("Segoe UI Semibold")

    Friend Function Semibold(size As Single) As Font
        If _hasSemibold Then
            Return New Font("Segoe UI Semibold", size)
        End If
        Return New Font("Segoe UI", size, FontStyle.Bold)
    End Function

    Friend Function Semibold(size As Single, unit As GraphicsUnit) As Font
        If _hasSemibold Then
            Return New Font("Segoe UI Semibold", size, FontStyle.Regular, unit)
        End If
        Return New Font("Segoe UI", size, FontStyle.Bold, unit)
    End Function

    Private Function FamilyExists(name As String) As Boolean
        Try
            For Each family In FontFamily.Families
                If String.Equals(family.Name, name, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next
        Catch
        End Try
        Return False
    End Function

End Module
