' Replaces each non-overlapping match of a substring under a caller-chosen comparison, building
' the result left to right in a StringBuilder.
Namespace LabAdmin
Friend Module TextHelpers
    Public CurrentLabData As LabEngine.LabData

    Public Function ReplaceAll(ByVal text As String, ByVal oldValue As String, ByVal newValue As String, ByVal comparisonType As StringComparison) As String

        Dim builder As New System.Text.StringBuilder()

        Dim lastIndex As Integer = 0
        Dim foundIndex As Integer = 0
        foundIndex = text.IndexOf(oldValue, comparisonType)
        While foundIndex <> -1
            builder.Append(text.Substring(lastIndex, foundIndex - lastIndex))
            builder.Append(newValue)

            ' Resuming after the whole match keeps matches from overlapping, so "aaa" with "aa"
            ' replaced by "b" gives "ba".
            foundIndex += oldValue.Length
            lastIndex = foundIndex

            foundIndex = text.IndexOf(oldValue, foundIndex, comparisonType)
        End While

        ' Appends the text after the last match, or all of it when nothing matched.
        builder.Append(text.Substring(lastIndex))

        Return builder.ToString()

    End Function

End Module
End Namespace
