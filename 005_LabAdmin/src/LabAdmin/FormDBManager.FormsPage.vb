' Manages the admin window's forms list and form-categories list. Each ListViewItem's Tag holds
' the entity it shows, and edits write straight to those entities and save through the shared data
' context. _checkedItem tracks the selected form and _selectedCategoryItem the selected category;
' the selection-state methods reset both, and the save, delete, designer and check handlers read
' them. Forms open in a designer window are kept in _openDesigners, keyed by list item, which
' locks editing of those forms. The _isLoading flag stops programmatic check changes in the
' categories list from reassigning the selected form's category.
Imports LabEngine.LabData
Imports System.Data.Entity
Imports LabEngine

Namespace LabAdmin
Partial Public Class FormDBManager
    Inherits System.Windows.Forms.Form

#Region "Forms List"

    ''' <summary>
    ''' Rebuilds every row from the forms set, and selects and scrolls to the form whose id equals
    ''' formId, if there is one.
    ''' </summary>
    Private Sub ReloadForms(Optional formId As Integer = 0)
        FormsListView.Items.Clear()
        Dim item As ListViewItem = Nothing
        For Each f In TextHelpers.CurrentLabData.Data.forms.ToList()

            item = FormsListView.Items.Add("")
            item.Tag = f
            ' A designer open on this form moves to its new item, so the form stays locked.
            Dim openItem = _openDesigners.Keys.FirstOrDefault(Function(k) k.Tag Is f)
            If openItem IsNot Nothing Then
                ' Dictionary keys are the old ListViewItem objects that Clear removed, so the
                ' designer entry is copied to the new item before the old key is dropped;
                ' otherwise the form would become editable while its designer is open.
                _openDesigners.Add(item, _openDesigners(openItem))
                _openDesigners.Remove(openItem)
            End If

            ' Column 0 is the item text itself, so only the remaining columns get an empty
            ' subitem. With 3 columns this adds 2, which gives FillFormItem valid indices 1 and 2
            ' to write to.
            For it As Integer = 1 To FormsListView.Columns.Count - 1
                item.SubItems.Add("")
            Next it

            FillFormItem(item, f, False)

            If formId = f.id Then
                item.EnsureVisible()
                item.Selected = True
            End If

        Next f

        AdjustListColumns(FormsListView)
        ' Clear dropped any previous selection, so the edit fields and buttons are recomputed from
        ' whatever row the loop selected.
        UpdateFormSelectionState()
    End Sub

    Private Sub UpdateFormSelectionState()
        ' Cleared first so that with no selection, later save, delete and category handlers see
        ' Nothing rather than a stale row.
        _checkedItem = Nothing

        If FormsListView.SelectedItems.Count = 0 Then
            Me.EighthGroupBox.Enabled = False
            Me.FormDesignGroup.Enabled = False
            Me.DeleteFormButton.Enabled = False
            Me.ButtonFormEdit.Enabled = False
            FormDesignerView.Enabled = False
            FormDesignerView.Project = Nothing
        Else
            ' Only the first selected row drives the edit fields.
            Dim f = CType(FormsListView.SelectedItems.Item(0).Tag, LabEngine.form)
            Me.FormNameTextBox.Text = f.name
            Me.FormDescriptionTextBox.Text = f.description

            _checkedItem = FormsListView.SelectedItems(0)
            UpdateFormButtons(_checkedItem)

            ' The preview gets a project freshly deserialized from the form's stored bytes on each
            ' selection change.
            FormDesignerView.Project = LoadFormProject()
            ' SyncCategoryChecks reads _checkedItem, so it must run after _checkedItem is assigned
            ' above.
            SyncCategoryChecks()
        End If
    End Sub

    'when a form is selected
    Private Sub UpdateFormButtons(currentForm As ListViewItem)
        Dim selForm = CType(currentForm.Tag, LabEngine.form)

        ' A form with an open designer window is read-only in this page.
        Dim isEditable = Not _openDesigners.ContainsKey(currentForm)
        EighthGroupBox.Enabled = isEditable
        FormDesignGroup.Enabled = isEditable

        ' Deleting is allowed only when the form is editable and no test references its id.
        DeleteFormButton.Enabled = isEditable And Not TextHelpers.CurrentLabData.Data.tests.Where(Function(t) t.formId = selForm.id).Any()
        ' Stays enabled even while a designer is open, because OpenFormDesigner then just focuses
        ' that window.
        ButtonFormEdit.Enabled = True

        FormDesignerView.Enabled = isEditable
    End Sub

    Private Sub FillFormItem(item As ListViewItem, f As LabEngine.form, Optional refreshListview As Boolean = False)
        'control data
        item.Checked = f.active
        'texts
        item.Text = f.name
        ' Subitems are addressed by column header index, which matches the empty subitems
        ' ReloadForms created.
        item.SubItems(EighthColumnHeader.Index).Text = GetOperatorName(f.operatorId)
        item.SubItems(CategoryColumnHeader.Index).Text = f.forms_categories.name
        'refresh if necessary
        If refreshListview Then Me.AdjustListColumns(FormsListView)
    End Sub

    Private Function GetOperatorName(operatorId As Integer) As String
        ' Uses the first label of the Name type; First throws if no such label exists.
        Dim labelId As Integer = TextHelpers.CurrentLabData.GetLabelsByType(PredefinedFieldTypes.Name).First().id
        ' Each Single throws unless exactly one operator matches the id and exactly one of its
        ' labels matches labelId.
        Return TextHelpers.CurrentLabData.Data.operators.Where(Function(o) o.id = operatorId).Single().operators_labels.Where(Function(ol) ol.labelId = labelId).Single().value
    End Function

    Private Sub SaveFormDetails()
        If _checkedItem IsNot Nothing Then
            Dim f = CType(_checkedItem.Tag, LabEngine.form)
            f.name = Me.FormNameTextBox.Text
            f.description = Me.FormDescriptionTextBox.Text
            FillFormItem(_checkedItem, f, False)
            TextHelpers.CurrentLabData.Data.SaveChanges()
        End If
    End Sub

    Private Sub OpenFormDesigner()
        If _checkedItem Is Nothing Then Exit Sub

        ' A second request brings the existing window forward instead of opening a duplicate
        ' designer.
        If _openDesigners.ContainsKey(_checkedItem) Then
            _openDesigners(_checkedItem).Focus()
            Exit Sub
        End If

        Dim selectedForm = CType(_checkedItem.Tag, LabEngine.form)
        ' Name and description are copied into the project and reserialized into form.data, so the
        ' designer starts with metadata matching the row; this writes only the in-memory entity,
        ' with no SaveChanges here.
        Dim p As LabEngine.Project = LabEngine.Project.FromByteArray(TextHelpers.CurrentLabData, selectedForm.data, True, True)
        p.Name = selectedForm.name
        p.Description = selectedForm.description

        selectedForm.data = p.ToByteArray(True)

        Dim formMngr As FormFormDesigner = New FormFormDesigner()
        formMngr.Text = My.Resources.Form__varFormDesigner & p.Name
        formMngr.Form = selectedForm

        ' Registered before UpdateFormButtons so that call sees the form as locked.
        _openDesigners.Add(_checkedItem, formMngr)

        AddHandler formMngr.FormClosing, AddressOf HandleDesignerFormClosing
        AddHandler formMngr.FormSaved, AddressOf HandleDesignerSave
        formMngr.Show()

        UpdateFormButtons(_checkedItem)
    End Sub

    ''' <summary>
    ''' Assumes _checkedItem is set; it is only called from the non-empty branch of
    ''' UpdateFormSelectionState.
    ''' </summary>
    Private Function LoadFormProject() As LabEngine.Project
        Dim selectedForm = CType(_checkedItem.Tag, LabEngine.form)
        Return LabEngine.Project.FromByteArray(TextHelpers.CurrentLabData, selectedForm.data, True, True)
    End Function

    Private Sub AddForm(sender As System.Object, e As System.EventArgs) Handles AddFormButton.Click
        _checkedItem = Nothing
        Dim f As New LabEngine.form
        f.name = My.Resources.Form__varForm
        f.guid = Guid.NewGuid.ToString
        f.operatorId = _currentOperator.id
        ' Takes the first category; this throws if none exist, which is why the delete button
        ' requires more than one category.
        f.categoryId = TextHelpers.CurrentLabData.Data.forms_categories.First.id
        f.active = True

        ' Works on a clone of the template project, then stamps it with the form's name, author
        ' and creation time.
        Dim p As LabEngine.Project = CType(LabEngine.Project.GetTemplateProject(TextHelpers.CurrentLabData).Clone(), LabEngine.Project)
        p.Name = f.name
        p.Description = f.description
        p.Author = GetOperatorName(f.operatorId)
        p.CreationDate = Now()
        f.data = p.ToByteArray(True)

        TextHelpers.CurrentLabData.Data.forms.Add(f)
        Dim saved = TextHelpers.CurrentLabData.Data.SaveChanges()

        ' f.id is read after SaveChanges so the new row can be selected after the reload.
        ReloadForms(f.id)
    End Sub

    Private Sub OnOpenDesignerClick(sender As System.Object, e As System.EventArgs) Handles ButtonFormEdit.Click
        OpenFormDesigner()
    End Sub

    Private Sub OnDeleteFormClick(sender As Object, e As System.EventArgs) Handles DeleteFormButton.Click
        ' Relies on _checkedItem; the button is only enabled while an editable, test-free form is
        ' selected.
        Dim f = CType(_checkedItem.Tag, LabEngine.form)
        Dim l = TextHelpers.CurrentLabData.Data.forms.Remove(f)
        Dim saved = TextHelpers.CurrentLabData.Data.SaveChanges()
        ReloadForms()
    End Sub

    Private Sub InitializeCategoriesGroup()
        DeleteCategoryButton.Enabled = False
        AddHandler CategoriesListView.SelectedIndexChanged, AddressOf HandleCategorySelected
        AddHandler CategoriesListView.ItemChecked, AddressOf OnCategoryItemChecked
        AddHandler CategoryNameBox.TextChanged, AddressOf HandleCategoryNameChanged
    End Sub

