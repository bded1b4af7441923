' Manages the key/value extras attached to items selected in the designer, and loads a form or
' project into the designer window. RefreshItemList rebuilds ItemList from Designer.SelectedItems.
' FindOrAddListItem merges extras that share a key into one row, and that row's Tag lists every
' extra together with its owning item. Adding and removing extras go through that Tag or the
' selection, mark the project as changed, and rebuild the list. Setting Form decodes the form's
' data into a Project, and setting Project connects the designer, printer, handlers and window
' state to it.
Imports LabEngine
Namespace LabAdmin
Partial Public Class FormFormDesigner
    Inherits System.Windows.Forms.Form

    Friend WithEvents FieldTypesMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HorizontalSpacingMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalMakeEqualMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalIncreaseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalDecreaseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalRemoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalSpacingMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalMakeEqualMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalIncreaseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalDecreaseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalRemoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Separator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ValueColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents Separator12 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Gibt an oder legt fest, ob das Form als Vorlage verwendet wird.
    ''' Für eine Vorlage wird das übergebene Project-Objekt kopiert und Neue Guids erstellt.
    ''' </summary>
    Public Property IsTemplate As Boolean

#Region "Extras"
    ''' <summary>
    ''' A row can stand for extras of several items that share a key, so each entry in its Tag is
    ''' removed from its own owner. With no row selected, nothing changes and HasChanged stays
    ''' untouched.
    ''' </summary>
    Private Sub RemoveSelectedExtras()
        If ItemList.SelectedItems.Count > 0 Then
            For Each lvi As ListViewItem In ItemList.SelectedItems
                For Each ba As BaseItemExtra In CType(lvi.Tag, List(Of BaseItemExtra))
                    ba.BaseItem.Extras.Remove(ba.Extra)
                Next
            Next
            RefreshItemList()
            Designer.Project.HasChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Adds one new Extra to each selected designer item. After the refresh, new extras with equal
    ''' keys appear as a single row.
    ''' </summary>
    Private Sub AddExtrasToSelection()
        If Designer.SelectedItems.Count > 0 Then
            For Each bi As BaseItem In Designer.SelectedItems
                Dim s As New BaseItem.Extra()
                bi.Extras.Add(s)
            Next
            RefreshItemList()
            Designer.Project.HasChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Listet die Extras auf
    ''' </summary>
    Private Sub RefreshItemList()
        ' Clearing first restarts the grouping by key, so rows are not duplicated across
        ' refreshes.
        ItemList.Items.Clear()
        If Designer.SelectedItems.Count > 0 Then
            For Each bi As BaseItem In Designer.SelectedItems
                For Each baEx As BaseItem.Extra In bi.Extras
                    FindOrAddListItem(baEx, bi)
                Next
            Next
            ' The list and the add button (ButtonExtraAdd) are usable only while at least one item
            ' is selected.
            ItemList.Enabled = True
            ButtonExtraAdd.Enabled = True
        Else
            ItemList.Enabled = False
            ButtonExtraAdd.Enabled = False
        End If
        ' Resizing runs after the rows are filled, so column widths fit the current keys and
        ' values.
        ItemList.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    ''' <summary>
    ''' Sucht den Listeneintrag mit dem Schlüssel des Extras oder fügt ihn hinzu
    ''' </summary>
    ''' <param name="ex">Das Extra</param>
    ''' <param name="it">Das Item, zu dem das Extra gehört</param>
    ''' <returns>Das AdvancedListViewItem</returns>
    Private Function FindOrAddListItem(ByVal ex As BaseItem.Extra, ByVal it As BaseItem) As LabEngine.AdvancedListView.AdvancedListViewItem
        ' Rows are matched by the text of their first cell, which is the extra's key. Example: two
        ' selected items each have an extra with key "A". The first call creates a row, and the
        ' second finds it and appends, so Tag holds two entries. The row still shows only the
        ' first extra's value.
        For Each lvi As ListViewItem In ItemList.Items
            If lvi.SubItems(0).Text = ex.Key Then
                CType(lvi.Tag, List(Of BaseItemExtra)).Add(New BaseItemExtra(ex, it))
                ' Rows created by this method are AdvancedListViewItem, and RefreshItemList clears
                ' the list before calling it, so the cast matches those rows.
                Return DirectCast(lvi, LabEngine.AdvancedListView.AdvancedListViewItem)
            End If
        Next
        'es wurde kein Eintrag gefunden
        Dim AdvItem As New LabEngine.AdvancedListView.AdvancedListViewItem(ex.Key, LabEngine.AdvancedListView.SubItemEditMode.StringEdit)
        AdvItem.SubItems.Add(New LabEngine.AdvancedListView.AdvancedListViewSubItem(ex.Value, LabEngine.AdvancedListView.SubItemEditMode.StringEdit, False))
        ' The Tag list is what RemoveSelectedExtras iterates, so every grouped extra must be
        ' recorded here.
        AdvItem.Tag = New List(Of BaseItemExtra) From {New BaseItemExtra(ex, it)}
        ItemList.Items.Add(AdvItem)
        Return AdvItem
    End Function

#End Region

#Region "Destruktoren"
    Private Sub HandleFormClosing(
                ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                Handles Me.FormClosing
        ' The search/replace window is closed before the save prompt, so it does not outlive the
        ' designer.
        If _searchReplace IsNot Nothing Then _searchReplace.Close()
        SaveWindowLayout()
        ' The argument is False only when Windows is shutting down. Cancel keeps the window open
        ' and reports Cancel to the caller; any other answer closes it with OK.
        If ConfirmSaveChanges(Not e.CloseReason = CloseReason.WindowsShutDown) = DialogResult.Cancel Then
            e.Cancel = True
            DialogResult = DialogResult.Cancel
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Setting Form stores it, disables New and Button07, relabels several commands, and then
    ''' builds the designer project from the form's data bytes. The getter returns only the stored
    ''' form, so edits to Project are not written back into it.
    ''' </summary>
    Public Property Form() As LabEngine.form
        Set(ByVal value As LabEngine.form)
            _form = value
            NewMenuItem.Enabled = False
            SaveAsMenuItem.Text = EncodedStrings.ReadString(13116)
            OpenMenuItem.Text = EncodedStrings.ReadString(13135)
            Button07.Enabled = False
            Button10.ToolTipText = EncodedStrings.ReadString(13154)
            Button08.Text = EncodedStrings.ReadString(13167)
            ' Assigning Project wires the designer, printer, auto-save timer, menus and title to
            ' the loaded project.
            Project = LabEngine.Project.FromByteArray(TextHelpers.CurrentLabData, _form.data, True, True)
        End Set
        Get
            Return _form
        End Get
    End Property
    Public Property ProjectFileName As String

    Public Property Project As LabEngine.Project
        Get
            Return Designer.Project
        End Get
        Set(value As LabEngine.Project)
            Designer.Project = value
            ' These subscriptions let the window react to project and settings changes.
            AddHandler value.ProjectChanged, AddressOf HandleProjectPropertyChanged
            AddHandler value.Settings.PropertyChanged, AddressOf HandleSettingsPropertyChanged
            ' The printer receives the same project instance the designer now holds.
            _projectPrinter.Project = Designer.Project
            ' Each assignment then restarts the field tree timer and refreshes the property grid,
            ' commands, view menu checks and title for the new project.
            RestartFieldTreeTimer()
            Designer.Focus()
            RefreshPropertyGridAndCommands()
            UpdateViewMenuChecks()
            UpdateTitle()
        End Set
    End Property

End Class
End Namespace
