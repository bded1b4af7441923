Namespace LabAdmin
''' <summary>
''' Texts of the form designer's field tree: a field node starts with lcSet.
''' </summary>
Friend Class Messages
    Public Const lcSet As String = "Set"
End Class
End Namespace
