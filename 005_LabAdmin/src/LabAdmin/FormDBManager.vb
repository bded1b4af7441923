' Builds an administration window whose constructor loads the main settings from the application
' folder and, when the language is French, switches culture before the designer builds the
' controls. The client section fills an editable list view from the clients in
' TextHelpers.CurrentLabData.Data. BuildClientColumns makes one column per label of the first
' client, and LoadClients adds one row per client with one cell per label. UpdateClientButtons
' then matches the delete button, the label group box and _selectedClientItem to the current
' selection. ConfigureClientsList wires the selection and cell-edit handlers, so selection
' changes, including the one LoadClients makes for selectedClientId, reach HandleClientSelected.
Imports System.IO
Imports System.Threading

Imports LabEngine

Namespace LabAdmin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FormDBManager
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents so that Handles clauses elsewhere in the partial class
    ''' can bind to its events.
    ''' </summary>
    Friend WithEvents TabControlMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPageOperators As System.Windows.Forms.TabPage
    Friend WithEvents TabPageClients As System.Windows.Forms.TabPage
    Friend WithEvents ButtonOperatorDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonOperatorAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewOperators As LabEngine.AdvancedListView
    Friend WithEvents GroupBoxOperatorLabels As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxOperatorLabelProperties As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxOperatorLabelValue As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOperatorLabelName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButtonOperatorLabelDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonOperatorLabelAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewOperatorLabels As LabEngine.AdvancedListView
    Friend WithEvents ColumnLabelName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnLabelValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBoxOperatorTypes As System.Windows.Forms.GroupBox
    Friend WithEvents ListViewOperatorTypes As LabEngine.AdvancedListView
    Friend WithEvents ColumnOperatorTypeTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonOperatorTypeDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonOperatorTypeAdd As System.Windows.Forms.Button
    Friend WithEvents TabPageForms As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxOperatorTypeProperties As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxOperatorTypeTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPageOperatorsPrivileges As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxClientLabels As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxClientLabelProperties As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxClientLabelValue As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxClientLabelName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonClientLabelDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonClientLabelAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewClientLabels As LabEngine.AdvancedListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonClientDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonClientAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewClients As LabEngine.AdvancedListView
    Friend WithEvents ButtonFormDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonFormAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewForms As LabEngine.AdvancedListView
    Friend WithEvents ColumnFormsName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnFormsCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnFormsOperator As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBoxFormProperties As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxFormDescription As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFormName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FormDesignerPreview As LabEngine.FormDesigner
    Friend WithEvents GroupBoxFormCategories As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxFormCategoriesProperties As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxFormCategoryName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonFormCategoryDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonFormCategoryAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewFormCategories As LabEngine.AdvancedListView
    Friend WithEvents ColumnFormsCategoriesName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonFormEdit As System.Windows.Forms.Button
    Friend WithEvents MenuStripMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditFormTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripLabels As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ComboBoxClientLabelType As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonClientLabelTypeEdit As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStripLabelTypes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboBoxOperatorLabelType As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOperatorLabelTypeEdit As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportFormsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListViewPrivileges As LabEngine.AdvancedListView
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ListViewPrivilegesOperatorTypes As LabEngine.AdvancedListView
    Friend WithEvents ButtonPrivilegesDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonPrivilegesAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewPrivilegesFormCategories As LabEngine.AdvancedListView
    Friend WithEvents GroupBoxPrivilegeProperties As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxPrivilegeName As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImportFormsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormHeaderCtrl As LabEngine.FormHeader
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdateClientsTestsFormsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBoxClientsFilter As System.Windows.Forms.TextBox

#Region "Declarations"
    ''' <summary>
    ''' Set by UpdateClientButtons to the first selected client row, or to Nothing when no row is
    ''' selected.
    ''' </summary>
    Private _selectedClientItem As ListViewItem
    Private _selectedLabelItem2 As ListViewItem
    Private _selectedOperatorItem As ListViewItem
    Private _selectedLabelItem As ListViewItem
    Private _selectedOperatorTypeItem As ListViewItem
    Private _privilegesOperatorTypeItem As ListViewItem
    Private _privilegesCategoryItem As ListViewItem
    Private _selectedPrivilegeItem As ListViewItem
    Private _checkedItem As ListViewItem
    Private _selectedCategoryItem As ListViewItem
    Dim _currentOperator As [operator]
    Private _isLoading As Boolean
    Private _isClosing As Boolean
    Private _watermarkAlpha As Integer = 128
    Private _workerThread As Thread
    Private Const PreviewKeyword As String = "Preview"
    Private _isLoadingPrivileges As Boolean = True
    Private _openDesigners As New Dictionary(Of ListViewItem, FormFormDesigner)
    Private _refreshTimer As Threading.Timer
    ''' <summary>
    ''' Holds the settings read in the constructor, and stays Nothing when that read gives no
    ''' result, so code that reads it has to allow for Nothing.
    ''' </summary>
    Private _currentSettings As MainSettings
