Imports LabEngine

Namespace LabAdmin
Partial Class FormDBManager
    Inherits System.Windows.Forms.Form

#Region "Clients page"
    Private Sub HandleClientSelected(sender As Object, e As EventArgs)
        UpdateClientButtons()
    End Sub

    Private Sub HandleSubItemEdited(sender As Object, e As AdvancedListView.SubItemChangedEventArgs)
        ' The edited cell's Tag must hold the clients_labels row it shows; a Tag of another type
        ' makes DirectCast throw.
        Dim clientLabel As clients_labels = DirectCast(e.SubItem.Tag, clients_labels)
        ' Only a real change is saved, so committing an edit with the same text causes no database
        ' write and no reload.
        If clientLabel.value <> e.NewText Then
            clientLabel.value = e.NewText
            TextHelpers.CurrentLabData.Data.SaveChanges()
            ' After saving, the client label list is reloaded and the client list columns
            ' re-fitted, so the cells come from the saved values.
            LoadClientLabelList(0, False)
            AdjustListColumns(ClientList)
        End If
    End Sub

    Private Shared Function GetLabelId(clientLabel As clients_labels) As Integer
        Return clientLabel.labelId
    End Function

    Private Sub HandleClientLabelTextChanged(sender As Object, e As EventArgs)
        ' SaveLabel runs on every keystroke, so each change is written at once rather than when
        ' the box is left.
        SaveLabel()
    End Sub

    Private Sub HandleClientLabelSelected(sender As Object, e As EventArgs)
        RefreshClientLabelSelection()
    End Sub

    Private Sub HandleClientLabelTypeButtonClick(sender As Object, e As EventArgs)
        ' With no selected type, DirectCast yields Nothing and reading isSystemType throws.
        Dim labelType As label_types = DirectCast(ClientLabelTypeComboBox.SelectedItem, label_types)
        ' Edit and Delete in the menu are disabled for system label types.
        EditMenuItem.Enabled = Not labelType.isSystemType
        DeleteMenuItem.Enabled = Not labelType.isSystemType
        ' The menu opens under the button with its right edge on the button's right edge: for a
        ' button 80 wide and a menu 150 wide, x is 80 - 150 = -70 and y is the button's height.
        LabelTypesContextMenu.Show(AddButton2, AddButton2.Width - LabelTypesContextMenu.Width, AddButton2.Height)
    End Sub

    Private Sub HandleClientLabelTypeComboChanged(sender As Object, e As EventArgs)
        ' Nothing happens until a client label is selected; that item's Tag must then be a label
        ' entity.
        If _selectedLabelItem2 IsNot Nothing Then
            Dim selectedLabel As label = DirectCast(_selectedLabelItem2.Tag, label)
            Dim labelType As label_types = DirectCast(ClientLabelTypeComboBox.SelectedItem, label_types)
            ' Only a changed type id is saved, so setting the combo to the label's current type
            ' writes nothing.
            If selectedLabel.typeId <> labelType.id Then
                selectedLabel.typeId = labelType.id
                TextHelpers.CurrentLabData.Data.SaveChanges()
            End If
        End If
    End Sub

    Private Sub SyncFieldsFromSelection(sender As Object, e As AdvancedListView.SubItemChangedEventArgs)
        ' Only a single selection is copied into the boxes; with none or several, the editors are
        ' left as they are.
        If LabelList2.SelectedItems.Count = 1 Then
            Dim item As ListViewItem = LabelList2.SelectedItems(0)
            ' Comparing both boxes first means SaveLabel runs only when the name or the value
            ' column (subitem 1) differs from the editors.
            If NameTextBox.Text <> item.Text OrElse ValueTextBox.Text <> item.SubItems(1).Text Then
                NameTextBox.Text = item.Text
                ValueTextBox.Text = item.SubItems(1).Text
                SaveLabel()
            End If
        End If
    End Sub
#End Region

