' Keeps the designer's field tree in step with the project's fields and their types, reusing
' existing nodes instead of rebuilding them so the user's selection is not lost. UpdateFields
' first stops a timer and raises the _isUpdatingFieldTree flag. It then removes nodes whose field
' or type has left the project, and afterwards adds or retitles a node for every field and type.
' Each node's Tag holds the Field or FieldType it shows, and nodes are matched to objects by
' reference through it. BaseItemExtra simply pairs an Extra with its BaseItem.
Imports LabEngine

Namespace LabAdmin
Partial Public Class FormFormDesigner
    Inherits System.Windows.Forms.Form

    Public Delegate Sub FormSavedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Class BaseItemExtra
        Public Extra As LabEngine.BaseItem.Extra
        Public BaseItem As LabEngine.BaseItem
        Public Sub New(extra As LabEngine.BaseItem.Extra, baseItem As LabEngine.BaseItem)
            Me.Extra = extra
            Me.BaseItem = baseItem
        End Sub
    End Class

    Private Sub UpdateFields()
        ' Setting both due time and period to Infinite disables the timer so it cannot fire while
        ' the tree is being changed.
        _fieldTreeTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)

        Me._isUpdatingFieldTree = True
        FieldTree.SuspendLayout()
        ' Text is assigned only when it differs, so unchanged nodes are left untouched.
        Dim setText As New Action(Of TreeNode, String)(Sub(t, s) If t.Text <> s Then t.Text = s)
        If Designer.Project IsNot Nothing Then
            Dim selectedItem As BaseItem = Nothing
            ' Only the first selected item is used to pick the node to reselect.
            If Designer.SelectedItems.Count > 0 Then selectedItem = Designer.SelectedItems(0)
            ' При пересоздании полей не пересоздаем выбранный элемент, а обновляем
            ' чтобы не сбрасывался выбор пользователя
            Dim selField As Field = Nothing
            Dim selType As FieldTypes.FieldType = Nothing
            Dim restartMain As Boolean

            ' Remove removed fields
            Do
                ' Removing a node inside For Each breaks the enumeration, so each removal restarts
                ' the scan from the top, and the loop ends after a pass that removes nothing.
                restartMain = False
                For Each FieldNode As TreeNode In FieldTree.Nodes
                    selField = DirectCast(FieldNode.Tag, Field)
                    If Designer.Project.Fields.Contains(selField) Then
                        For Each TypeNode As Object In FieldNode.Nodes
                            selType = CType(TypeNode.Tag, FieldTypes.FieldType)
                            If Not selField.Types.Contains(selType) Then
                                ' Field's type was deleted
                                FieldNode.Nodes.Remove(TypeNode)
                                ' Only one type node is removed per pass before the whole scan
                                ' restarts.
                                restartMain = True
                                Exit For
                            End If
                        Next
                    Else
                        ' Field not in form
                        FieldTree.Nodes.Remove(FieldNode)
                        restartMain = True
                    End If
                    If restartMain Then Exit For
                Next
            Loop Until Not restartMain

            For Each f As Field In Designer.Project.Fields
                Dim FieldTreeNode As TreeNode = Nothing
                For Each o As TreeNode In FieldTree.Nodes
                    If DirectCast(o.Tag, Field) Is f Then
                        FieldTreeNode = o
                        Exit For
                    End If
                Next
                If FieldTreeNode Is Nothing Then
                    ' A new node starts with empty text, and setText fills it in below.
                    FieldTreeNode = FieldTree.Nodes.Add("")
                    FieldTreeNode.Tag = f
                End If
                ' The caption part is added only when non-empty; caption "Age" gives FieldNodeText
                ' followed by "ValueName: Age".
                setText(FieldTreeNode, Messages.FieldNodeText & If(f.Caption <> "", "ValueName: " & f.Caption, ""))
                If f Is selectedItem Then
                    FieldTree.SelectedNode = FieldTreeNode
                End If
                For Each t As FieldTypes.FieldType In f.Types
                    Dim FieldTypeTreeNode As TreeNode = Nothing
                    For Each o As TreeNode In FieldTreeNode.Nodes
                        If DirectCast(o.Tag, FieldTypes.FieldType) Is t Then
                            FieldTypeTreeNode = o
                            Exit For
                        End If
                    Next
                    If FieldTypeTreeNode Is Nothing Then
                        FieldTypeTreeNode = FieldTreeNode.Nodes.Add("")
                        FieldTypeTreeNode.Tag = t
                        ' Image keys come from the type's name and are set only when the node is
                        ' created.
                        FieldTypeTreeNode.ImageKey = t.Type.ToString
                        FieldTypeTreeNode.SelectedImageKey = t.Type.ToString
                    End If
                    ' Value types show FullString, and any other type is cast to BaseItem to show
                    ' its Caption.
                    setText(FieldTypeTreeNode, t.Type.ToString & "ValueName: " & If(TypeOf t Is FieldTypes.TypeValueBase, DirectCast(t, FieldTypes.TypeValueBase).FullString, DirectCast(t, BaseItem).Caption))
                    If t Is selectedItem Then
                        FieldTree.SelectedNode = FieldTypeTreeNode
                    End If
                Next
                FieldTreeNode.Expand()

            Next
        End If
        Me._isUpdatingFieldTree = False

        FieldTree.ResumeLayout()
    End Sub
End Class
End Namespace
