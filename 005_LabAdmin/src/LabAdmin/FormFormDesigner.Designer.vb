Namespace LabAdmin
Partial Class FormFormDesigner
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFormDesigner))
        Me.Inspector = New System.Windows.Forms.PropertyGrid()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator02 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator03 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageSetupMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator09 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem07 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator06 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator08 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SearchReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnlinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.GridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RulerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GuidesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.SnapToGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowLinksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FieldTypesMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FieldsTypesAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FieldsTypesNoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FieldsTypesInvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem27 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.HorizontalSpacingMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizontalMakeEqualMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizontalIncreaseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizontalDecreaseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HorizontalRemoveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerticalSpacingMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerticalMakeEqualMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerticalIncreaseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerticalDecreaseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerticalRemoveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip01 = New System.Windows.Forms.ToolStrip()
        Me.Button01 = New System.Windows.Forms.ToolStripButton()
        Me.Button02 = New System.Windows.Forms.ToolStripButton()
        Me.Button03 = New System.Windows.Forms.ToolStripButton()
        Me.Button04 = New System.Windows.Forms.ToolStripButton()
        Me.Button05 = New System.Windows.Forms.ToolStripButton()
        Me.Button06 = New System.Windows.Forms.ToolStripButton()
        Me.ToolContainer = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer01 = New System.Windows.Forms.SplitContainer()
        Me.FieldTree = New System.Windows.Forms.TreeView()
        Me.FieldTypesBar = New LabAdmin.FieldTypesToolbox()
        Me.SplitContainer02 = New System.Windows.Forms.SplitContainer()
        Me.Designer = New LabEngine.FormDesigner()
        Me.ButtonExtraRemove = New System.Windows.Forms.Button()
        Me.ButtonExtraAdd = New System.Windows.Forms.Button()
        Me.ItemList = New LabEngine.AdvancedListView()
        Me.NameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ValueColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip02 = New System.Windows.Forms.ToolStrip()
        Me.Button07 = New System.Windows.Forms.ToolStripButton()
        Me.Separator04 = New System.Windows.Forms.ToolStripSeparator()
        Me.Button08 = New System.Windows.Forms.ToolStripButton()
        Me.Separator05 = New System.Windows.Forms.ToolStripSeparator()
        Me.Button09 = New System.Windows.Forms.ToolStripButton()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonFileRun = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip03 = New System.Windows.Forms.ToolStrip()
        Me.Button14 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Separator07 = New System.Windows.Forms.ToolStripSeparator()
        Me.Button11 = New System.Windows.Forms.ToolStripButton()
        Me.Button12 = New System.Windows.Forms.ToolStripButton()
        Me.Button13 = New System.Windows.Forms.ToolStripButton()
        Me.IconList = New System.Windows.Forms.ImageList(Me._components)
        Me.MainMenu.SuspendLayout()
        Me.ToolStrip01.SuspendLayout()
        Me.ToolContainer.ContentPanel.SuspendLayout()
        Me.ToolContainer.TopToolStripPanel.SuspendLayout()
        Me.ToolContainer.SuspendLayout()
        CType(Me.SplitContainer01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer01.Panel1.SuspendLayout()
        Me.SplitContainer01.Panel2.SuspendLayout()
        Me.SplitContainer01.SuspendLayout()
        CType(Me.SplitContainer02, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer02.Panel1.SuspendLayout()
        Me.SplitContainer02.Panel2.SuspendLayout()
        Me.SplitContainer02.SuspendLayout()
        Me.ToolStrip02.SuspendLayout()
        Me.ToolStrip03.SuspendLayout()
        Me.SuspendLayout()
        '
        'Inspector
        '
        Me.Inspector.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Inspector.Location = New System.Drawing.Point(0, 0)
        Me.Inspector.Margin = New System.Windows.Forms.Padding(0)
        Me.Inspector.Name = "PropertyGrid"
        Me.Inspector.Size = New System.Drawing.Size(297, 367)
        Me.Inspector.TabIndex = 2
        '
        'MainMenu
        '
        Me.MainMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.MainMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.MenuItem07, Me.ViewMenu, Me.MenuItem30, Me.MenuItem16, Me.HelpMenu})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MenuStrip"
        Me.MainMenu.Size = New System.Drawing.Size(1001, 24)
        Me.MainMenu.TabIndex = 4
        Me.MainMenu.Text = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewMenuItem, Me.Separator01, Me.OpenMenuItem, Me.Separator02, Me.SaveMenuItem, Me.SaveAsMenuItem, Me.Separator03, Me.PrintToolStripMenuItem, Me.PrintPreviewMenuItem, Me.PageSetupMenuItem, Me.Separator09, Me.CloseMenuItem})
        Me.FileMenu.Name = "FileToolStripMenuItem"
        Me.FileMenu.Size = New System.Drawing.Size(39, 20)
        Me.FileMenu.Text = "File"
        '
        'NewMenuItem
        '
        Me.NewMenuItem.Name = "NewToolStripMenuItem"
        Me.NewMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.NewMenuItem.Text = "New"
        '
        'Separator01
        '
        Me.Separator01.Name = "ToolStripSeparator14"
        Me.Separator01.Size = New System.Drawing.Size(151, 6)
        '
        'OpenMenuItem
        '
        Me.OpenMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.OpenMenuItem.Text = "Open"
        '
        'Separator02
        '
        Me.Separator02.Name = "ToolStripSeparator6"
        Me.Separator02.Size = New System.Drawing.Size(151, 6)
        '
        'SaveMenuItem
        '
        Me.SaveMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.SaveMenuItem.Text = "Save"
        '
        'SaveAsMenuItem
        '
        Me.SaveAsMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.SaveAsMenuItem.Text = "Save As.."
        '
        'Separator03
        '
        Me.Separator03.Name = "ToolStripSeparator7"
        Me.Separator03.Size = New System.Drawing.Size(151, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PrintToolStripMenuItem.Text = "Print.."
        '
        'PrintPreviewMenuItem
        '
        Me.PrintPreviewMenuItem.Name = EncodedStrings.ReadString(7201)
        Me.PrintPreviewMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PrintPreviewMenuItem.Text = EncodedStrings.ReadString(7260)
        '
        'PageSetupMenuItem
        '
        Me.PageSetupMenuItem.Name = EncodedStrings.ReadString(7293)
        Me.PageSetupMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PageSetupMenuItem.Text = EncodedStrings.ReadString(7346)
        '
        'Separator09
        '
        Me.Separator09.Name = EncodedStrings.ReadString(7373)
        Me.Separator09.Size = New System.Drawing.Size(151, 6)
        '
        'CloseMenuItem
        '
        Me.CloseMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CloseMenuItem.Text = "Close Form"
        '
        'MenuItem07
        '
        Me.MenuItem07.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoMenuItem, Me.RedoMenuItem, Me.Separator06, Me.MenuItem10, Me.MenuItem11, Me.MenuItem12, Me.Separator08, Me.MenuItem13, Me.Separator10, Me.SearchReplaceToolStripMenuItem, Me.Separator11, Me.CreateLinkToolStripMenuItem, Me.UnlinkToolStripMenuItem, Me.Separator12, Me.InsertTemplateToolStripMenuItem})
        Me.MenuItem07.Name = "EditToolStripMenuItem"
        Me.MenuItem07.Size = New System.Drawing.Size(39, 20)
        Me.MenuItem07.Text = "Edit"
        '
        'UndoMenuItem
        '
        Me.UndoMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.UndoMenuItem.Text = "Undo"
        '
        'RedoMenuItem
        '
        Me.RedoMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.RedoMenuItem.Text = "Redo"
        '
        'Separator06
        '
        Me.Separator06.Name = "ToolStripSeparator8"
        Me.Separator06.Size = New System.Drawing.Size(211, 6)
        '
        'MenuItem10
        '
        Me.MenuItem10.Name = "CutToolStripMenuItem"
        Me.MenuItem10.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.MenuItem10.Size = New System.Drawing.Size(214, 22)
        Me.MenuItem10.Text = "Cut"
        '
        'MenuItem11
        '
        Me.MenuItem11.Name = "CopyToolStripMenuItem"
        Me.MenuItem11.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuItem11.Size = New System.Drawing.Size(214, 22)
        Me.MenuItem11.Text = "Copy"
        '
        'MenuItem12
        '
        Me.MenuItem12.Name = "PasteToolStripMenuItem"
        Me.MenuItem12.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.MenuItem12.Size = New System.Drawing.Size(214, 22)
        Me.MenuItem12.Text = "Paste"
        '
        'Separator08
        '
        Me.Separator08.Name = "ToolStripSeparator9"
        Me.Separator08.Size = New System.Drawing.Size(211, 6)
        '
        'MenuItem13
        '
        Me.MenuItem13.Name = EncodedStrings.ReadString(5296)
        Me.MenuItem13.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.MenuItem13.Size = New System.Drawing.Size(214, 22)
        Me.MenuItem13.Text = EncodedStrings.ReadString(1586)
        '
        'Separator10
        '
        Me.Separator10.Name = "ToolStripSeparator10"
        Me.Separator10.Size = New System.Drawing.Size(211, 6)
        '
        'SearchReplaceToolStripMenuItem
        '
        Me.SearchReplaceToolStripMenuItem.Name = EncodedStrings.ReadString(7781)
        Me.SearchReplaceToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.SearchReplaceToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SearchReplaceToolStripMenuItem.Text = EncodedStrings.ReadString(7842)
        '
        'Separator11
        '
        Me.Separator11.Name = EncodedStrings.ReadString(7881)
        Me.Separator11.Size = New System.Drawing.Size(211, 6)
        '
        'CreateLinkToolStripMenuItem
        '
        Me.CreateLinkToolStripMenuItem.Name = EncodedStrings.ReadString(7920)
        Me.CreateLinkToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.CreateLinkToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.CreateLinkToolStripMenuItem.Text = EncodedStrings.ReadString(7975)
        '
        'UnlinkToolStripMenuItem
        '
        Me.UnlinkToolStripMenuItem.Name = EncodedStrings.ReadString(7998)
        Me.UnlinkToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.UnlinkToolStripMenuItem.Text = EncodedStrings.ReadString(8045)
        '
        'Separator12
        '
        Me.Separator12.Name = EncodedStrings.ReadString(8058)
        Me.Separator12.Size = New System.Drawing.Size(211, 6)
        '
        'InsertTemplateToolStripMenuItem
        '
        Me.InsertTemplateToolStripMenuItem.Name = EncodedStrings.ReadString(8097)
        Me.InsertTemplateToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.InsertTemplateToolStripMenuItem.Text = EncodedStrings.ReadString(8160)
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomMenu, Me.Separator13, Me.GridToolStripMenuItem, Me.RulerToolStripMenuItem, Me.GuidesToolStripMenuItem, Me.Separator14, Me.SnapToGridToolStripMenuItem, Me.Separator15, Me.ShowLinksToolStripMenuItem})
        Me.ViewMenu.Name = "FormatToolStripMenuItem"
        Me.ViewMenu.Size = New System.Drawing.Size(46, 20)
        Me.ViewMenu.Text = EncodedStrings.ReadString(8234)
        '
        'ZoomMenu
        '
        Me.ZoomMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.ResetZoomToolStripMenuItem})
        Me.ZoomMenu.Name = EncodedStrings.ReadString(8243)
        Me.ZoomMenu.Size = New System.Drawing.Size(141, 22)
        Me.ZoomMenu.Text = EncodedStrings.ReadString(8286)
        '
        'ZoomInToolStripMenuItem
        '
        Me.ZoomInToolStripMenuItem.Name = EncodedStrings.ReadString(8295)
        Me.ZoomInToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ZoomInToolStripMenuItem.Text = EncodedStrings.ReadString(8342)
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Name = EncodedStrings.ReadString(8357)
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ZoomOutToolStripMenuItem.Text = EncodedStrings.ReadString(8406)
        '
        'ResetZoomToolStripMenuItem
        '
        Me.ResetZoomToolStripMenuItem.Name = EncodedStrings.ReadString(8423)
        Me.ResetZoomToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.ResetZoomToolStripMenuItem.Text = EncodedStrings.ReadString(8476)
        '
        'Separator13
        '
        Me.Separator13.Name = "ToolStripSeparator11"
        Me.Separator13.Size = New System.Drawing.Size(138, 6)
        '
        'GridToolStripMenuItem
        '
        Me.GridToolStripMenuItem.Name = EncodedStrings.ReadString(8526)
        Me.GridToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.GridToolStripMenuItem.Text = EncodedStrings.ReadString(8569)
        '
        'RulerToolStripMenuItem
        '
        Me.RulerToolStripMenuItem.Name = EncodedStrings.ReadString(8578)
        Me.RulerToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.RulerToolStripMenuItem.Text = EncodedStrings.ReadString(8623)
        '
        'GuidesToolStripMenuItem
        '
        Me.GuidesToolStripMenuItem.Name = EncodedStrings.ReadString(8634)
        Me.GuidesToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.GuidesToolStripMenuItem.Text = EncodedStrings.ReadString(8681)
        '
        'Separator14
        '
        Me.Separator14.Name = "ToolStripSeparator12"
        Me.Separator14.Size = New System.Drawing.Size(138, 6)
        '
        'SnapToGridToolStripMenuItem
        '
        Me.SnapToGridToolStripMenuItem.Name = EncodedStrings.ReadString(8733)
        Me.SnapToGridToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.SnapToGridToolStripMenuItem.Text = EncodedStrings.ReadString(8788)
        '
        'Separator15
        '
        Me.Separator15.Name = "ToolStripSeparator13"
        Me.Separator15.Size = New System.Drawing.Size(138, 6)
        '
        'ShowLinksToolStripMenuItem
        '
        Me.ShowLinksToolStripMenuItem.Name = EncodedStrings.ReadString(8852)
        Me.ShowLinksToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.ShowLinksToolStripMenuItem.Text = EncodedStrings.ReadString(8905)
        '
        'MenuItem30
        '
        Me.MenuItem30.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem32, Me.FieldTypesMenu, Me.MenuItem31})
        Me.MenuItem30.Name = "DocumentScreenToolStripMenuItem"
        Me.MenuItem30.Size = New System.Drawing.Size(54, 20)
        Me.MenuItem30.Text = "View"
        '
        'MenuItem32
        '
        Me.MenuItem32.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem33, Me.MenuItem34, Me.MenuItem35})
        Me.MenuItem32.Name = EncodedStrings.ReadString(8986)
        Me.MenuItem32.Size = New System.Drawing.Size(145, 22)
        Me.MenuItem32.Text = EncodedStrings.ReadString(9033)
        '
        'MenuItem33
        '
        Me.MenuItem33.Name = EncodedStrings.ReadString(9046)
        Me.MenuItem33.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.MenuItem33.Size = New System.Drawing.Size(129, 22)
        Me.MenuItem33.Text = EncodedStrings.ReadString(9099)
        '
        'MenuItem34
        '
        Me.MenuItem34.Name = EncodedStrings.ReadString(9106)
        Me.MenuItem34.Size = New System.Drawing.Size(129, 22)
        Me.MenuItem34.Text = EncodedStrings.ReadString(9165)
        '
        'MenuItem35
        '
        Me.MenuItem35.Name = EncodedStrings.ReadString(9178)
        Me.MenuItem35.Size = New System.Drawing.Size(129, 22)
        Me.MenuItem35.Text = EncodedStrings.ReadString(9233)
        '
        'FieldTypesMenu
        '
        Me.FieldTypesMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FieldsTypesAllToolStripMenuItem, Me.FieldsTypesNoneToolStripMenuItem, Me.FieldsTypesInvertToolStripMenuItem})
        Me.FieldTypesMenu.Name = EncodedStrings.ReadString(9242)
        Me.FieldTypesMenu.Size = New System.Drawing.Size(145, 22)
        Me.FieldTypesMenu.Text = EncodedStrings.ReadString(9297)
        '
        'FieldsTypesAllToolStripMenuItem
        '
        Me.FieldsTypesAllToolStripMenuItem.Name = EncodedStrings.ReadString(9320)
        Me.FieldsTypesAllToolStripMenuItem.Size = New System.Drawing.Size(105, 22)
        Me.FieldsTypesAllToolStripMenuItem.Text = EncodedStrings.ReadString(9099)
        '
        'FieldsTypesNoneToolStripMenuItem
        '
        Me.FieldsTypesNoneToolStripMenuItem.Name = EncodedStrings.ReadString(9383)
        Me.FieldsTypesNoneToolStripMenuItem.Size = New System.Drawing.Size(105, 22)
        Me.FieldsTypesNoneToolStripMenuItem.Text = EncodedStrings.ReadString(9165)
        '
        'FieldsTypesInvertToolStripMenuItem
        '
        Me.FieldsTypesInvertToolStripMenuItem.Name = EncodedStrings.ReadString(9452)
        Me.FieldsTypesInvertToolStripMenuItem.Size = New System.Drawing.Size(105, 22)
        Me.FieldsTypesInvertToolStripMenuItem.Text = EncodedStrings.ReadString(9233)
        '
        'MenuItem31
        '
        Me.MenuItem31.Name = EncodedStrings.ReadString(9517)
        Me.MenuItem31.Size = New System.Drawing.Size(145, 22)
        Me.MenuItem31.Text = EncodedStrings.ReadString(9574)
        '
        'MenuItem16
        '
        Me.MenuItem16.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem17, Me.MenuItem24, Me.Separator16, Me.HorizontalSpacingMenu, Me.VerticalSpacingMenu, Me.Separator17, Me.MenuItem29})
        Me.MenuItem16.Name = EncodedStrings.ReadString(9601)
        Me.MenuItem16.Size = New System.Drawing.Size(56, 20)
        Me.MenuItem16.Text = EncodedStrings.ReadString(9648)
        '
        'MenuItem17
        '
        Me.MenuItem17.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem18, Me.MenuItem19, Me.MenuItem20, Me.MenuItem21, Me.MenuItem22, Me.MenuItem23})
        Me.MenuItem17.Name = EncodedStrings.ReadString(9661)
        Me.MenuItem17.Size = New System.Drawing.Size(180, 22)
        Me.MenuItem17.Text = EncodedStrings.ReadString(9706)
        '
        'MenuItem18
        '
        Me.MenuItem18.Name = EncodedStrings.ReadString(9717)
        Me.MenuItem18.Size = New System.Drawing.Size(118, 22)
        Me.MenuItem18.Text = EncodedStrings.ReadString(9762)
        '
        'MenuItem19
        '
        Me.MenuItem19.Name = EncodedStrings.ReadString(9773)
        Me.MenuItem19.Size = New System.Drawing.Size(118, 22)
        Me.MenuItem19.Text = EncodedStrings.ReadString(9822)
        '
        'MenuItem20
        '
        Me.MenuItem20.Name = EncodedStrings.ReadString(9837)
        Me.MenuItem20.Size = New System.Drawing.Size(118, 22)
        Me.MenuItem20.Text = EncodedStrings.ReadString(9884)
        '
        'MenuItem21
        '
        Me.MenuItem21.Name = EncodedStrings.ReadString(9897)
        Me.MenuItem21.Size = New System.Drawing.Size(118, 22)
        Me.MenuItem21.Text = EncodedStrings.ReadString(9940)
        '
        'MenuItem22
        '
        Me.MenuItem22.Name = EncodedStrings.ReadString(9949)
        Me.MenuItem22.Size = New System.Drawing.Size(118, 22)
        Me.MenuItem22.Text = EncodedStrings.ReadString(9998)
        '
        'MenuItem23
        '
        Me.MenuItem23.Name = EncodedStrings.ReadString(10013)
        Me.MenuItem23.Size = New System.Drawing.Size(118, 22)
        Me.MenuItem23.Text = EncodedStrings.ReadString(10062)
        '
        'MenuItem24
        '
        Me.MenuItem24.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem25, Me.MenuItem26, Me.MenuItem27})
        Me.MenuItem24.Name = EncodedStrings.ReadString(10077)
        Me.MenuItem24.Size = New System.Drawing.Size(180, 22)
        Me.MenuItem24.Text = EncodedStrings.ReadString(10136)
        '
        'MenuItem25
        '
        Me.MenuItem25.Name = EncodedStrings.ReadString(10165)
        Me.MenuItem25.Size = New System.Drawing.Size(110, 22)
        Me.MenuItem25.Text = EncodedStrings.ReadString(10210)
        '
        'MenuItem26
        '
        Me.MenuItem26.Name = EncodedStrings.ReadString(10221)
        Me.MenuItem26.Size = New System.Drawing.Size(110, 22)
        Me.MenuItem26.Text = EncodedStrings.ReadString(10268)
        '
        'MenuItem27
        '
        Me.MenuItem27.Name = EncodedStrings.ReadString(10281)
        Me.MenuItem27.Size = New System.Drawing.Size(110, 22)
        Me.MenuItem27.Text = EncodedStrings.ReadString(10324)
        '
        'Separator16
        '
        Me.Separator16.Name = EncodedStrings.ReadString(10333)
        Me.Separator16.Size = New System.Drawing.Size(177, 6)
        '
        'HorizontalSpacingMenu
        '
        Me.HorizontalSpacingMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HorizontalMakeEqualMenuItem, Me.HorizontalIncreaseMenuItem, Me.HorizontalDecreaseMenuItem, Me.HorizontalRemoveMenuItem})
        Me.HorizontalSpacingMenu.Name = EncodedStrings.ReadString(10372)
        Me.HorizontalSpacingMenu.Size = New System.Drawing.Size(180, 22)
        Me.HorizontalSpacingMenu.Text = EncodedStrings.ReadString(10441)
        '
        'HorizontalMakeEqualMenuItem
        '
        Me.HorizontalMakeEqualMenuItem.Name = EncodedStrings.ReadString(10478)
        Me.HorizontalMakeEqualMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.HorizontalMakeEqualMenuItem.Text = EncodedStrings.ReadString(10565)
        '
        'HorizontalIncreaseMenuItem
        '
        Me.HorizontalIncreaseMenuItem.Name = EncodedStrings.ReadString(10586)
        Me.HorizontalIncreaseMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.HorizontalIncreaseMenuItem.Text = EncodedStrings.ReadString(10671)
        '
        'HorizontalDecreaseMenuItem
        '
        Me.HorizontalDecreaseMenuItem.Name = EncodedStrings.ReadString(10688)
        Me.HorizontalDecreaseMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.HorizontalDecreaseMenuItem.Text = EncodedStrings.ReadString(10773)
        '
        'HorizontalRemoveMenuItem
        '
        Me.HorizontalRemoveMenuItem.Name = EncodedStrings.ReadString(10790)
        Me.HorizontalRemoveMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.HorizontalRemoveMenuItem.Text = EncodedStrings.ReadString(10871)
        '
        'VerticalSpacingMenu
        '
        Me.VerticalSpacingMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerticalMakeEqualMenuItem, Me.VerticalIncreaseMenuItem, Me.VerticalDecreaseMenuItem, Me.VerticalRemoveMenuItem})
        Me.VerticalSpacingMenu.Name = EncodedStrings.ReadString(10884)
        Me.VerticalSpacingMenu.Size = New System.Drawing.Size(180, 22)
        Me.VerticalSpacingMenu.Text = EncodedStrings.ReadString(10949)
        '
        'VerticalMakeEqualMenuItem
        '
        Me.VerticalMakeEqualMenuItem.Name = EncodedStrings.ReadString(10982)
        Me.VerticalMakeEqualMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.VerticalMakeEqualMenuItem.Text = EncodedStrings.ReadString(10565)
        '
        'VerticalIncreaseMenuItem
        '
        Me.VerticalIncreaseMenuItem.Name = EncodedStrings.ReadString(11065)
        Me.VerticalIncreaseMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.VerticalIncreaseMenuItem.Text = EncodedStrings.ReadString(10671)
        '
        'VerticalDecreaseMenuItem
        '
        Me.VerticalDecreaseMenuItem.Name = EncodedStrings.ReadString(11146)
        Me.VerticalDecreaseMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.VerticalDecreaseMenuItem.Text = EncodedStrings.ReadString(10773)
        '
        'VerticalRemoveMenuItem
        '
        Me.VerticalRemoveMenuItem.Name = EncodedStrings.ReadString(11227)
        Me.VerticalRemoveMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.VerticalRemoveMenuItem.Text = EncodedStrings.ReadString(10871)
        '
        'Separator17
        '
        Me.Separator17.Name = EncodedStrings.ReadString(11304)
        Me.Separator17.Size = New System.Drawing.Size(177, 6)
        '
        'MenuItem29
        '
        Me.MenuItem29.Name = EncodedStrings.ReadString(11341)
        Me.MenuItem29.Size = New System.Drawing.Size(180, 22)
        Me.MenuItem29.Text = EncodedStrings.ReadString(11408)
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutMenuItem})
        Me.HelpMenu.Name = EncodedStrings.ReadString(4969)
        Me.HelpMenu.Size = New System.Drawing.Size(45, 20)
        Me.HelpMenu.Text = EncodedStrings.ReadString(5012)
        '
        'AboutMenuItem
        '
        Me.AboutMenuItem.Name = EncodedStrings.ReadString(5021)
        Me.AboutMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.AboutMenuItem.Text = EncodedStrings.ReadString(5066)
        '
        'ToolStrip01
        '
        Me.ToolStrip01.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip01.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button01, Me.Button02, Me.Button03, Me.Button04, Me.Button05, Me.Button06})
        Me.ToolStrip01.Location = New System.Drawing.Point(3, 49)
        Me.ToolStrip01.Name = "m_toolstrip"
        Me.ToolStrip01.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip01.Size = New System.Drawing.Size(149, 25)
        Me.ToolStrip01.TabIndex = 5
        Me.ToolStrip01.Text = "ToolStrip4"
        '
        'Button01
        '
        Me.Button01.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button01.Image = Resources2.align_left_on_16x16
        Me.Button01.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button01.Name = "m_alignLeft"
        Me.Button01.Size = New System.Drawing.Size(23, 22)
        Me.Button01.Text = "Format"
        '
        'Button02
        '
        Me.Button02.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button02.Image = Resources2.CenterInFormHorizontally_8502
        Me.Button02.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button02.Name = "m_centerHorizontally"
        Me.Button02.Size = New System.Drawing.Size(23, 22)
        Me.Button02.Text = "Bold"
        '
        'Button03
        '
        Me.Button03.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button03.Image = Resources2.align_right_on_16x16
        Me.Button03.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button03.Name = "m_alignRight"
        Me.Button03.Size = New System.Drawing.Size(23, 22)
        Me.Button03.Text = "Italics"
        '
        'Button04
        '
        Me.Button04.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button04.Image = Resources2.align_top_on_16x16
        Me.Button04.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button04.Name = "m_alignTop"
        Me.Button04.Size = New System.Drawing.Size(23, 22)
        Me.Button04.Text = "Underline"
        '
        'Button05
        '
        Me.Button05.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button05.Image = Resources2.CenterInFormVertically_8503
        Me.Button05.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button05.Name = "m_centerVertically"
        Me.Button05.Size = New System.Drawing.Size(23, 22)
        Me.Button05.Text = "Text Color"
        '
        'Button06
        '
        Me.Button06.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button06.Image = Resources2.align_bottom_on_16x16
        Me.Button06.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button06.Name = "m_alignBottom"
        Me.Button06.Size = New System.Drawing.Size(23, 22)
        Me.Button06.Text = "Back Color"
        '
        'ToolContainer
        '
        Me.ToolContainer.BottomToolStripPanelVisible = False
        '
        'ToolContainer.ContentPanel
        '
        Me.ToolContainer.ContentPanel.AutoScroll = True
        Me.ToolContainer.ContentPanel.Controls.Add(Me.SplitContainer01)
        Me.ToolContainer.ContentPanel.Size = New System.Drawing.Size(1001, 506)
        Me.ToolContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolContainer.LeftToolStripPanelVisible = False
        Me.ToolContainer.Location = New System.Drawing.Point(0, 0)
        Me.ToolContainer.Name = "ToolStripContainer"
        Me.ToolContainer.RightToolStripPanelVisible = False
        Me.ToolContainer.Size = New System.Drawing.Size(1001, 580)
        Me.ToolContainer.TabIndex = 6
        Me.ToolContainer.Text = "ToolStripContainer1"
        '
        'ToolContainer.TopToolStripPanel
        '
        Me.ToolContainer.TopToolStripPanel.Controls.Add(Me.MainMenu)
        Me.ToolContainer.TopToolStripPanel.Controls.Add(Me.ToolStrip02)
        Me.ToolContainer.TopToolStripPanel.Controls.Add(Me.ToolStrip03)
        Me.ToolContainer.TopToolStripPanel.Controls.Add(Me.ToolStrip01)
        '
        'SplitContainer01
        '
        Me.SplitContainer01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer01.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer01.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer01.Name = "SplitContainer12"
        '
        'SplitContainer01.Panel1
        '
        Me.SplitContainer01.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.SplitContainer01.Panel1.Controls.Add(Me.FieldTree)
        Me.SplitContainer01.Panel1.Controls.Add(Me.FieldTypesBar)
        '
        'SplitContainer01.Panel2
        '
        Me.SplitContainer01.Panel2.Controls.Add(Me.SplitContainer02)
        Me.SplitContainer01.Size = New System.Drawing.Size(1001, 506)
        Me.SplitContainer01.SplitterDistance = 140
        Me.SplitContainer01.TabIndex = 7
        '
        'FieldTree
        '
        Me.FieldTree.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FieldTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FieldTree.HideSelection = False
        Me.FieldTree.Indent = 5
        Me.FieldTree.Location = New System.Drawing.Point(17, 211)
        Me.FieldTree.Name = "m_headerTree"
        Me.FieldTree.Size = New System.Drawing.Size(121, 97)
        Me.FieldTree.TabIndex = 2
        '
        'FieldTypesBar
        '
        Me.FieldTypesBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.FieldTypesBar.Location = New System.Drawing.Point(0, 0)
        Me.FieldTypesBar.Name = "m_fieldTypes"
        Me.FieldTypesBar.Size = New System.Drawing.Size(140, 201)
        Me.FieldTypesBar.TabIndex = 1
        '
        'SplitContainer02
        '
        Me.SplitContainer02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer02.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer02.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer02.Name = "SplitContainer13"
        '
        'SplitContainer02.Panel1
        '
        Me.SplitContainer02.Panel1.Controls.Add(Me.Designer)
        '
        'SplitContainer02.Panel2
        '
        Me.SplitContainer02.Panel2.Controls.Add(Me.ButtonExtraRemove)
        Me.SplitContainer02.Panel2.Controls.Add(Me.ButtonExtraAdd)
        Me.SplitContainer02.Panel2.Controls.Add(Me.ItemList)
        Me.SplitContainer02.Panel2.Controls.Add(Me.Inspector)
        Me.SplitContainer02.Size = New System.Drawing.Size(857, 506)
        Me.SplitContainer02.SplitterDistance = 556
        Me.SplitContainer02.TabIndex = 0
        '
        'Designer
        '
        Me.Designer.BackColor = System.Drawing.SystemColors.Window
        Me.Designer.CanChangeMode = True
        Me.Designer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Designer.DoLink = False
        Me.Designer.DoUnLink = False
        Me.Designer.EnableUndoRedo = True
        Me.Designer.Location = New System.Drawing.Point(0, 0)
        Me.Designer.Mode = LabEngine.FormDesigner.Modes.Design
        Me.Designer.Name = "m_formDesigner"
        Me.Designer.Project = Nothing
        Me.Designer.ShowScrollbars = True
        Me.Designer.Size = New System.Drawing.Size(556, 506)
        Me.Designer.TabIndex = 3
        Me.Designer.Zoom = 1.0R
        '
        'ButtonExtraRemove
        '
        Me.ButtonExtraRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonExtraRemove.Location = New System.Drawing.Point(222, 483)
        Me.ButtonExtraRemove.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonExtraRemove.Name = "m_btnUnregister"
        Me.ButtonExtraRemove.Size = New System.Drawing.Size(75, 23)
        Me.ButtonExtraRemove.TabIndex = 4
        Me.ButtonExtraRemove.Text = EncodedStrings.ReadString(1586)
        Me.ButtonExtraRemove.UseVisualStyleBackColor = True
        '
        'ButtonExtraAdd
        '
        Me.ButtonExtraAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonExtraAdd.Location = New System.Drawing.Point(147, 483)
        Me.ButtonExtraAdd.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonExtraAdd.Name = "m_btnRegister"
        Me.ButtonExtraAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonExtraAdd.TabIndex = 4
        Me.ButtonExtraAdd.Text = "Add"
        Me.ButtonExtraAdd.UseVisualStyleBackColor = True
        '
        'ItemList
        '
        Me.ItemList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ItemList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameColumn, Me.ValueColumn})
        Me.ItemList.FullRowSelect = True
        Me.ItemList.GridLines = True
        Me.ItemList.Location = New System.Drawing.Point(0, 367)
        Me.ItemList.Margin = New System.Windows.Forms.Padding(0)
        Me.ItemList.Name = "FormControls"
        Me.ItemList.Size = New System.Drawing.Size(297, 116)
        Me.ItemList.TabIndex = 3
        Me.ItemList.UseCompatibleStateImageBehavior = False
        Me.ItemList.View = System.Windows.Forms.View.Details
        '
        'NameColumn
        '
        Me.NameColumn.Text = "Name"
        '
        'ValueColumn
        '
        Me.ValueColumn.Text = "Type"
        '
        'ToolStrip02
        '
        Me.ToolStrip02.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip02.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button07, Me.Separator04, Me.Button08, Me.Separator05, Me.Button09, Me.Button10, Me.ToolStripButtonFileRun})
        Me.ToolStrip02.Location = New System.Drawing.Point(3, 24)
        Me.ToolStrip02.Name = "m_mainToolStrip"
        Me.ToolStrip02.Size = New System.Drawing.Size(139, 25)
        Me.ToolStrip02.TabIndex = 6
        '
        'Button07
        '
        Me.Button07.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button07.Image = Resources2.NewFile_6276
        Me.Button07.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button07.Name = "NewTool"
        Me.Button07.Size = New System.Drawing.Size(23, 22)
        Me.Button07.Text = "New"
        '
        'Separator04
        '
        Me.Separator04.Name = "ToolStripSeparator5"
        Me.Separator04.Size = New System.Drawing.Size(6, 25)
        '
        'Button08
        '
        Me.Button08.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button08.Image = Resources2.OpenFileDialog_692
        Me.Button08.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button08.Name = "OpenTool"
        Me.Button08.Size = New System.Drawing.Size(23, 22)
        Me.Button08.Text = "Open"
        '
        'Separator05
        '
        Me.Separator05.Name = "ToolStripSeparator3"
        Me.Separator05.Size = New System.Drawing.Size(6, 25)
        '
        'Button09
        '
        Me.Button09.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button09.Image = Resources2.Save_6530
        Me.Button09.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button09.Name = "btnSave"
        Me.Button09.Size = New System.Drawing.Size(23, 22)
        Me.Button09.Text = "Save"
        '
        'Button10
        '
        Me.Button10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button10.Image = Resources2.SaveFileDialogControl_703
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "SaveAsTool"
        Me.Button10.Size = New System.Drawing.Size(23, 22)
        Me.Button10.Text = "Save As"
        '
        'ToolStripButtonFileRun
        '
        Me.ToolStripButtonFileRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFileRun.Image = Resources2.Macro_618
        Me.ToolStripButtonFileRun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFileRun.Name = "btnMacro"
        Me.ToolStripButtonFileRun.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonFileRun.Text = EncodedStrings.ReadString(12583)
        Me.ToolStripButtonFileRun.ToolTipText = "Macro"
        '
        'ToolStrip03
        '
        Me.ToolStrip03.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip03.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button14, Me.Button15, Me.Separator07, Me.Button11, Me.Button12, Me.Button13})
        Me.ToolStrip03.Location = New System.Drawing.Point(142, 24)
        Me.ToolStrip03.Name = "EditToolStrip"
        Me.ToolStrip03.Size = New System.Drawing.Size(133, 25)
        Me.ToolStrip03.TabIndex = 7
        '
        'Button14
        '
        Me.Button14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button14.Image = Resources2.Undo_16x
        Me.Button14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button14.Name = "UndoTool"
        Me.Button14.Size = New System.Drawing.Size(23, 22)
        Me.Button14.Text = "Undo"
        Me.Button14.ToolTipText = "Undo"
        '
        'Button15
        '
        Me.Button15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button15.Image = Resources2.Redo_16x
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "RedoTool"
        Me.Button15.Size = New System.Drawing.Size(23, 22)
        Me.Button15.Text = "Redo"
        Me.Button15.ToolTipText = "Redo"
        '
        'Separator07
        '
        Me.Separator07.Name = "ToolStripSeparator1"
        Me.Separator07.Size = New System.Drawing.Size(6, 25)
        '
        'Button11
        '
        Me.Button11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button11.Image = Resources2.Cut_6523
        Me.Button11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button11.Name = "CutTool"
        Me.Button11.Size = New System.Drawing.Size(23, 22)
        Me.Button11.Text = EncodedStrings.ReadString(12583)
        Me.Button11.ToolTipText = "Cut"
        '
        'Button12
        '
        Me.Button12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button12.Image = Resources2.Copy_6524
        Me.Button12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button12.Name = "CopyTool"
        Me.Button12.Size = New System.Drawing.Size(23, 22)
        Me.Button12.Text = "Copy"
        Me.Button12.ToolTipText = "Copy"
        '
        'Button13
        '
        Me.Button13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button13.Image = Resources2.Paste_6520
        Me.Button13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button13.Name = "PasteTool"
        Me.Button13.Size = New System.Drawing.Size(23, 22)
        Me.Button13.Text = "Paste"
        Me.Button13.ToolTipText = "Paste"
        '
        'IconList
        '
        Me.IconList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.IconList.ImageSize = New System.Drawing.Size(16, 16)
        Me.IconList.TransparentColor = System.Drawing.Color.Transparent
        '
        'FormFormDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1001, 580)
        Me.Controls.Add(Me.ToolContainer)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "FormFormDesigner"
        Me.Text = "Form Designer"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ToolStrip01.ResumeLayout(False)
        Me.ToolStrip01.PerformLayout()
        Me.ToolContainer.ContentPanel.ResumeLayout(False)
        Me.ToolContainer.TopToolStripPanel.ResumeLayout(False)
        Me.ToolContainer.TopToolStripPanel.PerformLayout()
        Me.ToolContainer.ResumeLayout(False)
        Me.ToolContainer.PerformLayout()
        Me.SplitContainer01.Panel1.ResumeLayout(False)
        Me.SplitContainer01.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer01.ResumeLayout(False)
        Me.SplitContainer02.Panel1.ResumeLayout(False)
        Me.SplitContainer02.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer02, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer02.ResumeLayout(False)
        Me.ToolStrip02.ResumeLayout(False)
        Me.ToolStrip02.PerformLayout()
        Me.ToolStrip03.ResumeLayout(False)
        Me.ToolStrip03.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