#Region "Text boxes and menus"
    ' A click in a text box selects its whole text.
    Private Sub HandleNameFocus(sender As Object, e As EventArgs)
        NameTextBox.SelectAll()
    End Sub

    Private Sub HandleValueFocus(sender As Object, e As EventArgs)
        ValueTextBox.SelectAll()
    End Sub

    Private Sub HandleCategoryNameFocus(sender As Object, e As EventArgs)
        CategoryNameBox.SelectAll()
    End Sub

    Private Sub HandleFormDescriptionFocus(sender As Object, e As EventArgs)
        FormDescriptionTextBox.SelectAll()
    End Sub

    Private Sub HandleFormNameFocus(sender As Object, e As EventArgs)
        FormNameTextBox.SelectAll()
    End Sub

    Private Sub HandleOperatorLabelNameFocus(sender As Object, e As EventArgs)
        OperatorLabelNameTextBox.SelectAll()
    End Sub

    Private Sub HandleOperatorLabelValueFocus(sender As Object, e As EventArgs)
        OperatorLabelValueTextBox.SelectAll()
    End Sub

    Private Sub HandleOperatorTypeTitleFocus(sender As Object, e As EventArgs)
        OperatorTypeTitleTextBox.SelectAll()
    End Sub

    Private Sub HandlePrivilegeNameFocus(sender As Object, e As EventArgs)
        PrivilegeNameTextBox.SelectAll()
    End Sub

    Private Sub HandleCloseClick(sender As Object, e As EventArgs)
        Close()
    End Sub

    Private Sub HandleHelpClick(sender As Object, e As EventArgs)
        ' A statement cannot begin with New in Visual Basic, so Call invokes ShowDialog on the new
        ' FormNag, shown modally with this form as owner.
        Call New FormNag With {.CloseOnClick = True}.ShowDialog(Me)
    End Sub

    Private Sub HandleEditFormTemplateClick(sender As Object, e As EventArgs)
        OpenTemplateDesigner()
    End Sub

    Private Sub HandleExportClick(sender As Object, e As EventArgs)
        ExportFormsToFolder()
    End Sub

    Private Sub HandleImportClick(sender As Object, e As EventArgs)
        ImportFormsFromFolder()
    End Sub

    Private Sub HandleTabChangedSaveWindow(sender As Object, e As EventArgs)
        SaveWindowState()
    End Sub

    Private Sub HandleTabChangedRefresh(sender As Object, e As EventArgs)
        RefreshView()
    End Sub
#End Region

