Imports LabEngine

Namespace LabAdmin
Partial Public Class FormFormDesigner
    Inherits System.Windows.Forms.Form

    ' The handlers OnDesignerLoad wires to the menus and tool strips, each named by its item.
    Private Sub RefreshFieldTree()
        UpdateFields()
    End Sub

    Private Sub SearchReplace_ItemsFound(sender As Object, e As SearchReplace.ItemsFoundEventArgs)
        ' The items the search window reports are handed straight to the designer as its
        ' selection, so the results are marked on the design surface.
        Designer.SetSelectedItems(e.Items)
    End Sub

    Private Sub SearchReplace_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' Clearing the reference matters because HandleFormClosing closes the search window only
        ' while this field is not Nothing; without it, closing the designer would act on a search
        ' window that is already gone.
        _searchReplace = Nothing
    End Sub

    Private Sub SelectAllFields()
        ' The type argument limits the selection change to items of type Field, while the mode
        ' says what happens to them; the handlers below differ only in mode and type.
        Designer.SelectItems(FormDesigner.ItemsSelectionMode.All, GetType(Field))
    End Sub

    Private Sub SelectNoFieldsClicked(sender As Object, e As EventArgs)
        Designer.SelectItems(FormDesigner.ItemsSelectionMode.None, GetType(Field))
    End Sub

    Private Sub InvertFieldSelectionClicked(sender As Object, e As EventArgs)
        Designer.SelectItems(FormDesigner.ItemsSelectionMode.Invert, GetType(Field))
    End Sub

    Private Sub SelectAllFieldTypesClicked(sender As Object, e As EventArgs)
        ' The same three modes applied to FieldTypes.FieldType items, so fields and field types
        ' can be selected separately.
        Designer.SelectItems(FormDesigner.ItemsSelectionMode.All, GetType(FieldTypes.FieldType))
    End Sub

    Private Sub SelectNoFieldTypesClicked(sender As Object, e As EventArgs)
        Designer.SelectItems(FormDesigner.ItemsSelectionMode.None, GetType(FieldTypes.FieldType))
    End Sub

    Private Sub InvertFieldTypeSelectionClicked(sender As Object, e As EventArgs)
        Designer.SelectItems(FormDesigner.ItemsSelectionMode.Invert, GetType(FieldTypes.FieldType))
    End Sub

    Private Sub SelectByFieldTypeClicked(sender As Object, e As EventArgs)
        ' Only the runtime type of the clicked item's Tag reaches the designer, not the Tag object
        ' itself; a menu item whose Tag is Nothing throws NullReferenceException here.
        Designer.SelectItems(FormDesigner.ItemsSelectionMode.ByFieldType, CType(sender, ToolStripItem).Tag.GetType)
    End Sub

    Private Sub AlignLeftsClicked(sender As Object, e As EventArgs)
        ' Every alignment, sizing and spacing command in this file goes through AlignSelected, and
        ' each handler passes only its own ItemsFormatMode, so a new command needs just a new mode
        ' and a handler like these.
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.Lefts)
    End Sub

    Private Sub AlignCentersClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.Centers)
    End Sub

    Private Sub AlignRightsClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.Rights)
    End Sub

    Private Sub AlignTopsClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.Tops)
    End Sub

    Private Sub AlignMiddlesClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.Middles)
    End Sub

    Private Sub AlignBottomsClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.Bottoms)
    End Sub

    Private Sub MakeSameWidthClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.SameWidth)
    End Sub

    Private Sub MakeSameHeightClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.SameHeight)
    End Sub

    Private Sub MakeSameWidthAndHeightClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.SameWidthAndHeight)
    End Sub

    Private Sub HorizontalMakeEqualClicked(sender As Object, e As EventArgs)
        ' The spacing modes for the horizontal and vertical menus are the same AlignSelected call
        ' with their own modes.
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.HorizontalMakeEqual)
    End Sub

    Private Sub HorizontalIncreaseClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.HorizontalIncrease)
    End Sub

    Private Sub HorizontalDecreaseClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.HorizontalDecrease)
    End Sub

    Private Sub HorizontalRemoveClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.HorizontalRemove)
    End Sub

    Private Sub VerticalMakeEqualClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.VerticalMakeEqual)
    End Sub

    Private Sub VerticalIncreaseClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.VerticalIncrease)
    End Sub

    Private Sub VerticalDecreaseClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.VerticalDecrease)
    End Sub

    Private Sub VerticalRemoveClicked(sender As Object, e As EventArgs)
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.VerticalRemove)
    End Sub

    Private Sub AutoValuePaddingClicked(sender As Object, e As EventArgs)
        ' Value padding is also treated as a format mode, so it acts on the current selection like
        ' the alignment commands.
        Designer.AlignSelected(FormDesigner.ItemsFormatMode.AutoValuePadding)
    End Sub

    Private Sub ShowNagClicked(sender As Object, e As EventArgs)
        ' Call is needed to invoke ShowDialog directly on a New expression; CloseOnClick is set
        ' before the dialog opens modally with this form as owner.
        Call New FormNag With {.CloseOnClick = True}.ShowDialog(Me)
    End Sub

    Private Sub SetRunModeClicked(sender As Object, e As EventArgs)
        ' Only the Mode property is set here; any change in how the design surface behaves follows
        ' from the designer's Mode setter.
        Designer.Mode = FormDesigner.Modes.Run
    End Sub

End Class
End Namespace
