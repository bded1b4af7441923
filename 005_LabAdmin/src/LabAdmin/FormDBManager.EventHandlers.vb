' Connects the database manager form's control events to its refresh and save routines. Most
' handlers pass straight to a parameterless method that either refreshes a selection state or
' writes the edited value through TextHelpers.CurrentLabData.Data.SaveChanges, so each edit is
' stored as it happens rather than on a separate save step. The _openDesigners dictionary maps
' each form list item to its open FormFormDesigner; when a designer saves or closes, its entry is
' found again by comparing project GUIDs. Fields such as _checkedItem, _selectedLabelItem and
' _isLoadingPrivileges decide whether a handler acts at all.
Namespace LabAdmin
Partial Class FormDBManager
    Inherits System.Windows.Forms.Form

    Private Sub HandleProjectChanged(sender As Object, e As EventArgs)
        RestartWatermark()
    End Sub

    Private Sub RestartWatermark()
        _watermarkAlpha = 128
    End Sub

    ''' <summary>
    ''' Takes only a state object, which is the shape of a System.Threading.TimerCallback, and
    ''' passes straight to RefreshOnUiThread.
    ''' </summary>
    Private Sub HandleRefreshInvoked(sender As Object)
        RefreshOnUiThread()
    End Sub

    Private Sub RefreshOnUiThread()
        ' Invoke runs RestoreWindowState on the thread that owns the form's handle and waits for
        ' it to finish; touching controls from another thread would throw. Mono raises Load while
        ' it still creates the handle, and until then runs Invoke on the calling thread: wait.
        If Not Me.InvokeRequired Then _refreshTimer.Change(100, Threading.Timeout.Infinite) : Exit Sub
        Me.Invoke(New MethodInvoker(AddressOf RestoreWindowState))
    End Sub

    Private Sub HandleTemplateSaved(sender As Object, e As EventArgs)
        TemplateSaved()
    End Sub

    ''' <summary>
    ''' A saved template refreshes the same selection state that picking a form does.
    ''' </summary>
    Private Sub TemplateSaved()
        UpdateFormSelectionState()
    End Sub

    ''' <summary>
    ''' Uses the project's name, or its GUID when the name is empty; in VB a Nothing name also
    ''' equals "" here, so it takes the GUID too. Example: name "Assay", suffix "_bak" and folder F
    ''' give F combined with "Assay_bak" followed by the ending read from EncodedStrings entry 6762.
    ''' </summary>
    Private Shared Function BuildProjectFilePath(project As LabEngine.Project, folder As String, suffix As String) As String
        Dim name As String
        If project.Name <> "" Then
            name = project.Name
        Else
            name = project.GUID
        End If
        Return System.IO.Path.Combine(folder, name & suffix & EncodedStrings.ReadString(6762))
    End Function

    Private Sub HandleFormSelected(sender As Object, e As EventArgs)
        FormSelected()
    End Sub

    Private Sub FormSelected()
        UpdateFormSelectionState()
    End Sub

    Private Sub HandleCheckToggleClick(sender As Object, e As EventArgs)
        ToggleCheckedItem()
    End Sub

    ''' <summary>
    ''' Does nothing unless a form item is checked; otherwise it flips that item's check mark and
    ''' then opens the designer.
    ''' </summary>
    Private Sub ToggleCheckedItem()
        If _checkedItem Is Nothing Then
            Return
        End If
        _checkedItem.Checked = Not _checkedItem.Checked
        OpenFormDesigner()
    End Sub

    ''' <summary>
    ''' Returns at once when no item is checked; otherwise the form entity's active flag follows the
    ''' checkbox and is saved immediately.
    ''' </summary>
    Private Sub HandleItemChecked(sender As Object, e As ItemCheckedEventArgs)
        If _checkedItem Is Nothing Then
            Return
        End If
        _checkedItem.Checked = e.Item.Checked
        ' The item's Tag holds the LabEngine.form that the row lists.
        CType(e.Item.Tag, LabEngine.form).active = e.Item.Checked
        TextHelpers.CurrentLabData.Data.SaveChanges()
    End Sub

    Private Sub HandleFormNameChanged(sender As Object, e As EventArgs)
        FormNameChanged()
    End Sub

    ''' <summary>
    ''' Edits to either the name box or the description box run SaveFormDetails in full.
    ''' </summary>
    Private Sub FormNameChanged()
        SaveFormDetails()
    End Sub

    Private Sub HandleFormDescriptionChanged(sender As Object, e As EventArgs)
        FormDescriptionChanged()
    End Sub

    Private Sub FormDescriptionChanged()
        SaveFormDetails()
    End Sub

    Private Sub HandleDesignerFormClosing(sender As Object, e As FormClosingEventArgs)
        ' Acts only when the close was not cancelled, so a designer that stays open keeps its
        ' entry in _openDesigners.
        If Not e.Cancel Then
            Dim designer As FormFormDesigner = DirectCast(sender, FormFormDesigner)
            For Each pair As KeyValuePair(Of ListViewItem, FormFormDesigner) In _openDesigners
                If pair.Value.Project.GUID = designer.Project.GUID Then
                    ' The Return must follow Remove directly, because a Dictionary enumerator
                    ' throws if it advances after the collection has changed.
                    _openDesigners.Remove(pair.Key)
                    UpdateFormButtons(pair.Key)
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the designer project's name and description onto the form entity and saves them. It
    ''' then refreshes the matching list row and reloads FormDesignerView.Project from the saved
    ''' form's data bytes.
    ''' </summary>
    Private Sub HandleDesignerSave(sender As Object, e As EventArgs)
        Dim designer As FormFormDesigner = DirectCast(sender, FormFormDesigner)
        designer.Form.name = designer.Project.Name
        designer.Form.description = designer.Project.Description
        TextHelpers.CurrentLabData.Data.SaveChanges()
        For Each pair As KeyValuePair(Of ListViewItem, FormFormDesigner) In _openDesigners
            If pair.Value.Project.GUID = designer.Project.GUID Then
                FillFormItem(pair.Key, designer.Form, False)
                UpdateFormButtons(pair.Key)
                FormDesignerView.Project = LabEngine.Project.FromByteArray(TextHelpers.CurrentLabData, DirectCast(pair.Key.Tag, LabEngine.form).data, True, True)
                ' The selected form's name and description boxes show what was written, so the next
                ' edit of either box doesn't write the old values back.
                If pair.Key Is _checkedItem Then UpdateFormSelectionState()
                Return
            End If
        Next
    End Sub

    Private Sub HandleCategorySelected(sender As Object, e As EventArgs)
        CategorySelected()
    End Sub

    Private Sub CategorySelected()
        UpdateCategorySelectionState()
    End Sub

    Private Sub HandleCategoryNameChanged(sender As Object, e As EventArgs)
        CategoryNameChanged()
    End Sub

    Private Sub CategoryNameChanged()
        SaveCategoryName()
    End Sub

    Private Sub HandlePrivilegesTypeSelected(sender As Object, e As EventArgs)
        PrivilegesTypeSelected()
    End Sub

    Private Sub PrivilegesTypeSelected()
        UpdateOperatorTypeSelection()
    End Sub

    Private Sub HandlePrivilegesCategorySelected(sender As Object, e As EventArgs)
        PrivilegesCategorySelected()
    End Sub

    Private Sub PrivilegesCategorySelected()
        UpdateOperatorTypeSelection()
    End Sub

    Private Sub HandlePrivilegeSelected(sender As Object, e As EventArgs)
        PrivilegeSelected()
    End Sub

    Private Sub PrivilegeSelected()
        UpdatePrivilegeSelection()
    End Sub

    Private Sub HandlePrivilegeChecked(sender As Object, e As ItemCheckedEventArgs)
        ' Check changes made while privileges are being loaded are not treated as user edits and
        ' are not saved back.
        If _isLoadingPrivileges Then
            Return
        End If
        ' Selects the clicked row before refreshing and saving, so the selection matches the box
        ' that just changed.
        e.Item.Selected = True
        UpdatePrivilegeSelection()
        SaveCategoryCheckState()
    End Sub

    Private Sub HandlePrivilegeNameChanged(sender As Object, e As EventArgs)
        PrivilegeNameChanged()
    End Sub

    Private Sub PrivilegeNameChanged()
        SaveCategoryCheckState()
    End Sub

    ''' <summary>
    ''' Returns the categories object unchanged.
    ''' </summary>
    Private Shared Function PassThroughCategories(categories As LabEngine.op_privileges_frm_categories) As LabEngine.op_privileges_frm_categories
        Return categories
    End Function

    Private Sub HandleOperatorSelected(sender As Object, e As EventArgs)
        OperatorSelected()
    End Sub

    Private Sub OperatorSelected()
        UpdateOperatorButtons()
    End Sub

    Private Sub HandleSubItemChanged(sender As Object, e As LabEngine.AdvancedListView.SubItemChangedEventArgs)
        Dim operatorLabel As LabEngine.operators_labels = DirectCast(e.SubItem.Tag, LabEngine.operators_labels)
        ' Writing only when the text really differs avoids a save, a label reload and a column
        ' refit after an edit that changed nothing.
        If operatorLabel.value <> e.NewText Then
            ' A password is stored as its hash.
            operatorLabel.value = If(operatorLabel.label.label_types.guid = LabEngine.LabData.DefaultLabelTypes(LabEngine.LabData.PredefinedFieldTypes.Password, 1), LabEngine.LabData.HashPassword(e.NewText), e.NewText)
            TextHelpers.CurrentLabData.Data.SaveChanges()
            LoadLabels(0, False)
            AdjustListColumns(DirectCast(sender, LabEngine.AdvancedListView))
        End If
    End Sub

    ''' <summary>
    ''' Returns labelId; GetLabelIdForSort and GetLabelIdForGroup return the same value.
    ''' </summary>
    Private Shared Function GetLabelId(operatorLabel As LabEngine.operators_labels) As Integer
        Return operatorLabel.labelId
    End Function

    Private Shared Function GetLabelIdForSort(operatorLabel As LabEngine.operators_labels) As Integer
        Return operatorLabel.labelId
    End Function

    Private Sub HandleOperatorTypeSelected(sender As Object, e As EventArgs)
        OperatorTypeSelected()
    End Sub

    Private Sub OperatorTypeSelected()
        UpdateTypeButtons()
    End Sub

    Private Sub HandleOperatorTypeTitleChanged(sender As Object, e As EventArgs)
        OperatorTypeTitleChanged()
    End Sub

    Private Sub OperatorTypeTitleChanged()
        SaveTypeTitle()
    End Sub

    Private Sub HandleOperatorLabelNameChanged(sender As Object, e As EventArgs)
        OperatorLabelNameChanged()
    End Sub

    Private Sub OperatorLabelNameChanged()
        SaveLabelChanges()
    End Sub

    Private Sub HandleOperatorLabelValueChanged(sender As Object, e As EventArgs)
        OperatorLabelValueChanged()
    End Sub

    Private Sub OperatorLabelValueChanged()
        SaveLabelChanges()
    End Sub

    Private Sub HandleOperatorLabelSelected(sender As Object, e As EventArgs)
        OperatorLabelSelected()
    End Sub

    Private Sub OperatorLabelSelected()
        RefreshSelection()
    End Sub

    Private Sub HandleOperatorLabelTypeButtonClick(sender As Object, e As EventArgs)
        UpdateLabelMenuState()
    End Sub

    ''' <summary>
    ''' Edit and Delete are disabled for system label types before the context menu is shown.
    ''' </summary>
    Private Sub UpdateLabelMenuState()
        Dim labelType As LabEngine.label_types = DirectCast(LabelTypeComboBox.SelectedItem, LabEngine.label_types)
        EditMenuItem.Enabled = Not labelType.isSystemType
        DeleteMenuItem.Enabled = Not labelType.isSystemType
        ' The x offset aligns the menu's right edge with the button's right edge, and the y offset
        ' places the menu just below the button. Example: a button 80 wide and a menu 150 wide
        ' give x = -70 and y = the button's height.
        LabelTypesContextMenu.Show(AddButton, AddButton.Width - LabelTypesContextMenu.Width, AddButton.Height)
    End Sub

    Private Sub HandleLabelTypeComboChanged(sender As Object, e As EventArgs)
        ApplyComboLabelType()
    End Sub

    ''' <summary>
    ''' Does nothing without a selected label item, and saves only when the combo's type id differs
    ''' from the label's current typeId.
    ''' </summary>
    Private Sub ApplyComboLabelType()
        If _selectedLabelItem IsNot Nothing Then
            Dim selectedLabel As LabEngine.label = DirectCast(_selectedLabelItem.Tag, LabEngine.label)
            Dim labelType As LabEngine.label_types = DirectCast(LabelTypeComboBox.SelectedItem, LabEngine.label_types)
            If selectedLabel.typeId <> labelType.id Then
                selectedLabel.typeId = labelType.id
                TextHelpers.CurrentLabData.Data.SaveChanges()
            End If
        End If
    End Sub

    Private Sub SyncEditorsFromList(sender As Object, e As LabEngine.AdvancedListView.SubItemChangedEventArgs)
        ' Runs only when exactly one row is selected. The row's text and its second column
        ' (SubItems(1), so the row needs at least two columns) are copied into the editor boxes,
        ' and SaveLabel runs only when either box differed.
        If LabelList.SelectedItems.Count = 1 Then
            Dim item As ListViewItem = LabelList.SelectedItems(0)
            If OperatorLabelNameTextBox.Text <> item.Text OrElse OperatorLabelValueTextBox.Text <> item.SubItems(1).Text Then
                OperatorLabelNameTextBox.Text = item.Text
                OperatorLabelValueTextBox.Text = item.SubItems(1).Text
                SaveLabel()
            End If
        End If
    End Sub

    Private Shared Function GetLabelIdForGroup(operatorLabel As LabEngine.operators_labels) As Integer
        Return operatorLabel.labelId
    End Function

    Private Sub HandleAddOperatorClick(sender As Object, e As EventArgs)
        AddOperatorCommand()
    End Sub

    Private Sub AddOperatorCommand()
        AddOperator(Nothing)
    End Sub
End Class
End Namespace
