Namespace LabAdmin
''' <summary>
''' The tree of the form's fields and their parts in the form designer window.
''' </summary>
Public Class FFTreeView
    Inherits TreeView
End Class
End Namespace
