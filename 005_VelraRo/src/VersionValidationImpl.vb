Public Class VersionValidationImpl
    Implements IVersionValidation

    ''' <summary>
    ''' True only when compareVersion is strictly greater. Unparseable input gives False. Missing
    ''' parts rank lower, so "1.2.0" is newer than "1.2".
    ''' </summary>
    Public Function IsNewerVersion(baseVersion As String, compareVersion As String) As Boolean Implements IVersionValidation.IsNewerVersion

        Dim currentVersion As New Version
        Dim otherVersion As New Version

        If Version.TryParse(baseVersion, currentVersion) = False Then Return False

        If Version.TryParse(compareVersion, otherVersion) = False Then Return False

        Return otherVersion.CompareTo(currentVersion) > 0

    End Function

End Class
