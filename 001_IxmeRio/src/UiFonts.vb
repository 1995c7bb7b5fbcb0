''' <summary>
''' UI font helpers that stay on Segoe UI's true Semibold face when the
''' family is installed (the normal case on Windows), falling back to the
''' bold synthetic weight otherwise.
''' </summary>
Friend Module UiFonts

    ''' <summary>
    ''' Checked once at module initialization. A family installed later is not picked up until
    ''' restart.
    ''' </summary>
    Private ReadOnly _hasSemibold As Boolean = FamilyExists("Segoe UI Semibold")

    ''' <summary>Segoe UI Semibold at the given point size (bold fallback).</summary>
    Friend Function Semibold(ByVal size As Single) As Font
        ' Each call returns a new Font, which the caller owns and disposes.
        If _hasSemibold Then
            Return New Font("Segoe UI Semibold", size)
        End If
        Return New Font("Segoe UI", size, FontStyle.Bold)
    End Function

    ''' <summary>Same as <see cref="Semibold(Single)"/>, for a specific GraphicsUnit.</summary>
    Friend Function Semibold(ByVal size As Single, ByVal unit As GraphicsUnit) As Font
        If _hasSemibold Then
            ' Regular style is used because the weight comes from the family name itself.
            Return New Font("Segoe UI Semibold", size, FontStyle.Regular, unit)
        End If
        Return New Font("Segoe UI", size, FontStyle.Bold, unit)
    End Function

    Private Function FamilyExists(ByVal name As String) As Boolean
        Try
            ' The match ignores case. Any exception while listing families counts as "not found",
            ' which selects the bold fallback.
            For Each family As FontFamily In FontFamily.Families
                If String.Equals(family.Name, name, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next
        Catch
        End Try
        Return False
    End Function

End Module