#End Region

#Region "Categories Group"

    ''' <summary>
    ''' formsId is compared with category ids and selects that category after the checks are synced.
    ''' SyncCategoryChecks resets _isLoading to False.
    ''' </summary>
    Private Sub ReloadCategories(Optional formsId As Integer = 0)
        CategoriesListView.Items.Clear()
        _isLoading = True
        Dim li As ListViewItem = Nothing, selectedLi As ListViewItem = Nothing

        For Each f In TextHelpers.CurrentLabData.Data.forms_categories.ToList()

            li = CategoriesListView.Items.Add("")
            li.Tag = f

            FillCategoryItem(li, f)

            If formsId = f.id Then selectedLi = li

        Next f

        AdjustListColumns(CategoriesListView)

        UpdateCategorySelectionState()
        SyncCategoryChecks()

        If selectedLi IsNot Nothing Then
            selectedLi.EnsureVisible()
            selectedLi.Selected = True
        End If
    End Sub

    Private Sub UpdateCategorySelectionState()
        _selectedCategoryItem = Nothing

        If CategoriesListView.SelectedItems.Count = 0 Then
            CategoryGroup.Enabled = False
            DeleteCategoryButton.Enabled = False
        Else
            CategoryGroup.Enabled = True
            ' Keeps at least one category; UpdateDeleteCategoryButton may disable the button
            ' further.
            DeleteCategoryButton.Enabled = TextHelpers.CurrentLabData.Data.forms_categories.Count > 1 'keep at least one category
            Dim c = CType(CategoriesListView.SelectedItems.Item(0).Tag, forms_categories)
            Me.CategoryNameBox.Text = c.name
            UpdateDeleteCategoryButton(c.id)

            _selectedCategoryItem = CategoriesListView.SelectedItems(0)
        End If
    End Sub

    Private Sub FillCategoryItem(item As ListViewItem, f As forms_categories, Optional refreshListview As Boolean = False)
        'texts
        item.Text = f.name

        ' When a form is selected, the whole forms list is rebuilt so its category column picks up
        ' the new name. The reload moves focus, so the name box's caret and selection are saved
        ' and restored.
        If _checkedItem IsNot Nothing Then
            Dim pos As Integer = CategoryNameBox.SelectionStart
            Dim le As Integer = CategoryNameBox.SelectionLength
            ReloadForms(CType(_checkedItem.Tag, LabEngine.form).id)
            CategoryNameBox.Focus()
            CategoryNameBox.SelectionStart = pos
            CategoryNameBox.SelectionLength = le
        End If
    End Sub

    Private Sub SaveCategoryName()
        If _selectedCategoryItem IsNot Nothing Then
            Dim c = CType(_selectedCategoryItem.Tag, LabEngine.forms_categories)
            c.name = CategoryNameBox.Text
            ' Only the category row is updated here; form rows keep the old name until the next
            ' reload.
            _selectedCategoryItem.Text = c.name
            TextHelpers.CurrentLabData.Data.SaveChanges()
        End If
    End Sub

    ''' <summary>
    ''' Checks exactly the category of the selected form. With no form selected, categoryId stays 0
    ''' and no category matches unless one has id 0.
    ''' </summary>
    Private Sub SyncCategoryChecks()
        Dim categoryId As Integer = 0

        If _checkedItem IsNot Nothing Then
            categoryId = CType(_checkedItem.Tag, LabEngine.form).categoryId
        End If

        ' Setting Checked raises ItemChecked, and _isLoading makes OnCategoryItemChecked ignore
        ' these programmatic changes.
        _isLoading = True
        Dim li As ListViewItem
        For Each li In CategoriesListView.Items
            li.Checked = CType(li.Tag, LabEngine.forms_categories).id = categoryId

            If li.Checked Then
                li.Selected = True
                li.EnsureVisible()
            End If
        Next
        _isLoading = False
        UpdateDeleteCategoryButton(categoryId)
    End Sub

    ''' <summary>
    ''' Can only disable the button, never enable it. For example, if it is enabled and 3 forms use
    ''' the category, the count is 3 and the button turns off.
    ''' </summary>
    Private Sub UpdateDeleteCategoryButton(categoryId As Integer)
        Dim count As Integer = 0
        If DeleteCategoryButton.Enabled Then
            count = TextHelpers.CurrentLabData.Data.forms.Where(Function(f) f.categoryId = categoryId).Count()
            If count > 0 Then DeleteCategoryButton.Enabled = False
        End If
    End Sub

    'when a category form is checked
    Private Sub OnCategoryItemChecked(sender As System.Object, e As System.Windows.Forms.ItemCheckedEventArgs)
        If _isLoading Then Exit Sub

        ' Unchecking is ignored. Checking another category reassigns the form, then
        ' SyncCategoryChecks unchecks the old one, so the checks behave like radio buttons.
        If e.Item.Checked = False Then Exit Sub

        Dim f = CType(_checkedItem.Tag, LabEngine.form)
        f.categoryId = CType(e.Item.Tag, LabEngine.forms_categories).id
        TextHelpers.CurrentLabData.Data.SaveChanges()

        FillFormItem(_checkedItem, f)
        SyncCategoryChecks()
    End Sub

    Private Sub AddCategory(sender As Object, e As System.EventArgs) Handles AddCategoryButton.Click
        Dim c As New LabEngine.forms_categories
        c.name = My.Resources.Form__varForm
        Dim nc = TextHelpers.CurrentLabData.Data.forms_categories.Add(c)
        ' This first save assigns c.id, which the privilege rows below reference.
        Dim saved = TextHelpers.CurrentLabData.Data.SaveChanges()

        ' Creates one row per privilege and operator type pair, with value True only for the
        ' current operator's type. For example, 4 privileges and 3 types give 12 rows, 4 of them
        ' True.
        For Each op In TextHelpers.CurrentLabData.Data.operators_privileges.ToList()
            For Each ot In TextHelpers.CurrentLabData.Data.operators_types.ToList()
                Dim pofc As New op_privileges_frm_categories
                pofc.categoryId = c.id
                pofc.operatorTypeId = ot.id
                pofc.privilegeId = op.id
                pofc.value = (ot.id = _currentOperator.operators_types.id)
                TextHelpers.CurrentLabData.Data.op_privileges_frm_categories.Add(pofc)
            Next ot
        Next op

        saved = TextHelpers.CurrentLabData.Data.SaveChanges()
        ReloadCategories(c.id)
    End Sub

#End Region

End Class
End Namespace
