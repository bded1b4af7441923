Namespace LabAdmin
''' <summary>
''' The field types that can be dragged onto the form, one row per type of
''' Project.GetAvailableFieldTypes; a drag carries the type object, whose
''' data format names a LabEngine class as the designer's drop expects.
''' </summary>
Public Class FieldTypesToolbox
    Inherits ListView

    Public Sub New()
        View = View.List
        For Each ftyp As LabEngine.IFieldType In LabEngine.Project.GetAvailableFieldTypes(Nothing, True)
            Items.Add(ftyp.Type.ToString, ftyp.Type.ToString).Tag = ftyp
        Next
    End Sub

    Protected Overrides Sub OnItemDrag(e As ItemDragEventArgs)
        MyBase.OnItemDrag(e)
        DoDragDrop(CType(e.Item, ListViewItem).Tag, DragDropEffects.Copy)
    End Sub
End Class
End Namespace