#Region "Operators page"
    ''' <summary>
    ''' Delete and the details group stay disabled until UpdateOperatorButtons sees a selection; the
    ''' operators list cells are made editable as text.
    ''' </summary>
    Private Sub InitializeOperatorsPage()
        DeleteOperatorButton.Enabled = False
        OperatorDetailsGroup.Enabled = False
        AddHandler OperatorsListView.SelectedIndexChanged, AddressOf HandleOperatorSelected
        AddHandler OperatorsListView.SubItemChanged, AddressOf HandleSubItemChanged
        AddHandler OperatorsListView.ItemChecked, AddressOf HandleOperatorChecked
        AddHandler AddOperatorButton.Click, AddressOf HandleAddOperatorClick
        AddHandler DeleteOperatorButton.Click, AddressOf HandleDeleteOperatorClick
        OperatorsListView.EnableSubItemEdit(True, AdvancedListView.SubItemEditMode.Text) = True
    End Sub

    ''' <summary>
    ''' Delete and the edit group start disabled until RefreshSelection finds a selected label;
    ''' inline edits in the labels list go to SyncEditorsFromList.
    ''' </summary>
    Private Sub WireUpEvents()
        DeleteButton2.Enabled = False
        EditGroup2.Enabled = False
        AddHandler OperatorLabelNameTextBox.TextChanged, AddressOf HandleOperatorLabelNameChanged
        AddHandler OperatorLabelValueTextBox.TextChanged, AddressOf HandleOperatorLabelValueChanged
        AddHandler LabelList.SelectedIndexChanged, AddressOf HandleOperatorLabelSelected
        AddHandler AddButton.Click, AddressOf HandleOperatorLabelTypeButtonClick
        AddHandler LabelTypeComboBox.SelectedIndexChanged, AddressOf HandleLabelTypeComboChanged
        AddHandler LabelList.SubItemChanged, AddressOf SyncEditorsFromList
        LabelList.EnableSubItemEdit = True
    End Sub

    Private Sub InitializeTypesPage()
        ' Delete and the edit group start disabled until UpdateTypeButtons finds a selected type.
        DeleteTypeButton.Enabled = False
        QuaternaryGroupBox.Enabled = False
        AddHandler OperatorTypesListView2.SelectedIndexChanged, AddressOf HandleOperatorTypeSelected
        AddHandler OperatorTypeTitleTextBox.TextChanged, AddressOf HandleOperatorTypeTitleChanged
        AddHandler AddOperatorTypeButton.Click, AddressOf HandleAddTypeClick
        AddHandler DeleteTypeButton.Click, AddressOf HandleDeleteTypeClick
    End Sub

    ''' <summary>
    ''' Fills the operators list: one row per operator, its labels as cells, the active flag as check.
    ''' </summary>
    Private Sub LoadOperators(Optional ByVal selectedOperatorId As Integer = 0)
        ' While _isLoading is True, HandleOperatorChecked returns at once, so giving each new row
        ' its Checked value does not write active back and save once per row.
        _isLoading = True
        OperatorsListView.SuspendLayout()
        ' Clear removes the columns as well as the rows, so the columns are rebuilt on every load
        ' from the first operator's labels in GetLabelIdForSort order, each column's Tag holding
        ' its labelId; with no operators, no columns are added.
        OperatorsListView.Clear()
        If TextHelpers.CurrentLabData.Data.operators.Count() > 0 Then
            For Each operatorLabel As operators_labels In TextHelpers.CurrentLabData.Data.operators.First().operators_labels.OrderBy(New Func(Of operators_labels, Integer)(AddressOf GetLabelIdForSort))
                OperatorsListView.Columns.Add(operatorLabel.label.name).Tag = operatorLabel.labelId
            Next
        End If
        ' In each row the first label, in GetLabelId order, becomes the item text with SubItems(0)
        ' tagged by it, and every further label becomes an extra cell tagged by its
        ' operators_labels row; SaveLabelChanges finds cells through these tags.
        For Each currentOperator As [operator] In TextHelpers.CurrentLabData.Data.operators.ToList()
            Dim item = DirectCast(OperatorsListView.Items.Add(New AdvancedListView.AdvancedListViewItem("", AdvancedListView.SubItemEditMode.Text)), AdvancedListView.AdvancedListViewItem)
            item.Tag = currentOperator
            ' active is nullable, and Nothing shows as unchecked.
            item.Checked = currentOperator.active.GetValueOrDefault()
            Dim isFirst As Boolean = True
            For Each operatorLabel As operators_labels In currentOperator.operators_labels.OrderBy(New Func(Of operators_labels, Integer)(AddressOf GetLabelId))
                If isFirst Then
                    item.Text = operatorLabel.value
                    item.SubItems(0).Tag = operatorLabel
                    isFirst = False
                Else
                    item.SubItems.Add(New AdvancedListView.AdvancedListViewSubItem(operatorLabel.value, AdvancedListView.SubItemEditMode.Text, False)).Tag = operatorLabel
                End If
            Next
            ' Only the operator whose id equals selectedOperatorId is selected and scrolled to, so
            ' the default 0 selects a row only if some operator has id 0.
            If selectedOperatorId = currentOperator.id Then
                item.EnsureVisible()
                item.Selected = True
            End If
        Next
        OperatorsListView.ResumeLayout()
        _isLoading = False
        AdjustListColumns(OperatorsListView)
        ' This runs after _isLoading is reset, picks up the selection made above and, when there
        ' is one, loads that operator's labels.
        UpdateOperatorButtons()
    End Sub

    Private Sub UpdateOperatorButtons()
        ' With no selection, _selectedOperatorItem is cleared; with one, Delete needs at least two
        ' rows, so the last operator cannot be removed.
        If OperatorsListView.SelectedItems.Count = 0 Then
            OperatorDetailsGroup.Enabled = False
            DeleteOperatorButton.Enabled = False
            _selectedOperatorItem = Nothing
        Else
            OperatorDetailsGroup.Enabled = True
            DeleteOperatorButton.Enabled = OperatorsListView.Items.Count > 1
            _selectedOperatorItem = OperatorsListView.SelectedItems(0)
            ' LoadLabels(0, False) fills the labels list for the newly selected operator with no
            ' label selected.
            LoadLabels(0, False)
        End If
    End Sub

    Private Sub HandleOperatorChecked(sender As Object, e As ItemCheckedEventArgs)
        ' Check changes made by LoadOperators are ignored; a user click maps straight to active
        ' and is saved at once.
        If _isLoading Then Exit Sub
        DirectCast(e.Item.Tag, [operator]).active = e.Item.Checked
        TextHelpers.CurrentLabData.Data.SaveChanges()
    End Sub

    ''' <summary>
    ''' Adds an operator with the labels of the given operator (the first one when Nothing), each
    ''' valued with its label name (a password with the hash of it), and the current operator's type.
    ''' </summary>
    Private Sub AddOperator(ByVal template As [operator])
        ' First throws when there are no operators at all.
        If template Is Nothing Then template = TextHelpers.CurrentLabData.Data.operators.First
        Dim newOperator As New [operator]
        newOperator.guid = Guid.NewGuid().ToString
        ' The new operator takes the type of _currentOperator, not the template's, so
        ' _currentOperator must be set.
        newOperator.operatorTypeId = _currentOperator.operatorTypeId
        newOperator.active = True
        For Each templateLabel In template.operators_labels.ToList
            ' Each value starts as its label's name; when the label type's guid equals
            ' DefaultLabelTypes(Password, 1), the name is stored through HashPassword instead, the
            ' same way SaveLabelChanges stores typed passwords.
            newOperator.operators_labels.Add(New operators_labels With {.labelId = templateLabel.labelId, .value = If(templateLabel.label.label_types.guid = LabData.DefaultLabelTypes(LabData.PredefinedFieldTypes.Password, 1), LabData.HashPassword(templateLabel.label.name), templateLabel.label.name)})
        Next
        TextHelpers.CurrentLabData.Data.operators.Add(newOperator)
        ' Saving before the reload fills newOperator.id, so LoadOperators can select and scroll to
        ' the new row.
        TextHelpers.CurrentLabData.Data.SaveChanges()
        LoadOperators(newOperator.id)
    End Sub

    ''' <summary>
    ''' Removes the selected operator and its labels after asking; refused while tests, forms or
    ''' calls in the database refer to the operator.
    ''' </summary>
    Private Sub HandleDeleteOperatorClick(sender As Object, e As EventArgs)
        ' Any answer but Yes cancels; _selectedOperatorItem must be set, which
        ' UpdateOperatorButtons ensures by enabling Delete only with a selection.
        If MsgBox("Delete the selected operator?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> vbYes Then Exit Sub
        Dim operatorToDelete As [operator] = _selectedOperatorItem.Tag
        Dim data = TextHelpers.CurrentLabData.Data
        ' A reference from clients_tests, forms or call_messages, or a sign or work operator in
        ' tests_forms, blocks the delete before anything is removed.
        If data.clients_tests.Any(Function(a) a.operatorId = operatorToDelete.id) OrElse data.forms.Any(Function(a) a.operatorId = operatorToDelete.id) OrElse data.call_messages.Any(Function(a) a.operatorId = operatorToDelete.id) OrElse data.tests_forms.Any(Function(a) a.signOperatorId = operatorToDelete.id OrElse a.workOperatorId = operatorToDelete.id) Then
            MsgBox("The operator is in use and can't be deleted.", vbOKOnly Or MsgBoxStyle.Information)
            Exit Sub
        End If
        ' ToList copies the label rows first, so removing them does not change the collection
        ' being looped; the labels and then the operator go out in one SaveChanges.
        For Each operatorLabel In operatorToDelete.operators_labels.ToList
            TextHelpers.CurrentLabData.Data.operators_labels.Remove(operatorLabel)
        Next
        TextHelpers.CurrentLabData.Data.operators.Remove(operatorToDelete)
        TextHelpers.CurrentLabData.Data.SaveChanges()
        ' Reloading with 0 selects no row, so UpdateOperatorButtons disables the details and
        ' Delete.
        LoadOperators(0)
    End Sub

    ''' <summary>
    ''' Fills the labels list with the selected operator's labels and values.
    ''' </summary>
    Private Sub LoadLabels(Optional ByVal selectLabelId As Integer = 0, Optional ByVal reloadOperators As Boolean = False)
        ' The list is cleared before the reload branch too; in that branch LoadOperators reaches
        ' UpdateOperatorButtons, which calls back into LoadLabels(0, False) and refills it if the
        ' operator is still selected.
        LabelList.Items.Clear()
        ' _selectedOperatorItem must be set; its Tag is the operator entity.
        Dim currentOperator As [operator] = _selectedOperatorItem.Tag
        If reloadOperators Then
            LoadOperators(currentOperator.id)
            Exit Sub
        End If
        For Each operatorLabel In currentOperator.operators_labels.OrderBy(New Func(Of operators_labels, Integer)(AddressOf GetLabelIdForGroup)).ToList
            ' Each row shows the label name with the label entity as Tag, and cell 1 shows the
            ' value tagged by its operators_labels row; both use text box editing.
            Dim item As New AdvancedListView.AdvancedListViewItem(operatorLabel.label.name, AdvancedListView.SubItemEditMode.EnableTextBox)
            item.SubItems.Add(New AdvancedListView.AdvancedListViewSubItem(operatorLabel.value, AdvancedListView.SubItemEditMode.EnableTextBox, False)).Tag = operatorLabel
            item.Tag = operatorLabel.label
            LabelList.Items.Add(item)
            If selectLabelId = operatorLabel.labelId Then
                item.EnsureVisible()
                item.Selected = True
            End If
        Next
        AdjustListColumns(LabelList)
        ' RefreshSelection runs even when no label id matched, so the editors end up disabled when
        ' nothing is selected.
        RefreshSelection()
    End Sub

    ''' <summary>
    ''' Fills the name and value boxes from the selected label.
    ''' </summary>
    Private Sub RefreshSelection()
        ' While this is Nothing, SaveLabelChanges writes nothing, both while the boxes are
        ' refilled and when nothing is selected.
        _selectedLabelItem = Nothing
        If LabelList.SelectedItems.Count = 0 Then
            EditGroup2.Enabled = False
            DeleteButton2.Enabled = False
            Exit Sub
        End If
        EditGroup2.Enabled = True
        ' Delete needs at least two labels in the list.
        DeleteButton2.Enabled = LabelList.Items.Count > 1
        Dim currentOperator As [operator] = _selectedOperatorItem.Tag
        Dim label As LabEngine.label = LabelList.SelectedItems(0).Tag
        ' SaveLabelChanges exits while _isClosing is True, so filling the two boxes here writes
        ' nothing back.
        _isClosing = True
        OperatorLabelNameTextBox.Text = label.name
        ' Single requires exactly one operators_labels row for this label; none or several throws.
        OperatorLabelValueTextBox.Text = (From lbl In currentOperator.operators_labels Where lbl.labelId = label.id).Single.value
        _isClosing = False
        _selectedLabelItem = LabelList.SelectedItems(0)
        LabelTypeComboBox.SelectedItem = label.label_types
    End Sub

    ''' <summary>
    ''' Writes the name and value boxes to the selected operator label.
    ''' </summary>
    Private Sub SaveLabelChanges()
        ' Nothing is written while RefreshSelection is filling the boxes or when no label is
        ' selected.
        If _isClosing OrElse _selectedLabelItem Is Nothing Then Exit Sub
        Dim label As LabEngine.label = _selectedLabelItem.Tag
        Dim currentOperator As [operator] = _selectedOperatorItem.Tag
        ' Unlike the Single in RefreshSelection, First throws only when no row matches.
        Dim operatorLabel = (From lbl In currentOperator.operators_labels Where lbl.labelId = label.id).First
        ' The name goes to the label entity, not to the operator's row; only the value below
        ' belongs to this operator.
        label.name = OperatorLabelNameTextBox.Text
        ' A password typed in the value box is stored as its hash; the stored hash left there is kept.
        operatorLabel.value = If(operatorLabel.value <> OperatorLabelValueTextBox.Text AndAlso label.label_types.guid = LabData.DefaultLabelTypes(LabData.PredefinedFieldTypes.Password, 1), LabData.HashPassword(OperatorLabelValueTextBox.Text), OperatorLabelValueTextBox.Text)
        TextHelpers.CurrentLabData.Data.SaveChanges()
        _selectedLabelItem.Text = label.name
        ' The list cell shows the stored value, so for a password that is its hash; leaving the
        ' hash in the box unchanged keeps it, while typed text is hashed.
        _selectedLabelItem.SubItems(1).Text = operatorLabel.value
        ' As LoadClientLabels does for the client row: the operator's row shows the new value.
        For Each cell As ListViewItem.ListViewSubItem In _selectedOperatorItem.SubItems
            ' Cells are matched by reference against the operators_labels Tags set in
            ' LoadOperators, so only this label's cell in the operator's row changes; column
            ' headers are not renamed here.
            If cell.Tag Is operatorLabel Then cell.Text = operatorLabel.value
        Next
        OperatorsListView.Invalidate()
        AdjustListColumns(LabelList)
    End Sub

    Private Sub LoadOperatorTypes(Optional ByVal selectedOperatorTypeId As Integer = 0)
        ' Each row's Tag holds its operators_types entity; only the row whose id matches is
        ' selected, and UpdateTypeButtons then fills the title box.
        OperatorTypesListView2.Items.Clear()
        For Each currentOperatorType As operators_types In TextHelpers.CurrentLabData.Data.operators_types.ToList
            Dim listViewItem = OperatorTypesListView2.Items.Add(New AdvancedListView.AdvancedListViewItem("", AdvancedListView.SubItemEditMode.None))
            listViewItem.Tag = currentOperatorType
            SetTypeItemText(listViewItem, currentOperatorType, False)
            If selectedOperatorTypeId = currentOperatorType.id Then
                listViewItem.EnsureVisible()
                listViewItem.Selected = True
            End If
        Next
        AdjustListColumns(OperatorTypesListView2)
        UpdateTypeButtons()
    End Sub

    Private Sub SetTypeItemText(ByVal item As ListViewItem, ByVal operatorType As operators_types, Optional ByVal refreshListview As Boolean = False)
        item.Text = operatorType.title
        ' Only OperatorTypesListView2 is re-fitted, whichever list the item belongs to;
        ' LoadPrivilegesOperatorTypes passes False.
        If refreshListview Then AdjustListColumns(OperatorTypesListView2)
    End Sub

    Private Sub UpdateTypeButtons()
        ' SaveTypeTitle exits while this is Nothing, so setting the title box below writes
        ' nothing; the item is assigned only afterwards.
        _selectedOperatorTypeItem = Nothing
        If OperatorTypesListView2.SelectedItems.Count = 0 Then
            QuaternaryGroupBox.Enabled = False
            DeleteTypeButton.Enabled = False
        Else
            Dim operatorType As operators_types = OperatorTypesListView2.SelectedItems(0).Tag
            QuaternaryGroupBox.Enabled = True
            ' The last type and a type that operators have stay.
            DeleteTypeButton.Enabled = OperatorTypesListView2.Items.Count > 1 AndAlso Not operatorType.operators.Any
            OperatorTypeTitleTextBox.Text = operatorType.title
            _selectedOperatorTypeItem = OperatorTypesListView2.SelectedItems(0)
        End If
    End Sub

    ''' <summary>
    ''' Without a selected type nothing is written; otherwise the title is saved on every call and
    ''' the row text and columns follow.
    ''' </summary>
    Private Sub SaveTypeTitle()
        If _selectedOperatorTypeItem Is Nothing Then Exit Sub
        Dim operatorType As operators_types = _selectedOperatorTypeItem.Tag
        operatorType.title = OperatorTypeTitleTextBox.Text
        TextHelpers.CurrentLabData.Data.SaveChanges()
        SetTypeItemText(_selectedOperatorTypeItem, operatorType, True)
    End Sub

    ''' <summary>
    ''' Adds an operator type with one privilege row per privilege and category, none granted.
    ''' </summary>
    Private Sub HandleAddTypeClick(sender As Object, e As EventArgs)
        ' The new type's title is the textNew resource string.
        Dim newType As New operators_types With {.title = LabEngine.My.Resources.MultiLanguage.textNew}
        TextHelpers.CurrentLabData.Data.operators_types.Add(newType)
        ' Saving first fills newType.id before the privilege rows use it as operatorTypeId.
        TextHelpers.CurrentLabData.Data.SaveChanges()
        ' One row per privilege and category, for example 5 privileges and 2 categories give 10
        ' rows, which is the single row per privilege, category and type that
        ' PopulatePrivilegeItem expects.
        For Each op In TextHelpers.CurrentLabData.Data.operators_privileges.ToList()
            For Each fc In TextHelpers.CurrentLabData.Data.forms_categories.ToList()
                TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Add(New op_privileges_frm_categories With {.categoryId = fc.id, .operatorTypeId = newType.id, .privilegeId = op.id, .value = False})
            Next
        Next
        TextHelpers.CurrentLabData.Data.SaveChanges()
        LoadOperatorTypes(newType.id)
    End Sub

    Private Sub HandleDeleteTypeClick(sender As Object, e As EventArgs)
        ' _selectedOperatorTypeItem must be set; Delete is enabled only for a selected type when
        ' more than one type exists and no operator has it.
        Dim operatorType As operators_types = _selectedOperatorTypeItem.Tag
        ' ToList copies the matching privilege rows before removal; they and the type go out in
        ' one SaveChanges.
        For Each privilegeValue In TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Where(Function(p) p.operatorTypeId = operatorType.id).ToList
            TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Remove(privilegeValue)
        Next
        TextHelpers.CurrentLabData.Data.operators_types.Remove(operatorType)
        TextHelpers.CurrentLabData.Data.SaveChanges()
        ' Reloading with 0 leaves no row selected, so UpdateTypeButtons disables editing and
        ' Delete.
        LoadOperatorTypes(0)
    End Sub
#End Region

End Class
End Namespace
