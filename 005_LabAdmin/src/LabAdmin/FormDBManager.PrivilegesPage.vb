' Drives the privileges page of the database manager form, where each privilege is switched on or
' off for each pair of operator type and form category. Three list views chain together: choosing
' an operator type enables the category list, choosing a category enables the privilege list, and
' choosing a privilege enables its name editor and delete button. Check state lives in
' op_privileges_frm_categories rows keyed by category, privilege and operator type, which
' PopulatePrivilegeItem reads and SaveCategoryCheckState writes. The current selections are held
' in shared fields whose Tag carries the entity, and each change is saved at once through
' TextHelpers.CurrentLabData.Data.
Imports System.Data.Entity
Imports LabEngine

Namespace LabAdmin
Partial Public Class FormDBManager
    Inherits System.Windows.Forms.Form

    Private Sub OnDeleteCategoryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteCategoryButton.Click

        ' The Tag holds the forms_categories entity put there by LoadCategories.
        Dim category As LabEngine.forms_categories = _selectedCategoryItem.Tag

        ' Mapping rows for this category are removed and saved before the category itself, so no
        ' row still points at it when it goes; ToList takes a snapshot so the set can change
        ' inside the loop.
        For Each currentCategoryValue As op_privileges_frm_categories In TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Where(Function(p) p.categoryId = category.id).ToList
            TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Remove(currentCategoryValue)
        Next

        TextHelpers.CurrentLabData.Data.SaveChanges()

        TextHelpers.CurrentLabData.Data.forms_categories.Remove(category)
        TextHelpers.CurrentLabData.Data.SaveChanges()

        ' Passing 0 as the id preselects nothing unless a category has id 0.
        ReloadCategories(0)

    End Sub

    Private Sub WireEventHandlers()

        ' Every dependent control starts disabled; the selection methods below turn them on as the
        ' user picks items.
        FormCategoriesListView.Enabled = False
        PrivilegesListView.Enabled = False
        PrivilegeEditGroupBox.Enabled = False
        PrivilegesAddButton.Enabled = False
        DeletePrivilegeButton.Enabled = False

        ' Handlers are attached here at run time rather than through Handles clauses, so this must
        ' run once before the lists are used.
        AddHandler OperatorTypesListView.SelectedIndexChanged, AddressOf HandlePrivilegesTypeSelected
        AddHandler FormCategoriesListView.SelectedIndexChanged, AddressOf HandlePrivilegesCategorySelected
        AddHandler PrivilegesListView.SelectedIndexChanged, AddressOf HandlePrivilegeSelected
        AddHandler PrivilegesListView.ItemChecked, AddressOf HandlePrivilegeChecked
        AddHandler PrivilegeNameTextBox.TextChanged, AddressOf HandlePrivilegeNameChanged

    End Sub

    Private Sub LoadPrivilegesOperatorTypes(Optional ByVal selectedOperatorTypeId As Integer = 0)

        OperatorTypesListView.Items.Clear()

        Dim listViewItem As LabEngine.AdvancedListView.AdvancedListViewItem = Nothing

        ' Each operator type becomes one item whose Tag holds the entity; the item whose id equals
        ' selectedOperatorTypeId is scrolled into view and selected.
        For Each currentOperatorType As operators_types In TextHelpers.CurrentLabData.Data.operators_types.ToList
            listViewItem = OperatorTypesListView.Items.Add(New LabEngine.AdvancedListView.AdvancedListViewItem("", LabEngine.AdvancedListView.SubItemEditMode.None))
            listViewItem.Tag = currentOperatorType
            SetTypeItemText(listViewItem, currentOperatorType, False)

            If selectedOperatorTypeId = currentOperatorType.id Then
                listViewItem.EnsureVisible()
                listViewItem.Selected = True
            End If

        Next

        AdjustListColumns(OperatorTypesListView)

    End Sub

    Private Sub LoadCategories(Optional ByVal selectedThemeId As Integer = 0)

        FormCategoriesListView.Items.Clear()

        Dim listViewItem As LabEngine.AdvancedListView.AdvancedListViewItem = Nothing

        ' Same pattern as the operator types, with the forms_categories entity in Tag.
        For Each currentTheme As forms_categories In TextHelpers.CurrentLabData.Data.forms_categories.ToList
            listViewItem = FormCategoriesListView.Items.Add(New LabEngine.AdvancedListView.AdvancedListViewItem("", LabEngine.AdvancedListView.SubItemEditMode.None))
            listViewItem.Tag = currentTheme
            FillCategoryItem(listViewItem, currentTheme, False)

            If selectedThemeId = currentTheme.id Then
                listViewItem.EnsureVisible()
                listViewItem.Selected = True
            End If

        Next

        AdjustListColumns(FormCategoriesListView)

    End Sub

    Private Sub LoadOperatorPrivileges(Optional ByVal selectedPrivilegeId As Integer = 0)

        ' While this flag is set SaveCategoryCheckState returns early, so the Checked values
        ' assigned by PopulatePrivilegeItem during the reload are not written back to the
        ' database.
        _isLoadingPrivileges = True

        PrivilegesListView.Items.Clear()

        Dim listViewItem As LabEngine.AdvancedListView.AdvancedListViewItem = Nothing

        ' Every privilege is listed whatever the selection; only its check box depends on the
        ' current category and operator type.
        For Each currentPrivilege As operators_privileges In TextHelpers.CurrentLabData.Data.operators_privileges.ToList
            listViewItem = PrivilegesListView.Items.Add(New LabEngine.AdvancedListView.AdvancedListViewItem("", LabEngine.AdvancedListView.SubItemEditMode.None))
            listViewItem.Tag = currentPrivilege
            PopulatePrivilegeItem(listViewItem, currentPrivilege, False)

            If selectedPrivilegeId = currentPrivilege.id Then
                listViewItem.EnsureVisible()
                listViewItem.Selected = True
            End If
        Next

        _isLoadingPrivileges = False

        AdjustListColumns(PrivilegesListView)

    End Sub

    Private Sub UpdateOperatorTypeSelection()

        ' Without an operator type, all three stored selections are dropped and the category and
        ' privilege lists are locked.
        If OperatorTypesListView.SelectedItems.Count = 0 Then

            FormCategoriesListView.Enabled = False
            PrivilegesListView.Enabled = False

            'update the current selected operator type
            _privilegesOperatorTypeItem = Nothing

            'update the current selected form
            _privilegesCategoryItem = Nothing

            'update the current selected privilege
            _selectedPrivilegeItem = Nothing

            PrivilegesAddButton.Enabled = False

        Else

            ' The privilege list opens only when a category is also selected, and the privileges
            ' are reloaded so their check boxes match the new type and category pair.
            FormCategoriesListView.Enabled = True

            'update the current selected operator type
            _privilegesOperatorTypeItem = OperatorTypesListView.SelectedItems.Item(0)

            'update the current selected form
            If FormCategoriesListView.SelectedItems.Count > 0 Then
                _privilegesCategoryItem = FormCategoriesListView.SelectedItems.Item(0)
            Else
                _privilegesCategoryItem = Nothing
            End If

            PrivilegesListView.Enabled = Not _privilegesCategoryItem Is Nothing
            PrivilegesAddButton.Enabled = PrivilegesListView.Enabled

            LoadOperatorPrivileges(0)


        End If

        ' Both branches leave no privilege selected for editing, so the editor and delete button
        ' are locked either way.
        PrivilegeEditGroupBox.Enabled = False
        DeletePrivilegeButton.Enabled = False

    End Sub

    Private Sub UpdatePrivilegeSelection()

        If PrivilegesListView.SelectedItems.Count = 0 Then

            'disable controls
            PrivilegeEditGroupBox.Enabled = False
            DeletePrivilegeButton.Enabled = False
            DeletePrivilegeButton.Enabled = False

            Exit Sub

        End If

        'there is one selected
        'select the current seleced privilegeformcat
        If PrivilegesListView.SelectedItems.Count > 0 Then
            ' Only the first selected item is used; its text seeds the name box.
            _selectedPrivilegeItem = PrivilegesListView.SelectedItems.Item(0)

            'update the text of the current selected privilege form
            PrivilegeNameTextBox.Text = _selectedPrivilegeItem.Text
        Else
            _selectedPrivilegeItem = Nothing
        End If

        'enable controls
        PrivilegeEditGroupBox.Enabled = Not _selectedPrivilegeItem Is Nothing

        ' Delete stays allowed unless the privilege's guid appears in column 1 of
        ' LabData.DefaultPrivileges.
        DeletePrivilegeButton.Enabled = True


        Dim activePrivilege As LabEngine.operators_privileges = PrivilegesListView.SelectedItems.Item(0).Tag


        ' i walks Length in steps of 2 and i / 2 picks the row; for a table of 3 rows and 2
        ' columns, Length is 6, i runs 0, 2, 4 and rows 0, 1, 2 are checked.
        For i = 0 To LabEngine.LabData.DefaultPrivileges.Length - 1 Step 2
            If activePrivilege.guid = LabEngine.LabData.DefaultPrivileges(i / 2, 1) Then
                DeletePrivilegeButton.Enabled = False
                Exit For
            End If
        Next

    End Sub

    Private Sub SaveCategoryCheckState()

        ' Nothing is written during a reload or when no privilege or category is selected.
        If _selectedPrivilegeItem Is Nothing OrElse _privilegesCategoryItem Is Nothing OrElse _isLoadingPrivileges Then
            PrivilegesAddButton.Enabled = False
            DeletePrivilegeButton.Enabled = False
            Exit Sub
        Else
            PrivilegesAddButton.Enabled = True
        End If

        'update the listview item's text
        _selectedPrivilegeItem.Text = Me.PrivilegeNameTextBox.Text

        'update the the text of the selected form component
        Dim currentPrivilegeFormCat As LabEngine.operators_privileges
        currentPrivilegeFormCat = Me._selectedPrivilegeItem.Tag
        currentPrivilegeFormCat.name = _selectedPrivilegeItem.Text


        'update the db
        Dim categoryId As Integer = CType(Me._privilegesCategoryItem.Tag, LabEngine.forms_categories).id
        Dim operatorTypeId As Integer = CType(Me._privilegesOperatorTypeItem.Tag, LabEngine.operators_types).id

        ' The check state belongs to the mapping row for this category, privilege and operator
        ' type; OnAddPrivilegeClick creates one such row for every pair existing at that time.
        Dim op_privileges_frm_categoriesquery = TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Where(Function(p) p.categoryId = categoryId AndAlso p.privilegeId = currentPrivilegeFormCat.id AndAlso p.operatorTypeId = operatorTypeId)

        If op_privileges_frm_categoriesquery.Any Then
            Dim op As op_privileges_frm_categories = op_privileges_frm_categoriesquery.First
            op.value = Me._selectedPrivilegeItem.Checked
        Else
            System.Diagnostics.Debugger.Break()
        End If

        TextHelpers.CurrentLabData.Data.SaveChanges()
    End Sub

    ''' <summary>
    ''' Sets the item text from the privilege name and, when both a category and an operator type
    ''' are selected, its check box from the matching mapping row; with updatePrivilege it also
    ''' refreshes the name editor and delete button.
    ''' </summary>
    Private Sub PopulatePrivilegeItem(ByVal listViewItem As ListViewItem, ByVal op_privileges_frm_cat As LabEngine.operators_privileges, Optional ByVal updatePrivilege As Boolean = False)

        listViewItem.Text = op_privileges_frm_cat.name

        If updatePrivilege Then
            UpdatePrivilegeSelection()
        End If

        If _privilegesCategoryItem Is Nothing OrElse Me._privilegesOperatorTypeItem Is Nothing Then Exit Sub

        Dim categoryId As Integer = CType(Me._privilegesCategoryItem.Tag, LabEngine.forms_categories).id
        Dim operatorTypeId As Integer = CType(Me._privilegesOperatorTypeItem.Tag, LabEngine.operators_types).id

        ' Single requires exactly one mapping row for the pair and throws if there is none or more
        ' than one.
        listViewItem.Checked = (From op_prop As op_privileges_frm_categories In op_privileges_frm_cat.op_privileges_frm_categories Where op_prop.categoryId = categoryId And op_prop.operatorTypeId = operatorTypeId Select op_prop).Single.value


    End Sub

    Private Sub OnAddPrivilegeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrivilegesAddButton.Click

        Dim op_privileges_frm_cat As New LabEngine.operators_privileges

        ' The new privilege gets the localized textNew name and a fresh GUID string, which is the
        ' value UpdatePrivilegeSelection compares against the defaults.
        op_privileges_frm_cat.name = LabEngine.My.Resources.MultiLanguage.textNew

        op_privileges_frm_cat.guid = Guid.NewGuid.ToString
        TextHelpers.CurrentLabData.Data.operators_privileges.Add(op_privileges_frm_cat)
        ' Saving first gives the privilege its stored id before the mapping rows below copy it.
        TextHelpers.CurrentLabData.Data.SaveChanges()


        Dim currentOperatorType As operators_types
        Dim currentForm As LabEngine.forms_categories


        ' One mapping row is added for every operator type and category, enabled only for the
        ' current operator's own type; with 3 types and 4 categories that is 12 rows, 4 of them
        ' true.
        For Each currentOperatorType In TextHelpers.CurrentLabData.Data.operators_types.ToList
            For Each currentForm In TextHelpers.CurrentLabData.Data.forms_categories.ToList
                Dim op_privileges_frm_cat_value As New LabEngine.op_privileges_frm_categories
                op_privileges_frm_cat_value.categoryId = currentForm.id
                op_privileges_frm_cat_value.operatorTypeId = currentOperatorType.id
                op_privileges_frm_cat_value.privilegeId = op_privileges_frm_cat.id
                op_privileges_frm_cat_value.value = (currentOperatorType.id = _currentOperator.operators_types.id)
                TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Add(op_privileges_frm_cat_value)
            Next
        Next

        TextHelpers.CurrentLabData.Data.SaveChanges()
        TextHelpers.CurrentLabData.RefreshCacheData()

        LoadOperatorPrivileges(0)

    End Sub

    Private Sub OnDeletePrivilegeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeletePrivilegeButton.Click

        Dim op_privilege_frm_cat As LabEngine.operators_privileges = PrivilegesListView.SelectedItems(0).Tag

        ' As with categories, mapping rows are removed and saved before the privilege itself.
        Dim op_privilege_frm_cat_values = TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Where(Function(p) p.operators_privileges.id = op_privilege_frm_cat.id)

        For Each currentCatPrivilegeValues In op_privilege_frm_cat_values
            TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Remove(currentCatPrivilegeValues)
        Next

        TextHelpers.CurrentLabData.Data.SaveChanges()

        TextHelpers.CurrentLabData.Data.operators_privileges.Remove(op_privilege_frm_cat)
        TextHelpers.CurrentLabData.Data.SaveChanges()
        TextHelpers.CurrentLabData.RefreshCacheData()

        LoadOperatorPrivileges(0)

        ' The reload clears the selection, so delete stays locked until a privilege is picked
        ' again.
        Me.DeletePrivilegeButton.Enabled = False

    End Sub

End Class
End Namespace