#End Region

    Public Sub New()

        ' MainSettings.Load reads the file named by Settings.MainSettingsFile in the executable's
        ' folder, and the code below treats a Nothing result as a failed load.
        _currentSettings = MainSettings.Load(IO.Path.Combine(My.Application.Info.DirectoryPath, [Settings].MainSettingsFile))
        If _currentSettings Is Nothing Then
            ' The splash screen is hidden before the message box is shown, so the error is not
            ' left behind it.
            If My.Application.SplashScreen IsNot Nothing Then
                My.Application.SplashScreen.Hide()
            End If
            ' After this error the constructor still goes on to InitializeComponent with
            ' _currentSettings left as Nothing, so the window is still built.
            MsgBox(Prompt:=[Resources].SettingsNotImportedError, Buttons:=MsgBoxStyle.Critical)
        Else
            ' Only French changes anything here, and any other language keeps the culture the
            ' process started with. Both culture and UI culture are set before
            ' InitializeComponent, so the controls created there already run under fr-FR.
            Select Case _currentSettings.Language
                Case [Language].French
                    My.Application.ChangeCulture("fr-FR")
                    My.Application.ChangeUICulture("fr-FR")
            End Select
        End If

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub ConfigureClientsList()
        ' The delete button and the label group start disabled until a row is selected, and
        ' UpdateClientButtons turns them back on.
        DeleteClientButton.Enabled = False
        FifthGroupBox.Enabled = False
        ' AddHandler adds to any handlers already attached, so calling this method a second time
        ' would make each handler run twice per event.
        AddHandler ClientList.SelectedIndexChanged, AddressOf HandleClientSelected
        AddHandler ClientList.SubItemChanged, AddressOf HandleSubItemEdited
        ' Cells are edited as plain text, and each edit raises SubItemChanged, which goes to
        ' HandleSubItemEdited.
        ClientList.EnableSubItemEdit(True, AdvancedListView.SubItemEditMode.Text) = True
    End Sub

    Private Sub LoadClients(Optional ByVal selectedClientId As Integer = 0)
        ' SuspendLayout and ResumeLayout wrap the rebuild so the list lays out once instead of
        ' once for each added row.
        ClientList.SuspendLayout()
        ' Clear removes both the items and the columns, so the columns have to be rebuilt before
        ' rows are added.
        ClientList.Clear()
        BuildClientColumns()
        Dim item As AdvancedListView.AdvancedListViewItem = Nothing
        ' ToList takes a snapshot of the clients, so the loop walks a fixed list, and each row's
        ' Tag keeps its client object for the handlers.
        For Each currentClient As client In TextHelpers.CurrentLabData.Data.clients.ToList()
            item = DirectCast(ClientList.Items.Add(New AdvancedListView.AdvancedListViewItem("", AdvancedListView.SubItemEditMode.Text)), AdvancedListView.AdvancedListViewItem)
            item.Tag = currentClient
            Dim isFirst As Boolean = True
            ' Cells are ordered by GetLabelId, while headers come from the first client's labels
            ' ordered by GetLabelId. Cell n lines up with column n only when every client has
            ' the same labels in the same order. A client with no labels gets a row with empty
            ' text and no cells.
            For Each clientLabel As clients_labels In currentClient.clients_labels.OrderBy(New Func(Of clients_labels, Integer)(AddressOf GetLabelId))
                If isFirst Then
                    ' The first label becomes the row's own text, which is sub-item 0, so its
                    ' clients_labels is stored on SubItems(0).Tag. Later labels are added as extra
                    ' cells, each tagged with its own clients_labels.
                    item.Text = clientLabel.value
                    item.SubItems(0).Tag = clientLabel
                    isFirst = False
                Else
                    item.SubItems.Add(New AdvancedListView.AdvancedListViewSubItem(clientLabel.value, AdvancedListView.SubItemEditMode.Text, False)).Tag = clientLabel
                End If
            Next
            ' Selecting the row raises SelectedIndexChanged and so runs HandleClientSelected.
            If selectedClientId = currentClient.id Then
                item.EnsureVisible()
                item.Selected = True
            End If
        Next
        ClientList.ResumeLayout()
        ' Columns are sized only after layout resumes, and button state then follows whatever
        ' selection the loop made.
        AdjustListColumns(ClientList)
        UpdateClientButtons()
    End Sub

    Private Sub BuildClientColumns()
        ClientList.Columns.Clear()
        ' The Count check keeps First from throwing when there are no clients, and in that case
        ' the list ends up with no columns.
        If TextHelpers.CurrentLabData.Data.clients.Count() > 0 Then
            For Each clientLabel As clients_labels In TextHelpers.CurrentLabData.Data.clients.First().clients_labels.OrderBy(New Func(Of clients_labels, Integer)(AddressOf GetLabelId))
                ' The header shows the label name and the column Tag holds its labelId. For
                ' example, a first client whose labels have ids 5 and 2 gives two columns, tagged
                ' 2 then 5.
                ClientList.Columns.Add(clientLabel.label.name).Tag = clientLabel.labelId
            Next
        End If
    End Sub

    ''' <summary>
    ''' With nothing selected, the label group and delete button are disabled and the tracked client
    ''' is cleared.
    ''' </summary>
    Private Sub UpdateClientButtons()
        If ClientList.SelectedItems.Count = 0 Then
            FifthGroupBox.Enabled = False
            DeleteClientButton.Enabled = False
            _selectedClientItem = Nothing
        Else
            FifthGroupBox.Enabled = True
            ' Delete stays disabled when the list has a single client, for example one row gives
            ' False and two give True.
            DeleteClientButton.Enabled = ClientList.Items.Count > 1
            ' Only the first selected row is tracked, so with several rows selected the others are
            ' ignored here.
            _selectedClientItem = ClientList.SelectedItems(0)
            ' LoadClientLabelList runs on every call that finds a selection, including each selection
            ' change.
            LoadClientLabelList(0, False)
        End If
    End Sub

End Class
End Namespace
