Namespace LabAdmin
Partial Class FormDBManager
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDBManager))
        Me.MainTabControl = New System.Windows.Forms.TabControl()
        Me.SecondaryTabPage = New System.Windows.Forms.TabPage()
        Me.ClientsFilterTextBox = New System.Windows.Forms.TextBox()
        Me.FifthGroupBox = New System.Windows.Forms.GroupBox()
        Me.EditGroup = New System.Windows.Forms.GroupBox()
        Me.ClientLabelTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.AddButton2 = New System.Windows.Forms.Button()
        Me.ValueTextBox = New System.Windows.Forms.TextBox()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.ClientLabelTypeLabel = New System.Windows.Forms.Label()
        Me.QuaternaryLabel = New System.Windows.Forms.Label()
        Me.FifthLabel = New System.Windows.Forms.Label()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.EighthActionButton = New System.Windows.Forms.Button()
        Me.LabelList2 = New LabEngine.AdvancedListView()
        Me.QuaternaryColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FifthColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DeleteClientButton = New System.Windows.Forms.Button()
        Me.AddClientButton = New System.Windows.Forms.Button()
        Me.ClientList = New LabEngine.AdvancedListView()
        Me.PrimaryTabPage = New System.Windows.Forms.TabPage()
        Me.OperatorLabelsGroup = New System.Windows.Forms.GroupBox()
        Me.QuaternaryGroupBox = New System.Windows.Forms.GroupBox()
        Me.OperatorTypeTitleTextBox = New System.Windows.Forms.TextBox()
        Me.TertiaryLabel = New System.Windows.Forms.Label()
        Me.DeleteTypeButton = New System.Windows.Forms.Button()
        Me.AddOperatorTypeButton = New System.Windows.Forms.Button()
        Me.OperatorTypesListView2 = New LabEngine.AdvancedListView()
        Me.TertiaryColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.OperatorDetailsGroup = New System.Windows.Forms.GroupBox()
        Me.EditGroup2 = New System.Windows.Forms.GroupBox()
        Me.LabelTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.OperatorLabelTypeLabel = New System.Windows.Forms.Label()
        Me.OperatorLabelValueTextBox = New System.Windows.Forms.TextBox()
        Me.OperatorLabelNameTextBox = New System.Windows.Forms.TextBox()
        Me.PrimaryLabel = New System.Windows.Forms.Label()
        Me.SecondaryLabel = New System.Windows.Forms.Label()
        Me.DeleteButton2 = New System.Windows.Forms.Button()
        Me.FourthActionButton = New System.Windows.Forms.Button()
        Me.LabelList = New LabEngine.AdvancedListView()
        Me.PrimaryColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ValueColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DeleteOperatorButton = New System.Windows.Forms.Button()
        Me.AddOperatorButton = New System.Windows.Forms.Button()
        Me.OperatorsListView = New LabEngine.AdvancedListView()
        Me.TertiaryTabPage = New System.Windows.Forms.TabPage()
        Me.EighthGroupBox = New System.Windows.Forms.GroupBox()
        Me.CategoryGroup = New System.Windows.Forms.GroupBox()
        Me.CategoryNameBox = New System.Windows.Forms.TextBox()
        Me.EighthLabel = New System.Windows.Forms.Label()
        Me.DeleteCategoryButton = New System.Windows.Forms.Button()
        Me.AddCategoryButton = New System.Windows.Forms.Button()
        Me.CategoriesListView = New LabEngine.AdvancedListView()
        Me.NinthColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FormDesignGroup = New System.Windows.Forms.GroupBox()
        Me.FormDescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.FormNameTextBox = New System.Windows.Forms.TextBox()
        Me.SixthLabel = New System.Windows.Forms.Label()
        Me.SeventhLabel = New System.Windows.Forms.Label()
        Me.ButtonFormEdit = New System.Windows.Forms.Button()
        Me.DeleteFormButton = New System.Windows.Forms.Button()
        Me.AddFormButton = New System.Windows.Forms.Button()
        Me.FormDesignerView = New LabEngine.FormDesigner()
        Me.FormsListView = New LabEngine.AdvancedListView()
        Me.SixthColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CategoryColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.EighthColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.QuaternaryTabPage = New System.Windows.Forms.TabPage()
        Me.PrivilegeEditGroupBox = New System.Windows.Forms.GroupBox()
        Me.PrivilegeNameTextBox = New System.Windows.Forms.TextBox()
        Me.PrivilegeNameLabel = New System.Windows.Forms.Label()
        Me.PrivilegesListView = New LabEngine.AdvancedListView()
        Me.PrivilegesColumn5Header = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PrivilegesLabel13 = New System.Windows.Forms.Label()
        Me.PrivilegesLabel12 = New System.Windows.Forms.Label()
        Me.PrivilegesLabel11 = New System.Windows.Forms.Label()
        Me.OperatorTypesListView = New LabEngine.AdvancedListView()
        Me.PrivilegesColumn3Header = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DeletePrivilegeButton = New System.Windows.Forms.Button()
        Me.PrivilegesAddButton = New System.Windows.Forms.Button()
        Me.FormCategoriesListView = New LabEngine.AdvancedListView()
        Me.PrivilegesColumn4Header = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.MenuStripMain = New System.Windows.Forms.MenuStrip()
        Me.FileMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditFormTemplateMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportFormsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportFormsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.UpdateClientsTestsFormsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.LabelTypesContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.AddMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditDeleteSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormHeaderControl = New LabEngine.FormHeader()
        Me.MainTabControl.SuspendLayout()
        Me.SecondaryTabPage.SuspendLayout()
        Me.FifthGroupBox.SuspendLayout()
        Me.EditGroup.SuspendLayout()
        Me.PrimaryTabPage.SuspendLayout()
        Me.OperatorLabelsGroup.SuspendLayout()
        Me.QuaternaryGroupBox.SuspendLayout()
        Me.OperatorDetailsGroup.SuspendLayout()
        Me.EditGroup2.SuspendLayout()
        Me.TertiaryTabPage.SuspendLayout()
        Me.EighthGroupBox.SuspendLayout()
        Me.CategoryGroup.SuspendLayout()
        Me.FormDesignGroup.SuspendLayout()
        Me.QuaternaryTabPage.SuspendLayout()
        Me.PrivilegeEditGroupBox.SuspendLayout()
        Me.MenuStripMain.SuspendLayout()
        Me.LabelTypesContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTabControl
        '
        Me.MainTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTabControl.Controls.Add(Me.SecondaryTabPage)
        Me.MainTabControl.Controls.Add(Me.PrimaryTabPage)
        Me.MainTabControl.Controls.Add(Me.TertiaryTabPage)
        Me.MainTabControl.Controls.Add(Me.QuaternaryTabPage)
        Me.MainTabControl.Location = New System.Drawing.Point(14, 87)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(855, 526)
        Me.MainTabControl.TabIndex = 0
        '
        'SecondaryTabPage
        '
        Me.SecondaryTabPage.Controls.Add(Me.ClientsFilterTextBox)
        Me.SecondaryTabPage.Controls.Add(Me.FifthGroupBox)
        Me.SecondaryTabPage.Controls.Add(Me.DeleteClientButton)
        Me.SecondaryTabPage.Controls.Add(Me.AddClientButton)
        Me.SecondaryTabPage.Controls.Add(Me.ClientList)
        Me.SecondaryTabPage.Location = New System.Drawing.Point(4, 24)
        Me.SecondaryTabPage.Name = "SecondaryTabPage"
        Me.SecondaryTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SecondaryTabPage.Size = New System.Drawing.Size(847, 498)
        Me.SecondaryTabPage.TabIndex = 1
        Me.SecondaryTabPage.Text = "Esami e Dite di consegna"
        Me.SecondaryTabPage.UseVisualStyleBackColor = True
        '
        'ClientsFilterTextBox
        '
        Me.ClientsFilterTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClientsFilterTextBox.Location = New System.Drawing.Point(238, 469)
        Me.ClientsFilterTextBox.Name = "ClientsFilterTextBox"
        Me.ClientsFilterTextBox.Size = New System.Drawing.Size(108, 23)
        Me.ClientsFilterTextBox.TabIndex = 7
        '
        'FifthGroupBox
        '
        Me.FifthGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FifthGroupBox.Controls.Add(Me.EditGroup)
        Me.FifthGroupBox.Controls.Add(Me.DeleteButton)
        Me.FifthGroupBox.Controls.Add(Me.EighthActionButton)
        Me.FifthGroupBox.Controls.Add(Me.LabelList2)
        Me.FifthGroupBox.Location = New System.Drawing.Point(352, 6)
        Me.FifthGroupBox.Name = "FifthGroupBox"
        Me.FifthGroupBox.Size = New System.Drawing.Size(489, 457)
        Me.FifthGroupBox.TabIndex = 6
        Me.FifthGroupBox.TabStop = False
        Me.FifthGroupBox.Text = "Dita"
        '
        'EditGroup
        '
        Me.EditGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditGroup.Controls.Add(Me.ClientLabelTypeComboBox)
        Me.EditGroup.Controls.Add(Me.AddButton2)
        Me.EditGroup.Controls.Add(Me.ValueTextBox)
        Me.EditGroup.Controls.Add(Me.NameTextBox)
        Me.EditGroup.Controls.Add(Me.ClientLabelTypeLabel)
        Me.EditGroup.Controls.Add(Me.QuaternaryLabel)
        Me.EditGroup.Controls.Add(Me.FifthLabel)
        Me.EditGroup.Location = New System.Drawing.Point(270, 22)
        Me.EditGroup.Name = "EditGroup"
        Me.EditGroup.Padding = New System.Windows.Forms.Padding(6)
        Me.EditGroup.Size = New System.Drawing.Size(213, 180)
        Me.EditGroup.TabIndex = 12
        Me.EditGroup.TabStop = False
        Me.EditGroup.Text = "Dettaglio "
        '
        'ClientLabelTypeComboBox
        '
        Me.ClientLabelTypeComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClientLabelTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ClientLabelTypeComboBox.FormattingEnabled = True
        Me.ClientLabelTypeComboBox.Location = New System.Drawing.Point(9, 146)
        Me.ClientLabelTypeComboBox.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.ClientLabelTypeComboBox.Name = "ClientLabelTypeComboBox"
        Me.ClientLabelTypeComboBox.Size = New System.Drawing.Size(173, 23)
        Me.ClientLabelTypeComboBox.TabIndex = 20
        '
        'AddButton2
        '
        Me.AddButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddButton2.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.AddButton2.Location = New System.Drawing.Point(182, 145)
        Me.AddButton2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.AddButton2.Name = "AddButton2"
        Me.AddButton2.Size = New System.Drawing.Size(22, 25)
        Me.AddButton2.TabIndex = 18
        Me.AddButton2.Text = "+"
        Me.AddButton2.UseVisualStyleBackColor = True
        '
        'ValueTextBox
        '
        Me.ValueTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValueTextBox.Location = New System.Drawing.Point(9, 96)
        Me.ValueTextBox.Name = "ValueTextBox"
        Me.ValueTextBox.Size = New System.Drawing.Size(195, 23)
        Me.ValueTextBox.TabIndex = 1
        '
        'NameTextBox
        '
        Me.NameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameTextBox.Location = New System.Drawing.Point(9, 46)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(195, 23)
        Me.NameTextBox.TabIndex = 1
        '
        'ClientLabelTypeLabel
        '
        Me.ClientLabelTypeLabel.AutoSize = True
        Me.ClientLabelTypeLabel.Location = New System.Drawing.Point(9, 128)
        Me.ClientLabelTypeLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.ClientLabelTypeLabel.Name = "ClientLabelTypeLabel"
        Me.ClientLabelTypeLabel.Size = New System.Drawing.Size(33, 15)
        Me.ClientLabelTypeLabel.TabIndex = 0
        Me.ClientLabelTypeLabel.Text = "Note"
        '
        'QuaternaryLabel
        '
        Me.QuaternaryLabel.AutoSize = True
        Me.QuaternaryLabel.Location = New System.Drawing.Point(9, 78)
        Me.QuaternaryLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.QuaternaryLabel.Name = "QuaternaryLabel"
        Me.QuaternaryLabel.Size = New System.Drawing.Size(36, 15)
        Me.QuaternaryLabel.TabIndex = 0
        Me.QuaternaryLabel.Text = "Assay"
        '
        'FifthLabel
        '
        Me.FifthLabel.AutoSize = True
        Me.FifthLabel.Location = New System.Drawing.Point(9, 28)
        Me.FifthLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.FifthLabel.Name = "FifthLabel"
        Me.FifthLabel.Size = New System.Drawing.Size(39, 15)
        Me.FifthLabel.TabIndex = 0
        Me.FifthLabel.Text = "Offset"
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteButton.Location = New System.Drawing.Point(87, 428)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteButton.TabIndex = 10
        Me.DeleteButton.Text = "Remove"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'EighthActionButton
        '
        Me.EighthActionButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EighthActionButton.Location = New System.Drawing.Point(6, 428)
        Me.EighthActionButton.Name = "EighthActionButton"
        Me.EighthActionButton.Size = New System.Drawing.Size(75, 23)
        Me.EighthActionButton.TabIndex = 11
        Me.EighthActionButton.Text = "Add"
        Me.EighthActionButton.UseVisualStyleBackColor = True
        '
        'LabelList2
        '
        Me.LabelList2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelList2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.QuaternaryColumnHeader, Me.FifthColumnHeader})
        Me.LabelList2.FullRowSelect = True
        Me.LabelList2.GridLines = True
        Me.LabelList2.HideSelection = False
        Me.LabelList2.Location = New System.Drawing.Point(6, 22)
        Me.LabelList2.MultiSelect = False
        Me.LabelList2.Name = "LabelList2"
        Me.LabelList2.Size = New System.Drawing.Size(258, 400)
        Me.LabelList2.TabIndex = 9
        Me.LabelList2.UseCompatibleStateImageBehavior = False
        Me.LabelList2.View = System.Windows.Forms.View.Details
        '
        'QuaternaryColumnHeader
        '
        Me.QuaternaryColumnHeader.Text = "Offset"
        '
        'FifthColumnHeader
        '
        Me.FifthColumnHeader.Text = "Assay"
        '
        'DeleteClientButton
        '
        Me.DeleteClientButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteClientButton.Location = New System.Drawing.Point(87, 469)
        Me.DeleteClientButton.Name = "DeleteClientButton"
        Me.DeleteClientButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteClientButton.TabIndex = 5
        Me.DeleteClientButton.Text = "Remove"
        Me.DeleteClientButton.UseVisualStyleBackColor = True
        '
        'AddClientButton
        '
        Me.AddClientButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddClientButton.Location = New System.Drawing.Point(6, 469)
        Me.AddClientButton.Name = "AddClientButton"
        Me.AddClientButton.Size = New System.Drawing.Size(75, 23)
        Me.AddClientButton.TabIndex = 4
        Me.AddClientButton.Text = "Add"
        Me.AddClientButton.UseVisualStyleBackColor = True
        '
        'ClientList
        '
        Me.ClientList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClientList.FullRowSelect = True
        Me.ClientList.GridLines = True
        Me.ClientList.HideSelection = False
        Me.ClientList.Location = New System.Drawing.Point(6, 6)
        Me.ClientList.MultiSelect = False
        Me.ClientList.Name = "ClientList"
        Me.ClientList.Size = New System.Drawing.Size(340, 457)
        Me.ClientList.TabIndex = 3
        Me.ClientList.UseCompatibleStateImageBehavior = False
        Me.ClientList.View = System.Windows.Forms.View.Details
        '
        'PrimaryTabPage
        '
        Me.PrimaryTabPage.Controls.Add(Me.OperatorLabelsGroup)
        Me.PrimaryTabPage.Controls.Add(Me.OperatorDetailsGroup)
        Me.PrimaryTabPage.Controls.Add(Me.DeleteOperatorButton)
        Me.PrimaryTabPage.Controls.Add(Me.AddOperatorButton)
        Me.PrimaryTabPage.Controls.Add(Me.OperatorsListView)
        Me.PrimaryTabPage.Location = New System.Drawing.Point(4, 24)
        Me.PrimaryTabPage.Name = "PrimaryTabPage"
        Me.PrimaryTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.PrimaryTabPage.Size = New System.Drawing.Size(847, 498)
        Me.PrimaryTabPage.TabIndex = 0
        Me.PrimaryTabPage.Text = "Multiple - Legge"
        Me.PrimaryTabPage.UseVisualStyleBackColor = True
        '
        'OperatorLabelsGroup
        '
        Me.OperatorLabelsGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OperatorLabelsGroup.Controls.Add(Me.QuaternaryGroupBox)
        Me.OperatorLabelsGroup.Controls.Add(Me.DeleteTypeButton)
        Me.OperatorLabelsGroup.Controls.Add(Me.AddOperatorTypeButton)
        Me.OperatorLabelsGroup.Controls.Add(Me.OperatorTypesListView2)
        Me.OperatorLabelsGroup.Location = New System.Drawing.Point(352, 6)
        Me.OperatorLabelsGroup.Name = "OperatorLabelsGroup"
        Me.OperatorLabelsGroup.Size = New System.Drawing.Size(489, 217)
        Me.OperatorLabelsGroup.TabIndex = 4
        Me.OperatorLabelsGroup.TabStop = False
        Me.OperatorLabelsGroup.Text = "Legge"
        '
        'QuaternaryGroupBox
        '
        Me.QuaternaryGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QuaternaryGroupBox.Controls.Add(Me.OperatorTypeTitleTextBox)
        Me.QuaternaryGroupBox.Controls.Add(Me.TertiaryLabel)
        Me.QuaternaryGroupBox.Location = New System.Drawing.Point(270, 22)
        Me.QuaternaryGroupBox.Name = "QuaternaryGroupBox"
        Me.QuaternaryGroupBox.Padding = New System.Windows.Forms.Padding(6)
        Me.QuaternaryGroupBox.Size = New System.Drawing.Size(213, 81)
        Me.QuaternaryGroupBox.TabIndex = 14
        Me.QuaternaryGroupBox.TabStop = False
        Me.QuaternaryGroupBox.Text = "Dettaglio "
        '
        'OperatorTypeTitleTextBox
        '
        Me.OperatorTypeTitleTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OperatorTypeTitleTextBox.Location = New System.Drawing.Point(9, 43)
        Me.OperatorTypeTitleTextBox.Name = "OperatorTypeTitleTextBox"
        Me.OperatorTypeTitleTextBox.Size = New System.Drawing.Size(195, 23)
        Me.OperatorTypeTitleTextBox.TabIndex = 1
        '
        'TertiaryLabel
        '
        Me.TertiaryLabel.AutoSize = True
        Me.TertiaryLabel.Location = New System.Drawing.Point(9, 25)
        Me.TertiaryLabel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TertiaryLabel.Name = "TertiaryLabel"
        Me.TertiaryLabel.Size = New System.Drawing.Size(30, 15)
        Me.TertiaryLabel.TabIndex = 0
        Me.TertiaryLabel.Text = "Day"
        '
        'DeleteTypeButton
        '
        Me.DeleteTypeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteTypeButton.Location = New System.Drawing.Point(87, 188)
        Me.DeleteTypeButton.Name = "DeleteTypeButton"
        Me.DeleteTypeButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteTypeButton.TabIndex = 12
        Me.DeleteTypeButton.Text = "Remove"
        Me.DeleteTypeButton.UseVisualStyleBackColor = True
        '
        'AddOperatorTypeButton
        '
        Me.AddOperatorTypeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddOperatorTypeButton.Location = New System.Drawing.Point(6, 188)
        Me.AddOperatorTypeButton.Name = "AddOperatorTypeButton"
        Me.AddOperatorTypeButton.Size = New System.Drawing.Size(75, 23)
        Me.AddOperatorTypeButton.TabIndex = 13
        Me.AddOperatorTypeButton.Text = "Add"
        Me.AddOperatorTypeButton.UseVisualStyleBackColor = True
        '
        'OperatorTypesListView2
        '
        Me.OperatorTypesListView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OperatorTypesListView2.CheckBoxes = True
        Me.OperatorTypesListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TertiaryColumnHeader})
        Me.OperatorTypesListView2.FullRowSelect = True
        Me.OperatorTypesListView2.GridLines = True
        Me.OperatorTypesListView2.HideSelection = False
        Me.OperatorTypesListView2.Location = New System.Drawing.Point(6, 22)
        Me.OperatorTypesListView2.MultiSelect = False
        Me.OperatorTypesListView2.Name = "OperatorTypesListView2"
        Me.OperatorTypesListView2.Size = New System.Drawing.Size(258, 160)
        Me.OperatorTypesListView2.TabIndex = 10
        Me.OperatorTypesListView2.UseCompatibleStateImageBehavior = False
        Me.OperatorTypesListView2.View = System.Windows.Forms.View.Details
        '
        'TertiaryColumnHeader
        '
        Me.TertiaryColumnHeader.Text = "Day"
        '
        'OperatorDetailsGroup
        '
        Me.OperatorDetailsGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OperatorDetailsGroup.Controls.Add(Me.EditGroup2)
        Me.OperatorDetailsGroup.Controls.Add(Me.DeleteButton2)
        Me.OperatorDetailsGroup.Controls.Add(Me.FourthActionButton)
        Me.OperatorDetailsGroup.Controls.Add(Me.LabelList)
        Me.OperatorDetailsGroup.Location = New System.Drawing.Point(352, 229)
        Me.OperatorDetailsGroup.Name = "OperatorDetailsGroup"
        Me.OperatorDetailsGroup.Size = New System.Drawing.Size(489, 263)
        Me.OperatorDetailsGroup.TabIndex = 3
        Me.OperatorDetailsGroup.TabStop = False
        Me.OperatorDetailsGroup.Text = "Lista Campioni"
        '
        'EditGroup2
        '
        Me.EditGroup2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EditGroup2.Controls.Add(Me.LabelTypeComboBox)
        Me.EditGroup2.Controls.Add(Me.AddButton)
        Me.EditGroup2.Controls.Add(Me.OperatorLabelTypeLabel)
        Me.EditGroup2.Controls.Add(Me.OperatorLabelValueTextBox)
        Me.EditGroup2.Controls.Add(Me.OperatorLabelNameTextBox)
        Me.EditGroup2.Controls.Add(Me.PrimaryLabel)
        Me.EditGroup2.Controls.Add(Me.SecondaryLabel)
        Me.EditGroup2.Location = New System.Drawing.Point(270, 22)
        Me.EditGroup2.Name = "EditGroup2"
        Me.EditGroup2.Padding = New System.Windows.Forms.Padding(6)
        Me.EditGroup2.Size = New System.Drawing.Size(213, 180)
        Me.EditGroup2.TabIndex = 12
        Me.EditGroup2.TabStop = False
        Me.EditGroup2.Text = "Dettaglio "
        '
        'LabelTypeComboBox
        '
        Me.LabelTypeComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LabelTypeComboBox.FormattingEnabled = True
        Me.LabelTypeComboBox.Location = New System.Drawing.Point(9, 146)
        Me.LabelTypeComboBox.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.LabelTypeComboBox.Name = "LabelTypeComboBox"
        Me.LabelTypeComboBox.Size = New System.Drawing.Size(173, 23)
        Me.LabelTypeComboBox.TabIndex = 23
        '
        'AddButton
        '
        Me.AddButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddButton.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.AddButton.Location = New System.Drawing.Point(182, 145)
        Me.AddButton.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(22, 25)
        Me.AddButton.TabIndex = 22
        Me.AddButton.Text = "+"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'OperatorLabelTypeLabel
        '
        Me.OperatorLabelTypeLabel.AutoSize = True
        Me.OperatorLabelTypeLabel.Location = New System.Drawing.Point(9, 128)
        Me.OperatorLabelTypeLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.OperatorLabelTypeLabel.Name = "OperatorLabelTypeLabel"
        Me.OperatorLabelTypeLabel.Size = New System.Drawing.Size(33, 15)
        Me.OperatorLabelTypeLabel.TabIndex = 21
        Me.OperatorLabelTypeLabel.Text = "Note"
        '
        'OperatorLabelValueTextBox
        '
        Me.OperatorLabelValueTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OperatorLabelValueTextBox.Location = New System.Drawing.Point(9, 96)
        Me.OperatorLabelValueTextBox.Name = "OperatorLabelValueTextBox"
        Me.OperatorLabelValueTextBox.Size = New System.Drawing.Size(195, 23)
        Me.OperatorLabelValueTextBox.TabIndex = 1
        '
        'OperatorLabelNameTextBox
        '
        Me.OperatorLabelNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OperatorLabelNameTextBox.Location = New System.Drawing.Point(9, 46)
        Me.OperatorLabelNameTextBox.Name = "OperatorLabelNameTextBox"
        Me.OperatorLabelNameTextBox.Size = New System.Drawing.Size(195, 23)
        Me.OperatorLabelNameTextBox.TabIndex = 1
        '
        'PrimaryLabel
        '
        Me.PrimaryLabel.AutoSize = True
        Me.PrimaryLabel.Location = New System.Drawing.Point(9, 78)
        Me.PrimaryLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.PrimaryLabel.Name = "PrimaryLabel"
        Me.PrimaryLabel.Size = New System.Drawing.Size(36, 15)
        Me.PrimaryLabel.TabIndex = 0
        Me.PrimaryLabel.Text = "Assay"
        '
        'SecondaryLabel
        '
        Me.SecondaryLabel.AutoSize = True
        Me.SecondaryLabel.Location = New System.Drawing.Point(9, 28)
        Me.SecondaryLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.SecondaryLabel.Name = "SecondaryLabel"
        Me.SecondaryLabel.Size = New System.Drawing.Size(39, 15)
        Me.SecondaryLabel.TabIndex = 0
        Me.SecondaryLabel.Text = "Offset"
        '
        'DeleteButton2
        '
        Me.DeleteButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteButton2.Location = New System.Drawing.Point(87, 234)
        Me.DeleteButton2.Name = "DeleteButton2"
        Me.DeleteButton2.Size = New System.Drawing.Size(75, 23)
        Me.DeleteButton2.TabIndex = 10
        Me.DeleteButton2.Text = "Remove"
        Me.DeleteButton2.UseVisualStyleBackColor = True
        '
        'FourthActionButton
        '
        Me.FourthActionButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FourthActionButton.Location = New System.Drawing.Point(6, 234)
        Me.FourthActionButton.Name = "FourthActionButton"
        Me.FourthActionButton.Size = New System.Drawing.Size(75, 23)
        Me.FourthActionButton.TabIndex = 11
        Me.FourthActionButton.Text = "Add"
        Me.FourthActionButton.UseVisualStyleBackColor = True
        '
        'LabelList
        '
        Me.LabelList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PrimaryColumnHeader, Me.ValueColumn})
        Me.LabelList.FullRowSelect = True
        Me.LabelList.GridLines = True
        Me.LabelList.HideSelection = False
        Me.LabelList.Location = New System.Drawing.Point(6, 22)
        Me.LabelList.MultiSelect = False
        Me.LabelList.Name = "LabelList"
        Me.LabelList.Size = New System.Drawing.Size(258, 206)
        Me.LabelList.TabIndex = 9
        Me.LabelList.UseCompatibleStateImageBehavior = False
        Me.LabelList.View = System.Windows.Forms.View.Details
        '
        'PrimaryColumnHeader
        '
        Me.PrimaryColumnHeader.Text = "Offset"
        '
        'ValueColumn
        '
        Me.ValueColumn.Text = "Assay"
        '
        'DeleteOperatorButton
        '
        Me.DeleteOperatorButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteOperatorButton.Location = New System.Drawing.Point(87, 469)
        Me.DeleteOperatorButton.Name = "DeleteOperatorButton"
        Me.DeleteOperatorButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteOperatorButton.TabIndex = 2
        Me.DeleteOperatorButton.Text = "Remove"
        Me.DeleteOperatorButton.UseVisualStyleBackColor = True
        '
        'AddOperatorButton
        '
        Me.AddOperatorButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddOperatorButton.Location = New System.Drawing.Point(6, 469)
        Me.AddOperatorButton.Name = "AddOperatorButton"
        Me.AddOperatorButton.Size = New System.Drawing.Size(75, 23)
        Me.AddOperatorButton.TabIndex = 1
        Me.AddOperatorButton.Text = "Add"
        Me.AddOperatorButton.UseVisualStyleBackColor = True
        '
        'OperatorsListView
        '
        Me.OperatorsListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OperatorsListView.CheckBoxes = True
        Me.OperatorsListView.FullRowSelect = True
        Me.OperatorsListView.GridLines = True
        Me.OperatorsListView.HideSelection = False
        Me.OperatorsListView.Location = New System.Drawing.Point(6, 6)
        Me.OperatorsListView.MultiSelect = False
        Me.OperatorsListView.Name = "OperatorsListView"
        Me.OperatorsListView.Size = New System.Drawing.Size(340, 457)
        Me.OperatorsListView.TabIndex = 0
        Me.OperatorsListView.UseCompatibleStateImageBehavior = False
        Me.OperatorsListView.View = System.Windows.Forms.View.Details
        '
        'TertiaryTabPage
        '
        Me.TertiaryTabPage.Controls.Add(Me.EighthGroupBox)
        Me.TertiaryTabPage.Controls.Add(Me.FormDesignGroup)
        Me.TertiaryTabPage.Controls.Add(Me.ButtonFormEdit)
        Me.TertiaryTabPage.Controls.Add(Me.DeleteFormButton)
        Me.TertiaryTabPage.Controls.Add(Me.AddFormButton)
        Me.TertiaryTabPage.Controls.Add(Me.FormDesignerView)
        Me.TertiaryTabPage.Controls.Add(Me.FormsListView)
        Me.TertiaryTabPage.Location = New System.Drawing.Point(4, 24)
        Me.TertiaryTabPage.Name = "TertiaryTabPage"
        Me.TertiaryTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TertiaryTabPage.Size = New System.Drawing.Size(847, 498)
        Me.TertiaryTabPage.TabIndex = 2
        Me.TertiaryTabPage.Text = "Ricerca Record"
        Me.TertiaryTabPage.UseVisualStyleBackColor = True
        '
        'EighthGroupBox
        '
        Me.EighthGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EighthGroupBox.Controls.Add(Me.CategoryGroup)
        Me.EighthGroupBox.Controls.Add(Me.DeleteCategoryButton)
        Me.EighthGroupBox.Controls.Add(Me.AddCategoryButton)
        Me.EighthGroupBox.Controls.Add(Me.CategoriesListView)
        Me.EighthGroupBox.Location = New System.Drawing.Point(502, 6)
        Me.EighthGroupBox.Name = "EighthGroupBox"
        Me.EighthGroupBox.Size = New System.Drawing.Size(339, 217)
        Me.EighthGroupBox.TabIndex = 17
        Me.EighthGroupBox.TabStop = False
        Me.EighthGroupBox.Text = "Campi Database"
        '
        'CategoryGroup
        '
        Me.CategoryGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CategoryGroup.Controls.Add(Me.CategoryNameBox)
        Me.CategoryGroup.Controls.Add(Me.EighthLabel)
        Me.CategoryGroup.Location = New System.Drawing.Point(182, 22)
        Me.CategoryGroup.Name = "CategoryGroup"
        Me.CategoryGroup.Padding = New System.Windows.Forms.Padding(6)
        Me.CategoryGroup.Size = New System.Drawing.Size(151, 81)
        Me.CategoryGroup.TabIndex = 14
        Me.CategoryGroup.TabStop = False
        Me.CategoryGroup.Text = "Dettaglio "
        '
        'CategoryNameBox
        '
        Me.CategoryNameBox.Location = New System.Drawing.Point(12, 43)
        Me.CategoryNameBox.Name = "CategoryNameBox"
        Me.CategoryNameBox.Size = New System.Drawing.Size(130, 23)
        Me.CategoryNameBox.TabIndex = 1
        '
        'EighthLabel
        '
        Me.EighthLabel.AutoSize = True
        Me.EighthLabel.Location = New System.Drawing.Point(9, 25)
        Me.EighthLabel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.EighthLabel.Name = "EighthLabel"
        Me.EighthLabel.Size = New System.Drawing.Size(39, 15)
        Me.EighthLabel.TabIndex = 0
        Me.EighthLabel.Text = "Offset"
        '
        'DeleteCategoryButton
        '
        Me.DeleteCategoryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteCategoryButton.Location = New System.Drawing.Point(87, 188)
        Me.DeleteCategoryButton.Name = "DeleteCategoryButton"
        Me.DeleteCategoryButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteCategoryButton.TabIndex = 12
        Me.DeleteCategoryButton.Text = "Remove"
        Me.DeleteCategoryButton.UseVisualStyleBackColor = True
        '
        'AddCategoryButton
        '
        Me.AddCategoryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddCategoryButton.Location = New System.Drawing.Point(6, 188)
        Me.AddCategoryButton.Name = "AddCategoryButton"
        Me.AddCategoryButton.Size = New System.Drawing.Size(75, 23)
        Me.AddCategoryButton.TabIndex = 13
        Me.AddCategoryButton.Text = "Add"
        Me.AddCategoryButton.UseVisualStyleBackColor = True
        '
        'CategoriesListView
        '
        Me.CategoriesListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CategoriesListView.CheckBoxes = True
        Me.CategoriesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NinthColumnHeader})
        Me.CategoriesListView.FullRowSelect = True
        Me.CategoriesListView.GridLines = True
        Me.CategoriesListView.HideSelection = False
        Me.CategoriesListView.Location = New System.Drawing.Point(6, 22)
        Me.CategoriesListView.MultiSelect = False
        Me.CategoriesListView.Name = "CategoriesListView"
        Me.CategoriesListView.Size = New System.Drawing.Size(170, 160)
        Me.CategoriesListView.TabIndex = 10
        Me.CategoriesListView.UseCompatibleStateImageBehavior = False
        Me.CategoriesListView.View = System.Windows.Forms.View.Details
        '
        'NinthColumnHeader
        '
        Me.NinthColumnHeader.Text = "Offset"
        '
        'FormDesignGroup
        '
        Me.FormDesignGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormDesignGroup.Controls.Add(Me.FormDescriptionTextBox)
        Me.FormDesignGroup.Controls.Add(Me.FormNameTextBox)
        Me.FormDesignGroup.Controls.Add(Me.SixthLabel)
        Me.FormDesignGroup.Controls.Add(Me.SeventhLabel)
        Me.FormDesignGroup.Location = New System.Drawing.Point(249, 6)
        Me.FormDesignGroup.Name = "FormDesignGroup"
        Me.FormDesignGroup.Padding = New System.Windows.Forms.Padding(6)
        Me.FormDesignGroup.Size = New System.Drawing.Size(247, 217)
        Me.FormDesignGroup.TabIndex = 15
        Me.FormDesignGroup.TabStop = False
        Me.FormDesignGroup.Text = "Dettaglio "
        '
        'FormDescriptionTextBox
        '
        Me.FormDescriptionTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormDescriptionTextBox.Location = New System.Drawing.Point(9, 90)
        Me.FormDescriptionTextBox.Multiline = True
        Me.FormDescriptionTextBox.Name = "FormDescriptionTextBox"
        Me.FormDescriptionTextBox.Size = New System.Drawing.Size(229, 118)
        Me.FormDescriptionTextBox.TabIndex = 1
        '
        'FormNameTextBox
        '
        Me.FormNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormNameTextBox.Location = New System.Drawing.Point(9, 43)
        Me.FormNameTextBox.Name = "FormNameTextBox"
        Me.FormNameTextBox.Size = New System.Drawing.Size(229, 23)
        Me.FormNameTextBox.TabIndex = 1
        '
        'SixthLabel
        '
        Me.SixthLabel.AutoSize = True
        Me.SixthLabel.Location = New System.Drawing.Point(9, 72)
        Me.SixthLabel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.SixthLabel.Name = "SixthLabel"
        Me.SixthLabel.Size = New System.Drawing.Size(67, 15)
        Me.SixthLabel.TabIndex = 0
        Me.SixthLabel.Text = "Nota"
        '
        'SeventhLabel
        '
        Me.SeventhLabel.AutoSize = True
        Me.SeventhLabel.Location = New System.Drawing.Point(9, 25)
        Me.SeventhLabel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.SeventhLabel.Name = "SeventhLabel"
        Me.SeventhLabel.Size = New System.Drawing.Size(39, 15)
        Me.SeventhLabel.TabIndex = 0
        Me.SeventhLabel.Text = "Offset"
        '
        'ButtonFormEdit
        '
        Me.ButtonFormEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonFormEdit.Location = New System.Drawing.Point(168, 469)
        Me.ButtonFormEdit.Name = "ButtonFormEdit"
        Me.ButtonFormEdit.Size = New System.Drawing.Size(75, 23)
        Me.ButtonFormEdit.TabIndex = 8
        Me.ButtonFormEdit.Text = "Modify"
        Me.ButtonFormEdit.UseVisualStyleBackColor = True
        '
        'DeleteFormButton
        '
        Me.DeleteFormButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteFormButton.Location = New System.Drawing.Point(87, 469)
        Me.DeleteFormButton.Name = "DeleteFormButton"
        Me.DeleteFormButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteFormButton.TabIndex = 8
        Me.DeleteFormButton.Text = "Remove"
        Me.DeleteFormButton.UseVisualStyleBackColor = True
        '
        'AddFormButton
        '
        Me.AddFormButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddFormButton.Location = New System.Drawing.Point(6, 469)
        Me.AddFormButton.Name = "AddFormButton"
        Me.AddFormButton.Size = New System.Drawing.Size(75, 23)
        Me.AddFormButton.TabIndex = 7
        Me.AddFormButton.Text = "Add"
        Me.AddFormButton.UseVisualStyleBackColor = True
        '
        'FormDesignerView
        '
        Me.FormDesignerView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormDesignerView.BackColor = System.Drawing.SystemColors.Window
        Me.FormDesignerView.CanChangeMode = True
        Me.FormDesignerView.DoLink = False
        Me.FormDesignerView.DoUnLink = False
        Me.FormDesignerView.EnableUndoRedo = True
        Me.FormDesignerView.Location = New System.Drawing.Point(249, 229)
        Me.FormDesignerView.Mode = LabEngine.FormDesigner.Modes.Selection
        Me.FormDesignerView.Name = "FormDesignerView"
        Me.FormDesignerView.Project = Nothing
        Me.FormDesignerView.ShowScrollbars = True
        Me.FormDesignerView.Size = New System.Drawing.Size(592, 234)
        Me.FormDesignerView.TabIndex = 16
        Me.FormDesignerView.Zoom = 1.0R
        '
        'FormsListView
        '
        Me.FormsListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormsListView.CheckBoxes = True
        Me.FormsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SixthColumnHeader, Me.CategoryColumnHeader, Me.EighthColumnHeader})
        Me.FormsListView.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormsListView.FullRowSelect = True
        Me.FormsListView.GridLines = True
        Me.FormsListView.HideSelection = False
        Me.FormsListView.Location = New System.Drawing.Point(6, 6)
        Me.FormsListView.MultiSelect = False
        Me.FormsListView.Name = "FormsListView"
        Me.FormsListView.Size = New System.Drawing.Size(237, 457)
        Me.FormsListView.TabIndex = 6
        Me.FormsListView.UseCompatibleStateImageBehavior = False
        Me.FormsListView.View = System.Windows.Forms.View.Details
        '
        'SixthColumnHeader
        '
        Me.SixthColumnHeader.Text = "Offset"
        '
        'CategoryColumnHeader
        '
        Me.CategoryColumnHeader.Text = "View"
        '
        'EighthColumnHeader
        '
        Me.EighthColumnHeader.Text = "Field"
        '
        'QuaternaryTabPage
        '
        Me.QuaternaryTabPage.Controls.Add(Me.PrivilegeEditGroupBox)
        Me.QuaternaryTabPage.Controls.Add(Me.PrivilegesListView)
        Me.QuaternaryTabPage.Controls.Add(Me.PrivilegesLabel13)
        Me.QuaternaryTabPage.Controls.Add(Me.PrivilegesLabel12)
        Me.QuaternaryTabPage.Controls.Add(Me.PrivilegesLabel11)
        Me.QuaternaryTabPage.Controls.Add(Me.OperatorTypesListView)
        Me.QuaternaryTabPage.Controls.Add(Me.DeletePrivilegeButton)
        Me.QuaternaryTabPage.Controls.Add(Me.PrivilegesAddButton)
        Me.QuaternaryTabPage.Controls.Add(Me.FormCategoriesListView)
        Me.QuaternaryTabPage.Location = New System.Drawing.Point(4, 24)
        Me.QuaternaryTabPage.Name = "QuaternaryTabPage"
        Me.QuaternaryTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.QuaternaryTabPage.Size = New System.Drawing.Size(847, 498)
        Me.QuaternaryTabPage.TabIndex = 3
        Me.QuaternaryTabPage.Text = "Setting"
        Me.QuaternaryTabPage.UseVisualStyleBackColor = True
        '
        'PrivilegeEditGroupBox
        '
        Me.PrivilegeEditGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrivilegeEditGroupBox.Controls.Add(Me.PrivilegeNameTextBox)
        Me.PrivilegeEditGroupBox.Controls.Add(Me.PrivilegeNameLabel)
        Me.PrivilegeEditGroupBox.Location = New System.Drawing.Point(628, 21)
        Me.PrivilegeEditGroupBox.Name = "PrivilegeEditGroupBox"
        Me.PrivilegeEditGroupBox.Padding = New System.Windows.Forms.Padding(6)
        Me.PrivilegeEditGroupBox.Size = New System.Drawing.Size(213, 81)
        Me.PrivilegeEditGroupBox.TabIndex = 13
        Me.PrivilegeEditGroupBox.TabStop = False
        Me.PrivilegeEditGroupBox.Text = "Funzioni Custom"
        '
        'PrivilegeNameTextBox
        '
        Me.PrivilegeNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrivilegeNameTextBox.Location = New System.Drawing.Point(9, 46)
        Me.PrivilegeNameTextBox.Name = "PrivilegeNameTextBox"
        Me.PrivilegeNameTextBox.Size = New System.Drawing.Size(195, 23)
        Me.PrivilegeNameTextBox.TabIndex = 1
        '
        'PrivilegeNameLabel
        '
        Me.PrivilegeNameLabel.AutoSize = True
        Me.PrivilegeNameLabel.Location = New System.Drawing.Point(9, 28)
        Me.PrivilegeNameLabel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.PrivilegeNameLabel.Name = "PrivilegeNameLabel"
        Me.PrivilegeNameLabel.Size = New System.Drawing.Size(39, 15)
        Me.PrivilegeNameLabel.TabIndex = 0
        Me.PrivilegeNameLabel.Text = "Offset"
        '
        'PrivilegesListView
        '
        Me.PrivilegesListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrivilegesListView.CheckBoxes = True
        Me.PrivilegesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PrivilegesColumn5Header})
        Me.PrivilegesListView.FullRowSelect = True
        Me.PrivilegesListView.GridLines = True
        Me.PrivilegesListView.HideSelection = False
        Me.PrivilegesListView.Location = New System.Drawing.Point(378, 21)
        Me.PrivilegesListView.MultiSelect = False
        Me.PrivilegesListView.Name = "PrivilegesListView"
        Me.PrivilegesListView.Size = New System.Drawing.Size(244, 442)
        Me.PrivilegesListView.TabIndex = 7
        Me.PrivilegesListView.UseCompatibleStateImageBehavior = False
        Me.PrivilegesListView.View = System.Windows.Forms.View.Details
        '
        'PrivilegesColumn5Header
        '
        Me.PrivilegesColumn5Header.Text = "Offset"
        '
        'PrivilegesLabel13
        '
        Me.PrivilegesLabel13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrivilegesLabel13.AutoSize = True
        Me.PrivilegesLabel13.Location = New System.Drawing.Point(375, 3)
        Me.PrivilegesLabel13.Name = "PrivilegesLabel13"
        Me.PrivilegesLabel13.Size = New System.Drawing.Size(57, 15)
        Me.PrivilegesLabel13.TabIndex = 6
        Me.PrivilegesLabel13.Text = EncodedStrings.ReadString(3961)
        '
        'PrivilegesLabel12
        '
        Me.PrivilegesLabel12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrivilegesLabel12.AutoSize = True
        Me.PrivilegesLabel12.Location = New System.Drawing.Point(125, 3)
        Me.PrivilegesLabel12.Name = "PrivilegesLabel12"
        Me.PrivilegesLabel12.Size = New System.Drawing.Size(99, 15)
        Me.PrivilegesLabel12.TabIndex = 6
        Me.PrivilegesLabel12.Text = EncodedStrings.ReadString(3997)
        '
        'PrivilegesLabel11
        '
        Me.PrivilegesLabel11.AutoSize = True
        Me.PrivilegesLabel11.Location = New System.Drawing.Point(3, 3)
        Me.PrivilegesLabel11.Name = "PrivilegesLabel11"
        Me.PrivilegesLabel11.Size = New System.Drawing.Size(93, 15)
        Me.PrivilegesLabel11.TabIndex = 6
        Me.PrivilegesLabel11.Text = EncodedStrings.ReadString(4045)
        '
        'OperatorTypesListView
        '
        Me.OperatorTypesListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OperatorTypesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PrivilegesColumn3Header})
        Me.OperatorTypesListView.FullRowSelect = True
        Me.OperatorTypesListView.GridLines = True
        Me.OperatorTypesListView.HideSelection = False
        Me.OperatorTypesListView.Location = New System.Drawing.Point(6, 21)
        Me.OperatorTypesListView.MultiSelect = False
        Me.OperatorTypesListView.Name = "OperatorTypesListView"
        Me.OperatorTypesListView.Size = New System.Drawing.Size(116, 442)
        Me.OperatorTypesListView.TabIndex = 5
        Me.OperatorTypesListView.UseCompatibleStateImageBehavior = False
        Me.OperatorTypesListView.View = System.Windows.Forms.View.Details
        '
        'PrivilegesColumn3Header
        '
        Me.PrivilegesColumn3Header.Text = "Day"
        '
        'DeletePrivilegeButton
        '
        Me.DeletePrivilegeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeletePrivilegeButton.Location = New System.Drawing.Point(459, 469)
        Me.DeletePrivilegeButton.Name = "DeletePrivilegeButton"
        Me.DeletePrivilegeButton.Size = New System.Drawing.Size(75, 23)
        Me.DeletePrivilegeButton.TabIndex = 4
        Me.DeletePrivilegeButton.Text = "Remove"
        Me.DeletePrivilegeButton.UseVisualStyleBackColor = True
        '
        'PrivilegesAddButton
        '
        Me.PrivilegesAddButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrivilegesAddButton.Location = New System.Drawing.Point(378, 469)
        Me.PrivilegesAddButton.Name = "PrivilegesAddButton"
        Me.PrivilegesAddButton.Size = New System.Drawing.Size(75, 23)
        Me.PrivilegesAddButton.TabIndex = 3
        Me.PrivilegesAddButton.Text = "Add"
        Me.PrivilegesAddButton.UseVisualStyleBackColor = True
        '
        'FormCategoriesListView
        '
        Me.FormCategoriesListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormCategoriesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PrivilegesColumn4Header})
        Me.FormCategoriesListView.FullRowSelect = True
        Me.FormCategoriesListView.GridLines = True
        Me.FormCategoriesListView.HideSelection = False
        Me.FormCategoriesListView.Location = New System.Drawing.Point(128, 21)
        Me.FormCategoriesListView.MultiSelect = False
        Me.FormCategoriesListView.Name = "FormCategoriesListView"
        Me.FormCategoriesListView.Size = New System.Drawing.Size(244, 442)
        Me.FormCategoriesListView.TabIndex = 1
        Me.FormCategoriesListView.UseCompatibleStateImageBehavior = False
        Me.FormCategoriesListView.View = System.Windows.Forms.View.Details
        '
        'PrivilegesColumn4Header
        '
        Me.PrivilegesColumn4Header.Text = "Offset"
        '
        'MenuStripMain
        '
        Me.MenuStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuItem, Me.ToolsMenuItem, Me.HelpMenuItem})
        Me.MenuStripMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuStripMain.Name = "MenuStripMain"
        Me.MenuStripMain.Size = New System.Drawing.Size(883, 24)
        Me.MenuStripMain.TabIndex = 1
        Me.MenuStripMain.Text = "MenuStripMain"
        '
        'FileMenuItem
        '
        Me.FileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitMenuItem})
        Me.FileMenuItem.Name = "FileMenuItem"
        Me.FileMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileMenuItem.Text = "File"
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitMenuItem.Text = "Close"
        '
        'ToolsMenuItem
        '
        Me.ToolsMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditFormTemplateMenuItem, Me.ExportSeparator, Me.ImportFormsMenuItem, Me.ExportFormsMenuItem, Me.ImportSeparator, Me.UpdateClientsTestsFormsMenuItem})
        Me.ToolsMenuItem.Name = "ToolsMenuItem"
        Me.ToolsMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsMenuItem.Text = "Tool"
        '
        'EditFormTemplateMenuItem
        '
        Me.EditFormTemplateMenuItem.Name = "EditFormTemplateMenuItem"
        Me.EditFormTemplateMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.EditFormTemplateMenuItem.Text = "Reload Environment"
        '
        'ExportSeparator
        '
        Me.ExportSeparator.Name = "ExportSeparator"
        Me.ExportSeparator.Size = New System.Drawing.Size(214, 6)
        '
        'ImportFormsMenuItem
        '
        Me.ImportFormsMenuItem.Name = "ImportFormsMenuItem"
        Me.ImportFormsMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ImportFormsMenuItem.Text = "Compare SQLite Environment"
        '
        'ExportFormsMenuItem
        '
        Me.ExportFormsMenuItem.Name = "ExportFormsMenuItem"
        Me.ExportFormsMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ExportFormsMenuItem.Text = "Migrate Environment"
        '
        'ImportSeparator
        '
        Me.ImportSeparator.Name = "ImportSeparator"
        Me.ImportSeparator.Size = New System.Drawing.Size(214, 6)
        '
        'UpdateClientsTestsFormsMenuItem
        '
        Me.UpdateClientsTestsFormsMenuItem.Name = "UpdateClientsTestsFormsMenuItem"
        Me.UpdateClientsTestsFormsMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.UpdateClientsTestsFormsMenuItem.Text = "Regenerate Enviroment"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutMenuItem})
        Me.HelpMenuItem.Name = "HelpMenuItem"
        Me.HelpMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpMenuItem.Text = "Help"
        '
        'AboutMenuItem
        '
        Me.AboutMenuItem.Name = "AboutMenuItem"
        Me.AboutMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AboutMenuItem.Text = "About"
        '
        'LabelContextMenu
        '
        Me.LabelContextMenu.Name = "LabelContextMenu"
        Me.LabelContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'LabelTypesContextMenu
        '
        Me.LabelTypesContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddMenuItem, Me.EditMenuItem, Me.EditDeleteSeparator, Me.DeleteMenuItem})
        Me.LabelTypesContextMenu.Name = "LabelTypesContextMenu"
        Me.LabelTypesContextMenu.Size = New System.Drawing.Size(108, 76)
        '
        'AddMenuItem
        '
        Me.AddMenuItem.Name = "AddMenuItem"
        Me.AddMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AddMenuItem.Text = "Add"
        '
        'EditMenuItem
        '
        Me.EditMenuItem.Name = "EditMenuItem"
        Me.EditMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.EditMenuItem.Text = "Modify"
        '
        'EditDeleteSeparator
        '
        Me.EditDeleteSeparator.Name = "EditDeleteSeparator"
        Me.EditDeleteSeparator.Size = New System.Drawing.Size(104, 6)
        '
        'DeleteMenuItem
        '
        Me.DeleteMenuItem.Name = "DeleteMenuItem"
        Me.DeleteMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.DeleteMenuItem.Text = "Remove"
        '
        'FormHeaderControl
        '
        Me.FormHeaderControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormHeaderControl.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.FormHeaderControl.Location = New System.Drawing.Point(0, 24)
        Me.FormHeaderControl.Margin = New System.Windows.Forms.Padding(0)
        Me.FormHeaderControl.Name = "FormHeaderControl"
        Me.FormHeaderControl.OperatorName = "Field"
        Me.FormHeaderControl.Size = New System.Drawing.Size(883, 60)
        Me.FormHeaderControl.TabIndex = 2
        Me.FormHeaderControl.Title = ""
        '
        'FormDBManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(883, 625)
        Me.Controls.Add(Me.FormHeaderControl)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.MenuStripMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStripMain
        Me.Name = "FormDBManager"
        Me.Text = "Database Manager"
        Me.MainTabControl.ResumeLayout(False)
        Me.SecondaryTabPage.ResumeLayout(False)
        Me.SecondaryTabPage.PerformLayout()
        Me.FifthGroupBox.ResumeLayout(False)
        Me.EditGroup.ResumeLayout(False)
        Me.EditGroup.PerformLayout()
        Me.PrimaryTabPage.ResumeLayout(False)
        Me.OperatorLabelsGroup.ResumeLayout(False)
        Me.QuaternaryGroupBox.ResumeLayout(False)
        Me.QuaternaryGroupBox.PerformLayout()
        Me.OperatorDetailsGroup.ResumeLayout(False)
        Me.EditGroup2.ResumeLayout(False)
        Me.EditGroup2.PerformLayout()
        Me.TertiaryTabPage.ResumeLayout(False)
        Me.EighthGroupBox.ResumeLayout(False)
        Me.CategoryGroup.ResumeLayout(False)
        Me.CategoryGroup.PerformLayout()
        Me.FormDesignGroup.ResumeLayout(False)
        Me.FormDesignGroup.PerformLayout()
        Me.QuaternaryTabPage.ResumeLayout(False)
        Me.QuaternaryTabPage.PerformLayout()
        Me.PrivilegeEditGroupBox.ResumeLayout(False)
        Me.PrivilegeEditGroupBox.PerformLayout()
        Me.MenuStripMain.ResumeLayout(False)
        Me.MenuStripMain.PerformLayout()
        Me.LabelTypesContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
