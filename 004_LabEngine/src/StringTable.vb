''' <summary>
''' Stand-in for the hidden-string table: its strings are not decoded here, every id gives an
''' empty string.
''' </summary>
Friend Module StringTable

    Public Function GetString(id As Integer) As String
        Return ""
    End Function

End Module
