Namespace LabAdmin
''' <summary>
''' Texts of the form designer's field tree: a field node starts with FieldNodeText.
''' </summary>
Friend Class Messages
    Public Const FieldNodeText As String = "Set"
End Class
End Namespace
