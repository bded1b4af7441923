' A designer-backed part of the FormDBManager window that declares many of its controls and
' handles loading and closing. Loading exits the application when no settings are present;
' otherwise it disables the form, seeds the database and wires Click and tab-change handlers.
' Closing works through the open form designers one at a time and cancels the whole close if any
' designer reports Cancel. Window state is saved only after every designer has closed.
Namespace LabAdmin
Partial Class FormDBManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields are declared WithEvents so Handles clauses can bind to them; the Load handler also
    ''' attaches Click handlers with AddHandler to several of these menu items and to
    ''' PrivilegeNameTextBox.
    ''' </summary>
    Friend WithEvents FileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditFormTemplateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ClientLabelTypeLabel As System.Windows.Forms.Label
    Friend WithEvents LabelTypesContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditDeleteSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents OperatorLabelTypeLabel As System.Windows.Forms.Label
    Friend WithEvents ExportSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportFormsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrivilegesListView As LabEngine.AdvancedListView
    Friend WithEvents PrivilegesLabel13 As System.Windows.Forms.Label
    Friend WithEvents PrivilegesLabel12 As System.Windows.Forms.Label
    Friend WithEvents PrivilegesLabel11 As System.Windows.Forms.Label
    Friend WithEvents OperatorTypesListView As LabEngine.AdvancedListView
    Friend WithEvents DeletePrivilegeButton As System.Windows.Forms.Button
    Friend WithEvents PrivilegesAddButton As System.Windows.Forms.Button
    Friend WithEvents FormCategoriesListView As LabEngine.AdvancedListView
    Friend WithEvents PrivilegeEditGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PrivilegeNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrivilegeNameLabel As System.Windows.Forms.Label
    Friend WithEvents PrivilegesColumn5Header As System.Windows.Forms.ColumnHeader
    Friend WithEvents PrivilegesColumn3Header As System.Windows.Forms.ColumnHeader
    Friend WithEvents PrivilegesColumn4Header As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImportFormsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormHeaderControl As LabEngine.FormHeader
    Friend WithEvents ImportSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdateClientsTestsFormsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientsFilterTextBox As System.Windows.Forms.TextBox

    Private Sub ConfirmFormsClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With no settings, closing goes ahead with no cleanup and no window state saved, which
        ' matches Load exiting the application in that case.
        If _currentSettings IsNot Nothing Then
            FormHeaderControl.Stop()
            While _openDesigners.Count > 0
                ' Each pass takes the first entry's value, so the loop stops only once
                ' _openDesigners is empty or a designer reports Cancel.
                Dim designer As FormFormDesigner = _openDesigners.First().Value
                designer.Close()
                ' Pending window messages are processed before the designer's DialogResult is read
                ' below.
                System.Windows.Forms.Application.DoEvents()
                ' One Cancel aborts the whole close. For example, with three designers open where
                ' the second returns Cancel, the first is closed, the second and third stay open,
                ' this form stays open and SaveWindowState is skipped.
                If designer.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Return
                End If
            End While
            ' This is reached only after every open designer has closed without Cancel.
            SaveWindowState()
        End If
    End Sub

    Private Sub HandleFormLoad(sender As Object, e As System.EventArgs) Handles MyBase.Load
        If _currentSettings Is Nothing Then
            ' Application.Exit ends the message loop, and Return keeps the setup below from
            ' running without settings.
            System.Windows.Forms.Application.Exit()
            Return
        End If
        ' Input is disabled before the database is seeded.
        Me.Enabled = False
        SeedDatabase()
        ' Focus-style handlers are bound to the Click events of the text boxes rather than to
        ' their focus events.
        AddHandler NameTextBox.Click, AddressOf HandleNameFocus
        AddHandler ValueTextBox.Click, AddressOf HandleValueFocus
        AddHandler CategoryNameBox.Click, AddressOf HandleCategoryNameFocus
        AddHandler FormDescriptionTextBox.Click, AddressOf HandleFormDescriptionFocus
        AddHandler FormNameTextBox.Click, AddressOf HandleFormNameFocus
        AddHandler OperatorLabelNameTextBox.Click, AddressOf HandleOperatorLabelNameFocus
        AddHandler OperatorLabelValueTextBox.Click, AddressOf HandleOperatorLabelValueFocus
        AddHandler OperatorTypeTitleTextBox.Click, AddressOf HandleOperatorTypeTitleFocus
        AddHandler PrivilegeNameTextBox.Click, AddressOf HandlePrivilegeNameFocus
        ' Menu commands are wired here at load time instead of through Handles clauses.
        AddHandler ExitMenuItem.Click, AddressOf HandleCloseClick
        AddHandler AboutMenuItem.Click, AddressOf HandleHelpClick
        AddHandler EditFormTemplateMenuItem.Click, AddressOf HandleEditFormTemplateClick
        AddHandler ExportFormsMenuItem.Click, AddressOf HandleExportClick
        AddHandler ImportFormsMenuItem.Click, AddressOf HandleImportClick
        ' A tab change runs HandleTabChangedSaveWindow.
        AddHandler MainTabControl.SelectedIndexChanged, AddressOf HandleTabChangedSaveWindow
    End Sub
End Class
End Namespace
