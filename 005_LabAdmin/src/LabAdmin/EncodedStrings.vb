Namespace LabAdmin

    ''' <summary>
    ''' Stand-in for the hidden-string table: its strings are not decoded here, every id gives an
    ''' empty string.
    ''' </summary>
    Friend Module EncodedStrings

        Public Function ReadString(id As Integer) As String
            Return ""
        End Function

    End Module
End Namespace
