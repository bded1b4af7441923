''' <summary>
''' The names of the strings that FormHeader reads from LabEngine's resources.
''' </summary>
Public Enum ResxStrings
    FONT_COMPANY
    FONT_ENGINEERING_2
    FONT_TIME
    STRING_DATEFORMAT
    STRING_UNIT_CE
    STRING_UNIT_TIME_AM
    STRING_UNIT_TIME_PM
    STRING_TIME_FORMAT_SECONDS
    STRING_TIME_FORMAT
End Enum

Public Module ResxStringsAccess

    Public Function GetResxString(name As ResxStrings) As String
        Return Resources2.ResourceManager.GetString(name.ToString)
    End Function

End Module
