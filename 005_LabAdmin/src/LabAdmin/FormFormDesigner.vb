' Sets up a window for laying out fields on a page, with a property grid, a toolbox of field
' types, a key/value list, and menus and tool strips for file, edit, alignment, spacing, zoom and
' selection commands. The constructor lets InitializeComponent build the controls first. It then
' gives the designer a new project, clears the printer margins, sizes the project to the default
' paper, and wires up the item list and its two buttons. It ends by filling an image list with a
' blank image and one image per available field type, keyed by the type's name, and giving that
' list to the field tree.
Namespace LabAdmin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormFormDesigner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form still releases its window handle and child
        ' controls even if disposing the component container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed container
            ' is left alone and only the base cleanup runs.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses bind to them, and assigning a new
    ''' control to one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents PropertyGridEditor As System.Windows.Forms.PropertyGrid
    Friend WithEvents MenuStripMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripAlignment As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonAlignmentLefts As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAlignmentCenters As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAlignmentRights As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAlignmentTops As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAlignmentMiddles As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonAlignmentBottoms As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainerMain As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainerMain As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainerDesigner As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' The toolbox and the item list use the application's own control types rather than stock
    ''' Windows Forms controls, so their behaviour comes from those classes.
    ''' </summary>
    Friend WithEvents Toolbox As FieldTypesToolbox
    Friend WithEvents ToolStripFile As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonFileNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonFileOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonFileSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonFileSaveAs As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripEdit As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonEditCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PageSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeftsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CentersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RightsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MiddlesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BottomsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeSameSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WidthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HeightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BothToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoValuePaddingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ByFieldTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldsAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldsInvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldsNoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldTypesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldsTypesAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldsTypesInvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldsTypesNoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonFileRun As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SearchReplaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HorizontalSpacingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalSpacingMakeEqualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalSpacingIncreaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalSpacingDecreaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HorizontalSpacingRemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalSpacingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalSpacingMakeEqualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalSpacingIncreaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalSpacingDecreaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerticalSpacingRemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IconList As System.Windows.Forms.ImageList
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RulerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GuidesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SnapToGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreateLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnlinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemList As LabEngine.AdvancedListView
    Friend WithEvents ColumnHeaderKey As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonExtraAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonExtraRemove As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InsertTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private _form As LabEngine.form
    Private _isModified As Boolean
    Private _paperSize As System.Drawing.Size
    Private _isUpdatingFieldTree As Boolean
    ''' <summary>
    ''' Field initializers run before the constructor body, so the printer and its settings already
    ''' exist when New configures them.
    ''' </summary>
    Private _projectPrinter As New LabEngine.ProjectPrinter
    Private _printerSettings As New System.Drawing.Printing.PrinterSettings
    ''' <summary>
    ''' Starts as True, so a layout counts as pending from the moment the form is built.
    ''' </summary>
    Private _isLayoutPending As Boolean = True
    Private _layoutTimer As System.Threading.Timer
    Private _searchReplace As SearchReplace
    ''' <summary>
    ''' A due time and period of -1 (Timeout.Infinite) create the timer stopped, so nothing fires
    ''' until Change is called on it. The callback runs on a thread-pool thread, so
    ''' HandleFieldTreeTimer must use Invoke before touching any control.
    ''' </summary>
    Private _fieldTreeTimer As New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf HandleFieldTreeTimer), Nothing, System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
    Public Event FormSaved As FormSavedEventHandler
    Private _isDirty As Boolean

    ''' <summary>
    ''' The order of steps matters here: the project must exist before its size is set, and the
    ''' margins are cleared before the settings are handed to the printer and read for the page
    ''' size.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Designer.Project = New LabEngine.Project(TextHelpers.CurrentLabData, True)
        ' With all four margins at zero the printable area matches the whole sheet, so the project
        ' can use the full paper size.
        _printerSettings.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 0)
        _projectPrinter.PrinterSettings = _printerSettings
        ' PaperSize reports its Width and Height in hundredths of an inch. A default Letter sheet,
        ' for example, gives 850 by 1100, and those numbers become the project size as they stand.
        Me.Designer.Project.Size = New System.Drawing.Size(_printerSettings.DefaultPageSettings.PaperSize.Width, _printerSettings.DefaultPageSettings.PaperSize.Height)
        ' Turns on in-place editing of the value column, started by a double-click as the
        ' edit-mode argument selects; edits come back through the SubItemChanged event handled
        ' below.
        Me.ItemList.EnableSubItemEdit(True, LabEngine.AdvancedListView.SubItemEditMode.DoubleClick) = True
        ' Keeps the selected row highlighted after the list loses focus, for example when the user
        ' clicks the Add or Remove button next to it.
        Me.ItemList.HideSelection = False
        ' With MultiSelect off, at most one row is ever selected, so the handlers only ever deal
        ' with a single row.
        Me.ItemList.MultiSelect = False
        ' The handlers are attached here, after InitializeComponent has filled in the control
        ' fields; calling AddHandler on a field that is still Nothing would throw.
        AddHandler Me.ItemList.KeyUp, AddressOf HandleItemListKeyUp
        AddHandler Me.ItemList.SelectedIndexChanged, AddressOf HandleListSelectionChanged
        AddHandler Me.ItemList.SubItemChanged, AddressOf SyncSubItemValues
        AddHandler Me.ButtonExtraAdd.Click, AddressOf HandleExtraAddClick
        ' Both extra-entry buttons start disabled, and the constructor never enables them.
        Me.ButtonExtraAdd.Enabled = False
        AddHandler Me.ButtonExtraRemove.Click, AddressOf HandleExtraRemoveClick
        Me.ButtonExtraRemove.Enabled = False
        ' White text on dim grey sets the field tree apart from the other panels.
        Me.FieldTree.ForeColor = Color.White
        Me.FieldTree.BackColor = Color.DimGray
        ' A newly made 16 by 16 bitmap has no drawn content, so it serves as a blank placeholder
        ' icon.
        Dim bmp As New Bitmap(16, 16)
        ' Tree nodes that use this key get the blank icon, so they keep the same indent as nodes
        ' that show a field-type picture.
        Me.IconList.Images.Add(EncodedStrings.ReadString(13343), bmp)
        ' Each image is stored under the field type's Type.ToString value, so a tree node can find
        ' its icon by setting its image key to that same string.
        For Each ftyp As LabEngine.IFieldType In LabEngine.Project.GetAvailableFieldTypes(Nothing, True)
            ' The resource name is "FieldType_" followed by the type name. A field type with no
            ' matching resource gets no real picture.
            Me.IconList.Images.Add(ftyp.Type.ToString, Resources2.ResourceManager.GetObject("FieldType_" + ftyp.Type.ToString))
        Next
        ' The list is attached only after it has been filled, so every key added above can be
        ' found when tree nodes ask for their images.
        Me.FieldTree.ImageList = Me.IconList

    End Sub

End Class
End Namespace
