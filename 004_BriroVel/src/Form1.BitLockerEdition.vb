Imports BriroVel
Imports System.CodeDom.Compiler
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Function IsBitLockerSupportedEdition() As Boolean
        Try
            Using key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
                If key Is Nothing Then Return False

                Dim editionId As String = key.GetValue("EditionID", "").ToString()

                Dim supportedEditions As String() = {
                "Professional",
                "ProfessionalN",
                "ProfessionalEducation",
                "ProfessionalWorkstation",
                "Enterprise",
                "EnterpriseN",
                "Education",
                "EducationN"
            }

                ' Matching is exact and case-sensitive, so a missing EditionID or a differently
                ' cased name counts as unsupported.
                Return supportedEditions.Contains(editionId)
            End Using
        Catch
            ' Any failure reading the registry reports unsupported instead of raising.
            Return False
        End Try
    End Function

End Class
