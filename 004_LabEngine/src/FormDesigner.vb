' A WinForms user control that draws a Project's fields and their field types on a zoomable,
' scrollable page and lets the user arrange or fill them in. In design mode, the press handler
' picks a selection handle or the topmost item, the move handler drags, resizes or draws a rubber
' band, and the release handler applies the band and records an undo snapshot. In run mode,
' clicks, Enter and the arrow keys open an inline text box or combo box over a value, and closing
' it writes the value back into the field type. Each paint rebuilds the item-bounds table and the
' handle table that the mouse and keyboard handlers hit-test against, so input always sees the
' layout of the last paint. Undo keeps a list of project clones indexed by mintHistoryIndex, fed
' by project change events. Cut, copy and paste keep an in-memory list and also place fields on
' the clipboard as XML strings.
Imports System.Drawing.Drawing2D
Imports LabEngine.FieldTypes
Imports System.ComponentModel

Partial Public Class FormDesigner
    Inherits System.Windows.Forms.UserControl

#Region " Interna"
    ''' <summary>
    ''' Handles 1 to 9 form a 3x3 grid in reading order, with Move in the centre. MouseMove derives
    ''' column and row from (value - 1) Mod 3 and (value - 1) \ 3, so this numbering must not
    ''' change. Pivot, at 10, lies outside the grid, and the drag code skips it.
    ''' </summary>
    Private Enum ResizeHandle
        None = 0
        TopLeft = 1
        TopCenter = 2
        TopRight = 3
        MiddleLeft = 4
        Move = 5
        MiddleRight = 6
        BottomLeft = 7
        BottomCenter = 8
        BottomRight = 9
        Pivot = 10
    End Enum
    ''' <summary>
    ''' The rectangle drawn for one handle in the last paint, and whether it accepts hits.
    ''' UpdateCurrentMovingEdge ignores entries whose IsEnabled is False.
    ''' </summary>
    Private Structure HandleState
        Dim Bounds As System.Drawing.Rectangle
        Dim IsEnabled As Boolean
        Sub New(ByVal a_Bounds As System.Drawing.Rectangle, ByVal a_valid As Boolean)
            Bounds = a_Bounds
            IsEnabled = a_valid
        End Sub
    End Structure

    ''' <summary>
    ''' The union of the bounds of all selected items. DrawFieldsBox rebuilds it on every paint, and
    ''' the selection handles are laid out around it.
    ''' </summary>
    Private ngMovingRectangle As New System.Drawing.Rectangle
    ''' <summary>
    ''' The rubber band in page coordinates while dragging from empty space. On release, the field
    ''' types it touches become the selection, and it is then emptied.
    ''' </summary>
    Private ngSelectionBand As New System.Drawing.Rectangle
    ''' <summary>
    ''' DrawHandle fills this table while painting, and DrawFieldsBox clears it earlier in the same
    ''' paint. Dictionary.Add rejects a repeated key, so each handle may be drawn only once per
    ''' paint.
    ''' </summary>
    Private mdicMovingEdges As New Dictionary(Of ResizeHandle, HandleState)
    ''' <summary>
    ''' The handle under the pointer at the last press or hover. Move drags the whole selection,
    ''' None starts a rubber band, and the edge and corner values resize.
    ''' </summary>
    Private mptCurrentMovingEdge As ResizeHandle
    ''' <summary>
    ''' True from the first real left-button drag step until release, and also during AlignSelected.
    ''' While it is set, AddStatusToList records nothing and DrawFieldsBox draws guide lines.
    ''' </summary>
    Private mpblnDoMovingEdges As Boolean
    ''' <summary>
    ''' The Ctrl state, tracked only in design mode. While it is set, the mouse wheel zooms instead
    ''' of scrolling.
    ''' </summary>
    Private mblnControlPressed As Boolean
    ''' <summary>
    ''' The page point of the last press. It is the fixed corner of the rubber band and tells a real
    ''' drag from a click.
    ''' </summary>
    Private mpptMouseDownPoint As Point
    ''' <summary>
    ''' The point the next drag delta is measured from. It advances only by the delta actually
    ''' applied, so any remainder left by grid snapping carries over to the next move. In run mode
    ''' it is the click point that editors hit-test with.
    ''' </summary>
    Private mpptDragPoint As Point
    ''' <summary>
    ''' The pointer's current page point, where the rubber line drawn in link mode ends.
    ''' </summary>
    Private mpptDrawLinkPoint As Point
    ''' <summary>
    ''' Level0 fills the band and the selected items, Level1 and Level3 mark the first selected item
    ''' and its parent, Level2 and Level4 mark the others, and Level1 also draws the links. All are
    ''' disposed when the window handle is destroyed.
    ''' </summary>
    Private mpobjPenLevel0 As New Pen(Color.SteelBlue)
    Private mpobjBrushLevel0 As New SolidBrush(Color.FromArgb(40, Color.SteelBlue))
    Private mpobjPenLevel1 As New Pen(Color.SlateGray, 2)
    Private mpobjPenLevel2 As New Pen(Color.DarkGray)
    Private mpobjPenLevel3 As New Pen(Color.Blue)
    Private mpobjPenLevel4 As New Pen(Color.CornflowerBlue)
    Private mpobjProject As Project
    ''' <summary>
    ''' The link and unlink mode flags. A right-button release clears them, and MouseUp drives their
    ''' two-click and one-click flows.
    ''' </summary>
    Private ncblnDoLink As Boolean
    Private ncblnDoUnlink As Boolean
    ''' <summary>
    ''' The selection list. Its order matters: item 0 is the reference for AlignSelected, the parent
    ''' for drops and pastes, and the item that run-mode editing and navigation start from.
    ''' </summary>
    Private ncliSelectedItems As New List(Of BaseItem)
    ''' <summary>
    ''' Each item's bounds as of the last paint. Band selection and GetFieldTypeByDirection search
    ''' this table, so they see the layout of the last paint, not the live bounds.
    ''' </summary>
    Private ncdicAllItems As New Dictionary(Of BaseItem, Rectangle)
    ''' <summary>
    ''' A 1x1 size used to turn a point into a rectangle. Intersecting it with bounds b is true
    ''' exactly when b.Left &lt;= x &lt; b.Right and b.Top &lt;= y &lt; b.Bottom.
    ''' </summary>
    Private ncsizHitProbe As New Size(1, 1)
    ''' <summary>
    ''' The ruler band size in page units. Paint resets it to empty before DrawRuler sets it, and
    ''' ConvertPointToMatrixScale subtracts it when mapping mouse points.
    ''' </summary>
    Private ncsizRuler As Size
    ''' <summary>
    ''' The negated scrollbar values, set by UpdateScrollBars. Paint applies this translation after
    ''' the ruler shift.
    ''' </summary>
    Private ncptDesignerOffset As Point
    Private myMode As Modes
    Private mblnShowScrollbars As Boolean
    Private mblnCanChangeMode As Boolean
    Private mblnPreviousMouseDown As Boolean
    ''' <summary>
    ''' The lower bound on the zoom, kept by both the Zoom setter and the Ctrl+wheel zoom.
    ''' </summary>
    Private Shared mdblMinZoom As Double = 0.01
    ''' <summary>
    ''' In link mode, the item picked by the first click, whose ReferenceFieldType the second click
    ''' sets. In unlink mode, the item whose link is cleared.
    ''' </summary>
    Private mpobjItemForLinking As BaseItem
    ''' <summary>
    ''' The items from the last copy or cut, held by reference. While the list is not empty, paste
    ''' uses it and skips reading the clipboard.
    ''' </summary>
    Private mlistCopiedTypes As New List(Of BaseItem)

#End Region

    ''' <summary>
    ''' Read only when Project is assigned. Changing it later neither starts nor stops history for
    ''' the project already loaded.
    ''' </summary>
    Public mEnableUndoRedo As Boolean
    ''' <summary>
    ''' The undo snapshots, oldest first. mintHistoryIndex points at the snapshot that matches the
    ''' live project, and entries after it are redo states.
    ''' </summary>
    Private mlistProjects As New List(Of Project)
    Private mintHistoryIndex As Integer
    ''' <summary>
    ''' AddStatusToList records nothing until this is set, which happens when a non-null project is
    ''' assigned while undo is enabled.
    ''' </summary>
    Private mblnRecordHistory As Boolean


#Region " Events "
    Public Event SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ModeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ProjectChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' PreRender is raised on every paint, even with no project loaded. PreRenderAfterGrid and
    ''' PostRenderWithTranslation are raised while the page transform and clip are still active.
    ''' PostRender is raised last, after the transform has been reset.
    ''' </summary>
    Public Event PreRender(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    Public Event PreRenderAfterGrid(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    Public Event PostRender(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    Public Event PostRenderWithTranslation(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
#End Region

#Region " Enums "
    Public Enum EditOperation
        Undo = 0
        Redo = 1
        Cut = 2
        Copy = 3
        Paste = 4
        Delete = 5
    End Enum

    Public Enum ItemsFormatMode
        Lefts = 0
        Centers = 1
        Rights = 2
        Tops = 3
        Middles = 4
        Bottoms = 5
        SameWidth = 6
        SameHeight = 7
        SameWidthAndHeight = 8
        HorizontalMakeEqual = 9
        HorizontalIncrease = 10
        HorizontalDecrease = 11
        HorizontalRemove = 12
        VerticalMakeEqual = 13
        VerticalIncrease = 14
        VerticalDecrease = 15
        VerticalRemove = 16
        AutoValuePadding = 17
    End Enum

    Public Enum ItemsSelectionMode
        All = 0
        None = 1
        Invert = 2
        ByFieldType = 3
    End Enum

    ''' <summary>
    ''' Selection and Runtime share the values of ViewOnly and Run, so every comparison treats each
    ''' alias exactly like its partner.
    ''' </summary>
    Public Enum Modes
        Design = 0
        Run = 1
        ViewOnly = 2
        Selection = ViewOnly
        Runtime = Run
    End Enum

    Public Enum SearchDirection
        Left = 0
        Right = 1
        Up = 2
        Down = 3
    End Enum
#End Region

#Region " From Designer "

    ''' <summary>
    ''' The parent depends on the current selection, which DragEnter set by hit-testing where the
    ''' pointer entered. With no selection, a new Field is created to hold the dropped type. A
    ''' selected field type means its parent field, and a selected field means that field itself.
    ''' </summary>
    Private Sub FormDesigner_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' This is function running when "drop" event is fired
        Dim dropPoint As Point = New Point(e.X, e.Y)
        ' The screen point is converted to client pixels and then to page units, so the new item
        ' lands under the cursor at any zoom and scroll position.
        Dim objectLocation As Point = ConvertPointToMatrixScale(PointToClient(dropPoint))
        Dim loObject As FieldTypes.FieldType = Nothing

        If mpobjProject.Settings.SnapToGrid Then
            ' Subtracting the remainder rounds toward zero. With a grid of 10, x = 37 becomes 30,
            ' and x = -7 becomes 0, because VB Mod keeps the sign of the dividend.
            objectLocation.X -= objectLocation.X Mod mpobjProject.Settings.GridSize.Width
            objectLocation.Y -= objectLocation.Y Mod mpobjProject.Settings.GridSize.Height
        End If

        Dim sDataFormat As String
        ' Every format whose name contains "LabEngine." yields its own clone. If several formats
        ' match, all of them are added, and loObject ends up holding the last one.
        For Each sDataFormat In e.Data.GetFormats()
            If sDataFormat.Contains("LabEngine.") Then
                ' The dropped payload is cast to FieldType and cloned, and the clone gets a new
                ' GUID, caption, project and location. This keeps the clone distinct from the
                ' dragged source.
                loObject = CType(CType(e.Data.GetData(sDataFormat), FieldTypes.FieldType).Clone, FieldTypes.FieldType)
                loObject.Project = mpobjProject
                loObject.GUID = Guid.NewGuid
                loObject.Caption = "TXT " & loObject.Type.ToString & " Control"
                loObject.Location = objectLocation
                If ncliSelectedItems.Count = 0 Then
                    Dim myField As New Field(mpobjProject)
                    myField.Types.Add(loObject)
                    mpobjProject.Fields.Add(myField)
                Else
                    If TypeOf ncliSelectedItems(0) Is FieldType Then
                        CType(ncliSelectedItems(0), FieldType).Parent.Types.Add(loObject)
                    ElseIf TypeOf ncliSelectedItems(0) Is Field Then
                        CType(ncliSelectedItems(0), Field).Types.Add(loObject)
                    End If
                End If
            End If
        Next
        Focus()
        ' SelectItemAt probes the new item's top-left corner, so the new item is selected unless a
        ' field type with a higher ZOrder covers that point.
        If loObject IsNot Nothing Then SelectItemAt(loObject.Location)
        RaiseEvent SelectionChanged(Me, New System.EventArgs())
        Invalidate()
    End Sub

    ''' <summary>
    ''' Accepts the drag as a copy only when a format name contains "LabEngine.". It also selects
    ''' whatever lies under the entry point, and that selection becomes the drop parent in
    ''' FormDesigner_DragDrop.
    ''' </summary>
    Private Sub FormDesigner_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        e.Effect = DragDropEffects.None
        Dim sDataFormat As String
        For Each sDataFormat In e.Data.GetFormats()
            If sDataFormat.Contains("LabEngine.") Then
                e.Effect = DragDropEffects.Copy
                SelectItemAt(ConvertPointToMatrixScale(PointToClient(New Point(e.X, e.Y))))
                Invalidate()
                Exit For
            End If
        Next
    End Sub
    Private Sub FormDesigner_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Set the WM_ERASEBKGND message flag to false
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Double buffering combined with painting only in WM_PAINT keeps the full redraw done on
        ' every Invalidate free of flicker. ResizeRedraw repaints the whole control when it is
        ' resized.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.Selectable, True)


        AllowDrop = True

        EditTextBox.AutoSize = False
        EditTextBox.BorderStyle = Windows.Forms.BorderStyle.None
        HorizontalScrollBar.Left = 0
        ' The scrollbars are laid along the bottom and right edges. Each bar is shortened by the
        ' other bar's thickness, which leaves the corner square that Paint fills.
        HorizontalScrollBar.Top = DisplayRectangle.Height - HorizontalScrollBar.Height
        HorizontalScrollBar.Width = DisplayRectangle.Width - VerticalScrollBar.Width
        AddHandler HorizontalScrollBar.ValueChanged, AddressOf HorizontalScrollBar_ValueChanged

        VerticalScrollBar.Left = DisplayRectangle.Right - VerticalScrollBar.Width
        VerticalScrollBar.Top = 0
        VerticalScrollBar.Height = DisplayRectangle.Height - VerticalScrollBar.Width
        AddHandler VerticalScrollBar.ValueChanged, AddressOf VerticalScrollBar_ValueChanged

        ' KeyDown also reaches FormDesigner_SwitchModeKeyDown through its Handles clause, so both
        ' handlers run for every key press.
        AddHandler KeyDown, AddressOf FormDesigner_KeyDown
        AddHandler KeyUp, AddressOf FormDesigner_KeyUp
        AddHandler HandleDestroyed, AddressOf FormDesigner_HandleDestroyed

        AddHandler CutMenuItem.Click, AddressOf CutMenuItem_Click
        AddHandler CopyMenuItem.Click, AddressOf CopyMenuItem_Click
        AddHandler PasteMenuItem.Click, AddressOf PasteMenuItem_Click
        AddHandler DeleteMenuItem.Click, AddressOf DeleteMenuItem_Click
    End Sub

    ''' <summary>
    ''' Releases the GDI pens and brush created with the fields. Paint must not run after this
    ''' point.
    ''' </summary>
    Private Sub FormDesigner_HandleDestroyed(sender As Object, e As EventArgs)
        mpobjPenLevel0.Dispose()
        mpobjBrushLevel0.Dispose()
        mpobjPenLevel1.Dispose()
        mpobjPenLevel2.Dispose()
        mpobjPenLevel3.Dispose()
        mpobjPenLevel4.Dispose()
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' The factor from page units to device pixels, where 1 means 100%. Paint uses it for the scale
    ''' transform, and ConvertPointToMatrixScale inverts it.
    ''' </summary>
    Private mpsngCurrentZoom As Double = 1

    ''' <summary>
    ''' Switching link mode in either direction drops any half-made link and the selection, so the
    ''' next click starts a fresh pick.
    ''' </summary>
    Public Property DoLink As Boolean
        Get
            Return ncblnDoLink
        End Get
        Set(ByVal Value As Boolean)
            ncblnDoLink = Value
            mpobjItemForLinking = Nothing
            ncliSelectedItems.Clear()
            Invalidate()
        End Set
    End Property

    Public Property DoUnLink As Boolean
        Get
            Return ncblnDoUnlink
        End Get
        Set(ByVal Value As Boolean)
            ncblnDoUnlink = Value
            mpobjItemForLinking = Nothing
            ncliSelectedItems.Clear()
            Invalidate()
        End Set
    End Property

    Public Property Zoom As Double
        Get
            Return mpsngCurrentZoom
        End Get
        Set(ByVal value As Double)
            ' Assigning the current value skips the repaint. Any other value is clamped and then
            ' repainted.
            If value = mpsngCurrentZoom Then
                Return
            Else
                ' Clamped to the shared lower bound mdblMinZoom.
                mpsngCurrentZoom = Math.Max(value, mdblMinZoom)
                Invalidate()
            End If
        End Set
    End Property

    Public Property EnableUndoRedo As Boolean
        Get
            Return mEnableUndoRedo
        End Get
        Set(value As Boolean)
            mEnableUndoRedo = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the current project of the designer
    ''' </summary>
    ''' <value>The project object whose GUI is contained in this control</value>
    ''' <returns>The project object whose GUI is contained in this control</returns>
    ''' <remarks></remarks>
    Public Property Project As Project
        Get
            Return mpobjProject
        End Get
        Set(ByVal Value As Project)

            ' This is a reference comparison, so assigning the same project again changes nothing.
            ' The history restarts with a clone of the new project at index 0 when undo is enabled;
            ' the repaint handlers are attached either way.
            If mpobjProject IsNot Value Then
                ' Note the code for project changed
                mpobjProject = Value

                ' ncdicAllItems is cleared so band selection and arrow navigation cannot hit items
                ' of the old project before the next paint rebuilds the table.
                ResetScrollBars()
                ncdicAllItems.Clear()
                If mEnableUndoRedo Then
                    mlistProjects.Clear()
                    mintHistoryIndex = 0

                    If mpobjProject IsNot Nothing Then
                        AddProjectHandling()
                        mlistProjects.Add(CType(mpobjProject.Clone, Project))
                        mblnRecordHistory = True
                    End If
                ElseIf mpobjProject IsNot Nothing Then
                    AddProjectHandling()
                End If


                ' ProjectChanged is raised before the selection is cleared, so its handlers still
                ' see the old selection.
                RaiseEvent ProjectChanged(Me, New System.EventArgs())
                ncliSelectedItems.Clear()

                Invalidate()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the current mode of the designer
    ''' </summary>
    ''' <value>MODES.DESIGN for edit-mode, MODES.RUN for usage-mode</value>
    ''' <returns>MODES.DESIGN for edit-mode, MODES.RUN for usage-mode</returns>
    ''' <remarks></remarks>
    <Category("Behavior")>
    Public Property Mode() As Modes
        Get
            Return myMode
        End Get
        Set(ByVal value As Modes)
            ' While CanChangeMode is False, every assignment is ignored without notice, including
            ' the F5 toggle.
            If Me.mblnCanChangeMode = False Then Exit Property

            myMode = value
            ' The Ctrl state and any drag in progress are dropped, so nothing half-done carries
            ' over into the new mode.
            mblnControlPressed = False
            mpblnDoMovingEdges = False
            RaiseEvent ModeChanged(Me, New System.EventArgs())
            Invalidate()
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property VerticalScrollbarValue As Integer
        Get
            Return VerticalScrollBar.Value
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property HorizontalScrollbarValue As Integer
        Get
            Return HorizontalScrollBar.Value
        End Get
    End Property


    ''' <summary>
    ''' Allows to change the mode
    ''' </summary>
    ''' <value>True if the mode can change</value>
    ''' <returns>True if the mode can change</returns>
    ''' <remarks></remarks>
    <Category("Behavior")>
    Public Property CanChangeMode() As Boolean
        Get
            Return mblnCanChangeMode
        End Get
        Set(ByVal value As Boolean)
            mblnCanChangeMode = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets if the scrollbars of the designer have to get displayed or not
    ''' </summary>
    ''' <value>True if the scrollbars have to get displayed</value>
    ''' <returns>True if the scrollbars have to get displayed</returns>
    ''' <remarks></remarks>
    Public Property ShowScrollbars() As Boolean
        Get
            Return mblnShowScrollbars
        End Get
        Set(ByVal value As Boolean)
            mblnShowScrollbars = value
            VerticalScrollBar.Visible = mblnShowScrollbars
            HorizontalScrollBar.Visible = mblnShowScrollbars
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Gets the currently selected items of the designer.
    ''' </summary>
    ''' <value></value>
    ''' <returns>The list of the selected items</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedItems As List(Of BaseItem)
        Get
            Return ncliSelectedItems
        End Get
    End Property

    Public Sub SetSelectedItems(ByVal items As List(Of BaseItem))
        ' The contents of the same list are replaced rather than the list itself, so references
        ' obtained from SelectedItems stay current.
        ncliSelectedItems.Clear()
        ncliSelectedItems.AddRange(items)
        Invalidate()
        RaiseEvent SelectionChanged(Me, New System.EventArgs())
    End Sub

    Public Sub SelectItem(ByVal item As BaseItem)
        SetSelectedItems(New List(Of BaseItem) From {item})
    End Sub

    ''' <summary>
    ''' Setting Value raises ValueChanged, whose handlers repaint. UpdateScrollBars then rebuilds
    ''' the offset from these zeros.
    ''' </summary>
    Public Sub ResetScrollBars()
        HorizontalScrollBar.Value = 0
        VerticalScrollBar.Value = 0
    End Sub

#End Region

#Region " From Drawing "

    ''' <summary>
    ''' Paint event of the designer.
    ''' This event is fired every time that the designer should be redrawn.
    ''' </summary>
    ''' <param name="sender">The control that should be redrawn</param>
    ''' <param name="e">Parameters for drawing</param>
    ''' <remarks></remarks>
    Private Sub FormDesigner_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' The drawing order matters. The ruler is drawn under the zoom scale only. Then the clip
        ' and the scroll translation are set, and the grid, the project, the selection overlays,
        ' the links and the link rubber line are drawn. Finally the transform is reset to draw the
        ' page frame and the scrollbar corner.
        RaiseEvent PreRender(sender, e)

        Dim obj2DGraphic As Graphics = e.Graphics


        If mpobjProject Is Nothing Then
            Dim oRectangle = DisplayRectangle
            oRectangle.Width -= 1
            oRectangle.Height -= 1
            obj2DGraphic.DrawRectangle(Pens.LightGray, oRectangle)
            RaiseEvent PostRender(sender, e)
            Return
        End If

        ' The page rectangle at the origin, in page units. It serves as the clip and as the grid
        ' area.
        Dim objRectangleClip As New Rectangle(Point.Empty, mpobjProject.Size)
        ' This runs before ncsizRuler is reset below, so the scroll range uses the ruler size from
        ' the previous paint.
        UpdateScrollBars()

        ' Set back color and attributes
        ncsizRuler = New Size
        obj2DGraphic.Clear(Color.LightGray)
        obj2DGraphic.ScaleTransform(CSng(Zoom), CSng(Zoom))
        DrawRuler(obj2DGraphic, objRectangleClip)

        ' The clip is set after the ruler shift but before the scroll translation. The visible
        ' page window therefore stays fixed beside the ruler while the content scrolls inside it.
        obj2DGraphic.Clip = New Region(objRectangleClip)
        obj2DGraphic.TranslateTransform(ncptDesignerOffset.X, ncptDesignerOffset.Y)

        DrawGrid(obj2DGraphic, objRectangleClip)

        RaiseEvent PreRenderAfterGrid(sender, e)

        If mpobjProject IsNot Nothing Then
            mpobjProject.Render(obj2DGraphic)

            ' DrawLevels runs before DrawFieldsBox, so it works from the live selection. The
            ' handles below use the rectangle DrawFieldsBox has just rebuilt.
            DrawLevels(obj2DGraphic)
            DrawFieldsBox(obj2DGraphic)

            If myMode = Modes.Design Then
                If ncliSelectedItems.Count > 0 Then
                    ' True when only field types are selected. It is passed on as the handles'
                    ' enabled flag, so resizing works only then. With any Field in the selection,
                    ' the corner and edge handles are drawn as container handles that ignore hits,
                    ' and only Move remains.
                    Dim selectedHaveZeroFields As Boolean = ncliSelectedItems.Where(Function(oSelected) TypeOf oSelected Is Field).Count = 0
                    Using mtrxScale As New Drawing2D.Matrix
                        ' An identity matrix and scale factors of 1 make each handle 8 page units,
                        ' so handles grow and shrink with the zoom.
                        DrawSelectionIndicators(obj2DGraphic, ngMovingRectangle, mtrxScale, 1, 1, selectedHaveZeroFields)
                    End Using
                End If

                If mpblnDoMovingEdges Then
                    obj2DGraphic.FillRectangle(mpobjBrushLevel0, ngSelectionBand)
                    obj2DGraphic.DrawRectangle(mpobjPenLevel0, ngSelectionBand)
                End If

                ' Links are drawn when the settings ask for them, and always while linking or
                ' unlinking, so the user can see what a click would change.
                If mpobjProject.Settings.ShowLinks OrElse ncblnDoLink OrElse ncblnDoUnlink Then
                    Dim oFieldTypes = mpobjProject.GetAllFieldTypes(True)
                    For Each oItem In oFieldTypes
                        If TypeOf oItem Is TypeValueBase Then
                            Dim oCurrent As TypeValueBase = CType(oItem, TypeValueBase)

                            ' Guid.Empty means no link. Otherwise the first field type with that
                            ' GUID is the target, and a dangling GUID draws nothing.
                            If oCurrent.ReferenceFieldType <> Guid.Empty Then

                                Dim lstLinkedItems As IEnumerable(Of FieldType) = oFieldTypes.Where(Function(oLinked) oLinked.GUID = oCurrent.ReferenceFieldType)

                                If lstLinkedItems.Any Then
                                    Dim oFirstLinked As FieldType = lstLinkedItems.First
                                    Dim PointFrom As Point = New Point(CInt(oCurrent.Location.X + oCurrent.Size.Width / 2), CInt(oCurrent.Location.Y + oCurrent.Size.Height / 2))
                                    Dim PointTo As Point = New Point(CInt(oFirstLinked.Location.X + oFirstLinked.Size.Width / 2), CInt(oFirstLinked.Location.Y + oFirstLinked.Size.Height / 2))

                                    ' The line's end points come from
                                    ' MinDistanceBetweenRectsSides. The dot drawn at the first
                                    ' point marks the linking item's end.
                                    Dim points As Point() = MinDistanceBetweenRectsSides.GetMinDistancePoints(oCurrent.Bounds, oFirstLinked.Bounds)
                                    PointFrom = points(0)
                                    PointTo = points(1)

                                    obj2DGraphic.DrawLine(mpobjPenLevel1, PointFrom, PointTo)

                                    obj2DGraphic.DrawRectangle(mpobjPenLevel1, oCurrent.Bounds)
                                    obj2DGraphic.DrawRectangle(mpobjPenLevel1, oFirstLinked.Bounds)
                                    obj2DGraphic.FillEllipse(Brushes.SlateGray, PointFrom.X - 4, PointFrom.Y - 4, 8, 8)

                                End If

                            End If
                        End If
                    Next
                End If
            ElseIf myMode = Modes.Run Then
                ' I have a single item selected
                If ncliSelectedItems.Count = 1 Then
                    ' The single item selected is a FieldType
                    If TypeOf ncliSelectedItems(0) Is FieldType Then
                        Dim TmpFieldType As FieldType = CType(ncliSelectedItems(0), FieldType)
                        ' In run mode, only a writable tab stop gets a focus frame, 2 units larger
                        ' than the item on each side.
                        If TmpFieldType.TabStop AndAlso Not TmpFieldType.ReadOnly Then
                            Dim oRectangle = TmpFieldType.Bounds
                            oRectangle.Inflate(2, 2)
                            ControlPaint.DrawSelectionFrame(obj2DGraphic, True, oRectangle, TmpFieldType.Bounds, Color.Transparent)
                        End If
                    End If
                End If
            End If

            RaiseEvent PostRenderWithTranslation(sender, e)

            ' While the source is chosen, a line follows the pointer, and the field type under it
            ' is framed. Field types are checked from the highest ZOrder down, and only the first
            ' hit is framed.
            If ncblnDoLink AndAlso mpobjItemForLinking IsNot Nothing Then
                obj2DGraphic.DrawLine(mpobjPenLevel1, New Point(CInt(mpobjItemForLinking.Location.X + mpobjItemForLinking.Size.Width / 2), CInt(mpobjItemForLinking.Location.Y + mpobjItemForLinking.Size.Height / 2)), mpptDrawLinkPoint)
                obj2DGraphic.DrawRectangle(mpobjPenLevel1, mpobjItemForLinking.Bounds)
                Dim oRectangle = New Rectangle(mpptDrawLinkPoint, ncsizHitProbe)
                For Each oItem In mpobjProject.GetAllFieldTypes(True).OrderByDescending(Function(oType) oType.ZOrder)
                    Dim cRectangle = oItem.Bounds
                    If cRectangle.IntersectsWith(oRectangle) Then
                        obj2DGraphic.DrawRectangle(mpobjPenLevel1, oItem.Bounds)
                        Exit For
                    End If
                Next
            End If

            obj2DGraphic.ResetClip()
            obj2DGraphic.ResetTransform()
            obj2DGraphic.ScaleTransform(CSng(Zoom), CSng(Zoom))
            ' Drawn under the zoom alone, at the ruler origin. Its size includes the negative
            ' scroll offset, so with a page 800 wide scrolled by 100 the frame is 700 wide.
            obj2DGraphic.DrawRectangle(Pens.LightGray, ncsizRuler.Width, ncsizRuler.Height, mpobjProject.Size.Width + ncptDesignerOffset.X, mpobjProject.Size.Height + ncptDesignerOffset.Y)

            ' Draw Scrollbars
            If mblnShowScrollbars Then
                ' Drawn in device pixels, since the scrollbars are child controls placed in client
                ' coordinates.
                obj2DGraphic.ResetTransform()
                Using objForeColored As New SolidBrush(Color.FromKnownColor(KnownColor.Control))
                    obj2DGraphic.FillRectangle(objForeColored, New Rectangle(HorizontalScrollBar.Right, VerticalScrollBar.Bottom, VerticalScrollBar.Width, HorizontalScrollBar.Height))

                End Using
            End If

        End If

        ' View-only mode gets a light frame, shifted by 1 so it sits inside the page edge.
        If myMode = Modes.ViewOnly Then
            objRectangleClip.Offset(1, 1)
            obj2DGraphic.DrawRectangle(Pens.LightGray, objRectangleClip)
        End If
        RaiseEvent PostRender(sender, e)
    End Sub


    ''' <summary>
    ''' Only TypeValueBase items carry a ReadOnly flag that counts here. Any other field type is
    ''' treated as writable.
    ''' </summary>
    Private Function IsReadOnlyValue(oFieldType As FieldType) As Boolean
        If TypeOf oFieldType Is TypeValueBase Then Return CType(oFieldType, TypeValueBase).ReadOnly
        Return False
    End Function

    Private Sub UpdateScrollBars()
        ' A bar is enabled only when the zoomed page is larger than the display in that direction.
        VerticalScrollBar.Enabled = DisplayRectangle.Height < mpobjProject.Size.Height * mpsngCurrentZoom
        If VerticalScrollBar.Enabled Then
            ' The range adds three ruler thicknesses and 128 units of slack. For example, a page
            ' 1000 high at zoom 1, with a 600 display and a 25 ruler, gives 1000 - 600 + 75 + 128
            ' = 603.
            VerticalScrollBar.Maximum = CType(mpobjProject.Size.Height * mpsngCurrentZoom - DisplayRectangle.Height + ncsizRuler.Height * 3 + (128), Integer)
            VerticalScrollBar.Minimum = 0
        End If

        HorizontalScrollBar.Enabled = DisplayRectangle.Width < mpobjProject.Size.Width * mpsngCurrentZoom
        If HorizontalScrollBar.Enabled Then
            HorizontalScrollBar.Maximum = CType(mpobjProject.Size.Width * mpsngCurrentZoom - DisplayRectangle.Width + ncsizRuler.Width * 3 + (128), Integer)
            HorizontalScrollBar.Minimum = 0
        End If

        ' Only enabled bars contribute. A disabled bar's leftover Value does not shift the page.
        ncptDesignerOffset = New Point
        If HorizontalScrollBar.Enabled Then ncptDesignerOffset.X = 0 - HorizontalScrollBar.Value
        If VerticalScrollBar.Enabled Then ncptDesignerOffset.Y = 0 - VerticalScrollBar.Value
    End Sub

    ''' <summary>
    ''' Draws no items. It rebuilds the hit-test tables and the selection union, and while dragging
    ''' it draws guide lines along the union's edges.
    ''' </summary>
    Private Sub DrawFieldsBox(objGraphics As Graphics)
        ' Clear currently created rectangles table
        ncdicAllItems.Clear()
        mdicMovingEdges.Clear()
        ngMovingRectangle = Rectangle.Empty

        ' The gets all the items in a list
        Dim lstAllItems = mpobjProject.GetAllItems

        For Each oItem In lstAllItems
            ' Stores each item's bounds for hit tests made between paints. Dictionary.Add rejects
            ' a repeated key, so each item may appear only once in GetAllItems.
            ncdicAllItems.Add(oItem, oItem.Bounds)
            ' And this code add all the useful selection indicators
            If Me.ncliSelectedItems.Contains(oItem) Then
                ' The first selected item seeds the union, and each later one grows it. An
                ' unselected item leaves the union unchanged.
                If ngMovingRectangle = Rectangle.Empty Then
                    ngMovingRectangle = oItem.Bounds
                Else

                    ngMovingRectangle = Rectangle.Union(ngMovingRectangle, oItem.Bounds)
                End If
            End If

        Next

        ' Guides appear only during a drag, and only in design mode with ShowGuides on.
        If Not mpblnDoMovingEdges Then Return

        If Project.Settings.ShowGuides AndAlso Mode = Modes.Design Then
            Using guidesPen As New Pen(Project.Settings.GuidesColor)
                objGraphics.DrawLine(guidesPen, 0, ngMovingRectangle.Top, mpobjProject.Size.Width, ngMovingRectangle.Top)
                objGraphics.DrawLine(guidesPen, 0, ngMovingRectangle.Bottom, mpobjProject.Size.Width, ngMovingRectangle.Bottom)

                objGraphics.DrawLine(guidesPen, ngMovingRectangle.Left, 0, ngMovingRectangle.Left, mpobjProject.Size.Height)
                objGraphics.DrawLine(guidesPen, ngMovingRectangle.Right, 0, ngMovingRectangle.Right, mpobjProject.Size.Height)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Tints every selected item, in the order of selection. The first item gets the stronger pens,
    ''' so the reference item for alignment stands out.
    ''' </summary>
    Private Sub DrawLevels(objGraphics As Graphics)


        If ncliSelectedItems.Count > 0 Then
            If myMode = Modes.Design Then
                Dim isFirst As Boolean = True
                Using myColoredBrush As New SolidBrush(Color.FromArgb(40, Color.LightBlue))
                    For Each item In ncliSelectedItems
                        Dim loRectangle As Rectangle
                        If TypeOf item Is Field Then
                            loRectangle = CType(item, Field).Bounds(True)
                        ElseIf TypeOf item Is FieldType Then
                            Dim f As FieldType = CType(item, FieldType)
                            ' A selected field type's parent field is framed too, unless that
                            ' parent is itself selected and is therefore drawn on its own turn.
                            If ncliSelectedItems.Contains(f.Parent) = False Then
                                objGraphics.DrawRectangle(If(isFirst, mpobjPenLevel1, mpobjPenLevel2), f.Parent.Bounds(True))
                            End If
                            loRectangle = f.Bounds
                        End If

                        objGraphics.DrawRectangle(If(isFirst, mpobjPenLevel3, mpobjPenLevel4), loRectangle)
                        objGraphics.FillRectangle(mpobjBrushLevel0, loRectangle)
                        isFirst = False
                    Next
                End Using
            End If
        End If
    End Sub

    Private Sub DrawRuler(ByVal objGraphics As Graphics, ByRef objRectangle As Rectangle)
        ' Tick spacing rulerjmp and label spacing unitjmp are both in page pixels. Pixels give
        ' ticks every 10 and labels every 50. Inches give a tick each quarter inch and a label
        ' each half inch. Millimetres give a tick each 5 mm and a label each 10 mm.
        If Project.Settings.ShowRuler AndAlso myMode = Modes.Design Then
            Dim position As Integer
            Dim rulerjmp As Integer, unitjmp As Integer
            Dim ndraw As Integer
            Dim sformat As StringFormat
            sformat = New StringFormat(StringFormat.GenericTypographic)
            ' If a unit conversion rounds to 0, the fallback below restores pixel spacing. A For
            ' loop with Step 0 would never advance.
            Select Case Project.Settings.Unit
                Case LabEngine.Project.DesignerSettings.Units.Pixels
                    rulerjmp = 10
                    unitjmp = rulerjmp * 5
                Case LabEngine.Project.DesignerSettings.Units.Inches
                    rulerjmp = CInt(Project.ConvertUnits(1 / 4, LabEngine.Project.DesignerSettings.Units.Inches, LabEngine.Project.DesignerSettings.Units.Pixels))
                    unitjmp = rulerjmp * 2
                Case LabEngine.Project.DesignerSettings.Units.Millimeters
                    rulerjmp = CInt(Project.ConvertUnits(5, LabEngine.Project.DesignerSettings.Units.Millimeters, LabEngine.Project.DesignerSettings.Units.Pixels))
                    unitjmp = rulerjmp * 2
            End Select
            'Ensure one draw
            If rulerjmp = 0 Then rulerjmp = 10 : unitjmp = rulerjmp * 5
            sformat.Alignment = StringAlignment.Far
            ' The ruler's thickness is measured from five-digit text in the ruler font, cut down
            ' to a grid multiple, and then 5 is added. A 40x15 text with a 10x10 grid gives 40x10,
            ' then 45x15.
            ncsizRuler = TextRenderer.MeasureText("88888", Project.Settings.RulerFont)
            ncsizRuler.Width -= ncsizRuler.Width Mod Project.Settings.GridSize.Width
            ncsizRuler.Height -= ncsizRuler.Height Mod Project.Settings.GridSize.Height
            ncsizRuler.Width += 5 : ncsizRuler.Height += 5
            ' The white background covers the page plus the ruler band, before the ruler's
            ' translation is applied.
            FillNoContent(objGraphics, New Rectangle(Point.Empty, mpobjProject.Size + ncsizRuler))
            position = 0
            ' The loop starts at the ruler width, so position 0 lines up with page x = 0. That
            ' first tick is skipped, and position counts page pixels.
            For ndraw = ncsizRuler.Width To mpobjProject.Size.Width + ncsizRuler.Width Step rulerjmp
                If (position > 0) Then
                    'horizontal ruler
                    Dim intDraw = ndraw + ncptDesignerOffset.X
                    ' A tick at a multiple of 50 spans the whole band. Other ticks drop from the
                    ' bottom edge by a third or a quarter of the band, alternating. With a step of
                    ' 10, position 10 gets a third, position 20 a quarter, and position 50 the
                    ' full height.
                    objGraphics.DrawLine(Pens.LightGray, intDraw, ncsizRuler.Height - 1, intDraw, If(position Mod 50 = 0, 0, ncsizRuler.Height - ncsizRuler.Height \ If((position - rulerjmp) Mod (rulerjmp * 2) = 0, 3, 4)))
                    If (position Mod unitjmp = 0) Then
                        If (Project.Settings.Unit = LabEngine.Project.DesignerSettings.Units.Pixels) Then
                            ' With Far alignment the label ends at the tick, 2 units to its left,
                            ' and sits at the top of the band.
                            objGraphics.DrawString(position.ToString(), Project.Settings.RulerFont, Brushes.Black, intDraw - 2, -2, sformat)
                        Else
                            ' In inches or millimetres, the pixel position is converted to the
                            ' selected unit for the label.
                            Dim sunit As String = (Project.ConvertToUnit(position, LabEngine.Project.DesignerSettings.Units.Pixels)).ToString("# ## ### ##0")
                            objGraphics.DrawString(sunit, Project.Settings.RulerFont, Brushes.Black, intDraw - 2, -2, sformat)
                        End If
                    End If
                End If
                position += rulerjmp
            Next ndraw

            'vertical ruler
            sformat.FormatFlags = StringFormatFlags.DirectionVertical
            position = 0

            ' The same spacing and tick lengths as the horizontal ruler. Labels run vertically at
            ' the left edge.
            For ndraw = ncsizRuler.Height To mpobjProject.Size.Height + ncsizRuler.Height Step rulerjmp
                If (position > 0) Then
                    Dim intDraw = ndraw + ncptDesignerOffset.Y
                    objGraphics.DrawLine(Pens.LightGray, ncsizRuler.Width - 1, intDraw, If(position Mod 50 = 0, 0, ncsizRuler.Width - ncsizRuler.Width \ If((position - rulerjmp) Mod (rulerjmp * 2) = 0, 3, 4)) - 1, intDraw)

                    If (position Mod unitjmp = 0) Then
                        If (Project.Settings.Unit = LabEngine.Project.DesignerSettings.Units.Pixels) Then
                            objGraphics.DrawString(position.ToString, Project.Settings.RulerFont, Brushes.Black, -1, intDraw, sformat)
                        Else
                            Dim sunit As String = Project.ConvertToUnit(position, LabEngine.Project.DesignerSettings.Units.Pixels).ToString("# ## ### ##0")
                            objGraphics.DrawString(sunit, Project.Settings.RulerFont, Brushes.Black, -1, intDraw, sformat)
                        End If
                    End If
                End If
                position += rulerjmp
            Next ndraw
            ' The corner where the two rulers meet is blanked white.
            objGraphics.FillRectangle(Brushes.White, New Rectangle(Point.Empty, ncsizRuler))
            ' Later drawing starts inside the page, past the ruler band. Without a ruler,
            ' ncsizRuler stays empty and no shift happens.
            objGraphics.TranslateTransform(ncsizRuler.Width, ncsizRuler.Height)
        Else
            ' With no ruler the page is not shifted, and only the page itself is filled white.
            FillNoContent(objGraphics, New Rectangle(Point.Empty, mpobjProject.Size))
        End If
    End Sub

    Private Sub DrawGrid(ByVal objGraphics As Graphics, ByVal objRectangle As Rectangle)
        If Project.Settings.ShowGrid And myMode = Modes.Design Then
            Dim sizePoint As Size = Project.Settings.GridSize
            Using mpobjPen As New Pen(Project.Settings.GridColor, 1.0F)
                mpobjPen.DashStyle = DashStyle.Dash
                Dim x, y As Integer
                ' Only inner lines are drawn, none on the page border. A 100-wide page with a 20
                ' grid gets lines at x = 20, 40, 60 and 80.
                For x = objRectangle.X + sizePoint.Width To Project.Size.Width - sizePoint.Width Step sizePoint.Width
                    objGraphics.DrawLine(mpobjPen, x, (objRectangle.Y), x, Project.Size.Height)
                Next x
                For y = objRectangle.Y + sizePoint.Height To Project.Size.Height - sizePoint.Height Step sizePoint.Height
                    objGraphics.DrawLine(mpobjPen, objRectangle.X, y, Project.Size.Width, y)
                Next y
            End Using
        End If
    End Sub

    Private Sub FillNoContent(objGraphics As Graphics, objRectangle As Rectangle)
        objGraphics.FillRectangle(Brushes.White, objRectangle)
    End Sub

    ''' <summary>
    ''' Picks what the press lands on: a handle of the selection, else the topmost item (run mode
    ''' too), which the release handler below then acts on.
    ''' </summary>
    Private Sub FormDesigner_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' The press point is stored twice. mpptMouseDownPoint stays fixed, and mpptDragPoint
        ' advances as the drag proceeds.
        Dim pt As Point = ConvertPointToMatrixScale(e.Location)
        mpptDragPoint = pt
        mpptMouseDownPoint = pt
        If myMode = Modes.Design Then
            ' Hit-tests the handles from the last paint. Because the Move handle covers the whole
            ' selection union, a press anywhere inside it, even on empty space, moves the current
            ' selection.
            UpdateCurrentMovingEdge(pt)
            If mptCurrentMovingEdge = ResizeHandle.None Then
                SelectItemAt(pt)
                ' A press that selects an item arms Move at once, so the item can be dragged
                ' without a second press. A miss leaves None, and a drag then draws a rubber band.
                If ncliSelectedItems.Count > 0 Then mptCurrentMovingEdge = ResizeHandle.Move
            End If
        ElseIf myMode = Modes.Run Then
            SelectItemAt(pt)
        End If
        ' Takes keyboard focus, so the arrows, F5, Ctrl and the editors' keys reach this control.
        Focus()
    End Sub

    ''' <summary>
    ''' A left drag in design mode moves the selection (Move), resizes it by the grabbed handle,
    ''' or, from empty space, draws the selection band; otherwise the cursor follows the handles.
    ''' </summary>
    Private Sub FormDesigner_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        Dim pt As Point = ConvertPointToMatrixScale(e.Location)
        ' Stored before the mode check, so the link rubber line follows the pointer in any mode.
        mpptDrawLinkPoint = pt
        If ncblnDoLink Then Invalidate()
        If myMode <> Modes.Design Then Return
        ' Hovering without the left button only refreshes the handle under the pointer and its
        ' cursor.
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            UpdateCurrentMovingEdge(pt)
            Return
        End If
        ' A move that comes back to the press point before any drag has started is ignored, so a
        ' plain click never counts as a drag.
        If Not mpblnDoMovingEdges AndAlso pt = mpptMouseDownPoint Then Return
        mpblnDoMovingEdges = True
        If mptCurrentMovingEdge = ResizeHandle.None Then
            Dim s As Point = mpptMouseDownPoint
            ngSelectionBand = Rectangle.FromLTRB(Math.Min(s.X, pt.X), Math.Min(s.Y, pt.Y), Math.Max(s.X, pt.X), Math.Max(s.Y, pt.Y))
        ElseIf ncliSelectedItems.Count > 0 AndAlso mptCurrentMovingEdge <> ResizeHandle.Pivot Then
            ' Handles 1 to 9 read as a 3x3 grid: column 0/2 moves the left/right edge, row 0/2 the
            ' top/bottom edge, and the centre (Move) shifts the whole selection.
            Dim col As Integer = (mptCurrentMovingEdge - 1) Mod 3, row As Integer = (mptCurrentMovingEdge - 1) \ 3
            ' The current union of the bounds to be moved. It is used only to place the grabbed
            ' edge on the grid.
            Dim cur As Rectangle = ncliSelectedItems.Select(Function(o) o.Bounds).Aggregate(AddressOf Rectangle.Union)
            ' The delta is measured from the last applied drag point, not from the press, so each
            ' step applies only the change since the previous one.
            Dim dx As Integer = pt.X - mpptDragPoint.X, dy As Integer = pt.Y - mpptDragPoint.Y
            If mpobjProject.Settings.SnapToGrid Then
                ' The dragged edge lands on the grid, rounded as a dropped field's location is.
                Dim ex As Integer = If(col = 2, cur.Right, cur.Left) + dx, ey As Integer = If(row = 2, cur.Bottom, cur.Top) + dy
                ' For Move, column and row are both 1, so the left and top edges are the ones
                ' snapped. For example, with a grid of 10, a left edge at 30 and dx = 12: ex = 42,
                ' which snaps to 40, so dx becomes 10. With dx = 7 the edge snaps back to 30 and
                ' dx becomes 0.
                dx = ex - ex Mod mpobjProject.Settings.GridSize.Width - If(col = 2, cur.Right, cur.Left)
                dy = ey - ey Mod mpobjProject.Settings.GridSize.Height - If(row = 2, cur.Bottom, cur.Top)
            End If
            ' Advancing by the snapped delta keeps the remainder pending. In the example above, 2
            ' of the 12 units carry into the next move.
            mpptDragPoint.Offset(dx, dy)
            For Each oItem In ncliSelectedItems
                ' A part whose field is selected too moves with its field.
                If TypeOf oItem Is FieldType AndAlso ncliSelectedItems.Contains(CType(oItem, FieldType).Parent) Then Continue For
                Dim r As Rectangle = oItem.Bounds
                If mptCurrentMovingEdge = ResizeHandle.Move Then
                    r.Offset(dx, dy)
                Else
                    ' A left handle moves X and shrinks Width by the same amount, so the right
                    ' edge stays put. Top handles do the same with Y and Height.
                    If col = 0 Then r.X += dx : r.Width -= dx
                    If col = 2 Then r.Width += dx
                    If row = 0 Then r.Y += dy : r.Height -= dy
                    If row = 2 Then r.Height += dy
                End If
                ' Each bound is written back through the item, so the next paint and the next drag
                ' step both see the new values.
                If TypeOf oItem Is Field Then CType(oItem, Field).Bounds(True) = r Else oItem.Bounds = r
            Next
        End If
        Invalidate()
    End Sub

    Private Sub FormDesigner_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If myMode = Modes.Design Then 'designer mode
            ' Ends the drag and records one snapshot for the whole drag, which was held back while
            ' the flag was set.
            If mpblnDoMovingEdges Then
                mpblnDoMovingEdges = False
                AddStatusToList()
                ' Only a band drawn from empty space has a width. Drags that move or resize leave
                ' the band empty, so the selection stays as it is.
                If ngSelectionBand.Width > 0 Then
                    ncliSelectedItems.Clear()
                    For Each childItem In ncdicAllItems
                        Dim tlPoint As Point = ngSelectionBand.Location
                        Dim brPoint As Point = New Point(ngSelectionBand.Right, ngSelectionBand.Bottom)
                        brPoint.X -= tlPoint.X
                        brPoint.Y -= tlPoint.Y
                        Dim moRectangle = New Rectangle(tlPoint, CType(brPoint, Size))
                        ' A band selects field types only, never whole fields, so any field caught
                        ' by it is left out.
                        If moRectangle.IntersectsWith(childItem.Value) AndAlso TypeOf childItem.Key Is FieldType Then
                            ncliSelectedItems.Add(childItem.Key)
                        End If
                    Next childItem
                    ngSelectionBand = Rectangle.Empty
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' Outside rubber-band mode, the right button opens the field menu.
                FieldOptionsMenu.Show(Me, e.Location)
            End If
        End If

        If myMode = Modes.Run Then 'execution
            ' Any editor left open from an earlier click is committed and hidden before this
            ' click's target is handled.
            RunCloseEditor()
            EditTextBox.Visible = False
            EditComboBox.Visible = False

            ' I have a single item selected
            If ncliSelectedItems.Count = 1 Then
                ' The single item selected is a FieldType
                If TypeOf ncliSelectedItems(0) Is FieldType Then
                    Dim TmpFieldType As FieldType = CType(ncliSelectedItems(0), FieldType)

                    ' Run mode has no drags, so mpptDragPoint is still the press point here.
                    Dim MousePoint As New Rectangle(mpptDragPoint, ncsizHitProbe)
                    Select Case TmpFieldType.Type
                        Case IFieldType.FieldType.Text, IFieldType.FieldType.Range
                            Dim oToEdit As TypeValueBase = CType(TmpFieldType, TypeValueBase)
                            Dim RectToTest As Rectangle = oToEdit.ValueBounds
                            ' Text and Range open only when the click lands on the value area, so
                            ' a click on the caption leaves the value alone. Every other type
                            ' opens on any click, and a CheckBox toggles at once.
                            If RectToTest.IntersectsWith(MousePoint) Then
                                OpenEditor(TmpFieldType)
                            End If
                        Case Else
                            OpenEditor(TmpFieldType)
                    End Select
                End If

            End If
        End If

        If Me.ncblnDoLink Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Me.ncblnDoLink = False
            ElseIf Me.ncliSelectedItems.Count = 1 Then
                ' The first click stores the source, but only a TypeValueBase can carry a link, so
                ' any other item is dropped. The selection is cleared after each click so no
                ' highlight lingers.
                If mpobjItemForLinking Is Nothing Then
                    mpobjItemForLinking = ncliSelectedItems.First

                    If TypeOf mpobjItemForLinking IsNot TypeValueBase Then
                        mpobjItemForLinking = Nothing
                    End If

                    Me.ncliSelectedItems.Clear()
                Else
                    ' The second click stores the target's GUID in the source's ReferenceFieldType
                    ' and leaves link mode.
                    CType(mpobjItemForLinking, TypeValueBase).ReferenceFieldType = ncliSelectedItems.First.GUID
                    Me.ncliSelectedItems.Clear()
                    Me.ncblnDoLink = False
                End If
            End If
        End If

        If Me.ncblnDoUnlink Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Me.ncblnDoUnlink = False
            ElseIf Me.ncliSelectedItems.Count = 1 AndAlso mpobjItemForLinking Is Nothing Then
                ' One click on a TypeValueBase clears its link and ends unlink mode.
                mpobjItemForLinking = ncliSelectedItems.First

                If TypeOf mpobjItemForLinking Is TypeValueBase Then
                    CType(mpobjItemForLinking, TypeValueBase).ReferenceFieldType = Guid.Empty
                    Me.ncblnDoUnlink = False
                End If

                Me.ncliSelectedItems.Clear()
            End If
        End If

        ' Raised on every release, whether or not the selection changed.
        RaiseEvent SelectionChanged(Me, New System.EventArgs())

        Invalidate()
    End Sub

    ''' <summary>
    ''' Shows an editor over the field type's value area and copies in its value, colours, font,
    ''' alignment and autocomplete list. RunCloseEditor later writes the edit back through the Tag.
    ''' Read-only items return without showing anything.
    ''' </summary>
    Private Sub OpenEditor(ByVal TmpFT As FieldType)
        Select Case TmpFT.Type
            Case IFieldType.FieldType.Text
                Dim TmpText As FieldTypes.Text = DirectCast(TmpFT, FieldTypes.Text)
                If TmpText.ReadOnly Then
                    Return
                End If

                EditTextBox.Text = TmpText.Value
                EditTextBox.ForeColor = TmpText.ValueForeColor
                ' A transparent value background (alpha 0) falls back to the item's back color.
                ' Both are forced opaque, since a TextBox needs an opaque back color.
                If TmpText.ValueBackColor.A = 0 Then
                    EditTextBox.BackColor = ConvertToSolidColor(TmpText.BackColor)
                Else
                    EditTextBox.BackColor = ConvertToSolidColor(TmpText.ValueBackColor)
                End If
                EditTextBox.Font = TmpText.ValueFont

                ' The binding's values become autocomplete suggestions. With no values,
                ' autocomplete is turned off.
                If TmpText.Binding.Values.Count = 0 Then
                    EditTextBox.AutoCompleteMode = AutoCompleteMode.None
                Else
                    EditTextBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    Dim tmpAutoComplete As New AutoCompleteStringCollection
                    tmpAutoComplete.AddRange(TmpText.Binding.Values.ToArray)
                    EditTextBox.AutoCompleteCustomSource = tmpAutoComplete
                    EditTextBox.AutoCompleteSource = AutoCompleteSource.CustomSource
                End If

                'This is when the Editor should be showed....
                EditTextBox.Size = TmpText.ValueBounds.Size
                EditTextBox.Location = TmpText.ValueBounds.Location

                ' The nine ContentAlignment values fold into the TextBox's three horizontal
                ' alignments. The vertical part is dropped.
                Select Case TmpText.ValueAlignment
                    Case Drawing.ContentAlignment.TopLeft, Drawing.ContentAlignment.MiddleLeft, Drawing.ContentAlignment.BottomLeft
                        EditTextBox.TextAlign = HorizontalAlignment.Left
                    Case Drawing.ContentAlignment.TopCenter, Drawing.ContentAlignment.MiddleCenter, Drawing.ContentAlignment.BottomCenter
                        EditTextBox.TextAlign = HorizontalAlignment.Center
                    Case Drawing.ContentAlignment.TopRight, Drawing.ContentAlignment.MiddleRight, Drawing.ContentAlignment.BottomRight
                        EditTextBox.TextAlign = HorizontalAlignment.Right
                End Select
                ' Only the Password format hides the typed characters.
                EditTextBox.UseSystemPasswordChar = TmpText.ValueFormatType = TypeValueBase.FormatTypes.Password
                ' The Tag records which field type the text will be written to when the editor
                ' closes.
                EditTextBox.Tag = TmpText
                EditTextBox.Visible = True
            Case IFieldType.FieldType.Range
                Dim TmpText As FieldTypes.Range = DirectCast(TmpFT, FieldTypes.Range)
                If TmpText.ReadOnly Then
                    Return
                End If

                EditTextBox.Text = TmpText.Value
                EditTextBox.ForeColor = TmpText.ValueForeColor
                If TmpText.ValueBackColor.A = 0 Then
                    EditTextBox.BackColor = ConvertToSolidColor(TmpText.BackColor)
                Else
                    EditTextBox.BackColor = ConvertToSolidColor(TmpText.ValueBackColor)
                End If
                EditTextBox.Font = TmpText.ValueFont

                'This is when the Editor should be showed....
                EditTextBox.Size = TmpText.ValueBounds.Size
                EditTextBox.Location = TmpText.ValueBounds.Location

                Select Case TmpText.ValueAlignment
                    Case Drawing.ContentAlignment.TopLeft, Drawing.ContentAlignment.MiddleLeft, Drawing.ContentAlignment.BottomLeft
                        EditTextBox.TextAlign = HorizontalAlignment.Left
                    Case Drawing.ContentAlignment.TopCenter, Drawing.ContentAlignment.MiddleCenter, Drawing.ContentAlignment.BottomCenter
                        EditTextBox.TextAlign = HorizontalAlignment.Center
                    Case Drawing.ContentAlignment.TopRight, Drawing.ContentAlignment.MiddleRight, Drawing.ContentAlignment.BottomRight
                        EditTextBox.TextAlign = HorizontalAlignment.Right
                End Select
                EditTextBox.UseSystemPasswordChar = False
                EditTextBox.Tag = TmpText
                EditTextBox.Visible = True
            Case IFieldType.FieldType.CheckBox
                Dim cb As FieldTypes.CheckBox = DirectCast(TmpFT, FieldTypes.CheckBox)
                ' A checkbox needs no editor, and every call flips its value.
                cb.Value = Not cb.Value
            Case IFieldType.FieldType.Multi
                Dim tmpMulti As Multi = DirectCast(TmpFT, Multi)
                If tmpMulti.ReadOnly Then
                    Return
                End If

                ' Single-selection mode edits through the combo box. Multiple-selection mode picks
                ' the item under the click.
                Select Case tmpMulti.Mode
                    Case Multi.SelectionMode.Single
                        EditComboBox.Text = tmpMulti.Value
                        EditComboBox.ForeColor = tmpMulti.ValueForeColor
                        If tmpMulti.ValueBackColor.A = 0 Then
                            EditComboBox.BackColor = ConvertToSolidColor(tmpMulti.BackColor)
                        Else
                            EditComboBox.BackColor = ConvertToSolidColor(tmpMulti.ValueBackColor)
                        End If
                        EditComboBox.Font = tmpMulti.ValueFont

                        If tmpMulti.Binding.Values.Count = 0 Then
                            EditComboBox.AutoCompleteMode = AutoCompleteMode.None
                        Else
                            EditComboBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                            Dim tmpAutoComplete As New AutoCompleteStringCollection
                            tmpAutoComplete.AddRange(tmpMulti.Binding.Values.ToArray)
                            EditComboBox.AutoCompleteCustomSource = tmpAutoComplete
                            EditComboBox.AutoCompleteSource = AutoCompleteSource.CustomSource
                        End If

                        'This is when the Editor should be showed....
                        EditComboBox.Size = tmpMulti.ValueBounds.Size
                        EditComboBox.Location = tmpMulti.ValueBounds.Location

                        EditComboBox.Items.Clear()
                        For Each tmpItem In tmpMulti.Items
                            EditComboBox.Items.Add(tmpItem.Value)
                            If (tmpItem.Value = tmpMulti.Value) Then
                                ' The combo preselects the item whose text equals the current
                                ' value.
                                EditComboBox.SelectedItem = tmpMulti.Value
                            End If
                        Next

                        EditComboBox.Tag = tmpMulti
                        EditComboBox.Visible = True
                        ' The list drops open at once, so one click both opens the field and shows
                        ' its choices.
                        EditComboBox.DroppedDown = True
                    Case Multi.SelectionMode.Multiple
                        ' Items and ValuesBounds are index-aligned. The item whose bounds meet the
                        ' probe at mpptDragPoint becomes the value, and a click between items
                        ' changes nothing.
                        Dim boundsValue As New Rectangle(mpptDragPoint, ncsizHitProbe)
                        ' Only the first hit counts. A click in the gap between items changes
                        ' nothing.
                        For iValues As Integer = 0 To tmpMulti.ValuesBounds.Count - 1
                            If tmpMulti.ValuesBounds(iValues).IntersectsWith(boundsValue) Then
                                tmpMulti.Value = tmpMulti.Items(iValues).Value
                                Exit For
                            End If
                        Next
                End Select
        End Select

        ' Focus goes to whichever editor was shown. SelectAll means typing replaces the old text.
        If EditTextBox.Visible Then
            EditTextBox.Focus()
            EditTextBox.SelectAll()
        ElseIf EditComboBox.Visible Then
            EditComboBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Selects the topmost item found at the given point
    ''' </summary>
    Private Sub SelectItemAt(ByVal ptLocation As Point)
        ' The selection is cleared first, so a click on empty page leaves nothing selected. Fields
        ' are tried from the highest ZOrder down. Within each field, its field types are tried by
        ' ZOrder before the field's own bounds. The search stops at the first field that yields a
        ' hit, so a lower field is never reached through a higher one.
        ncliSelectedItems.Clear()
        For Each oField In mpobjProject.Fields.OrderByDescending(Function(oSortField) oSortField.ZOrder)
            Dim oRectangle As Rectangle
            For Each oFieldType In oField.Types.OrderByDescending(Function(oSortType) oSortType.ZOrder)
                oRectangle = New Rectangle(ptLocation, ncsizHitProbe)
                If oFieldType.Bounds.IntersectsWith(oRectangle) Then
                    ncliSelectedItems.Add(oFieldType)
                    Exit For
                End If
            Next
            If ncliSelectedItems.Count > 0 Then Return
            oRectangle = New Rectangle(ptLocation, ncsizHitProbe)
            If oField.Bounds(True).IntersectsWith(oRectangle) Then
                ncliSelectedItems.Add(oField)
                Return
            End If
        Next
    End Sub

    Private Sub DrawSelectionIndicators(ByVal objGraphics As Graphics, ByVal objRectangle As Rectangle, ByVal mtrxScale As Drawing2D.Matrix, ByVal sngScaleX As Single, ByVal sngScaleY As Single, ByVal blnEnabled As Boolean)
        Dim intHandleHeight As Integer
        ' With scale 1 each handle is 8x8 page units. The eight handles sit just outside
        ' objRectangle, so none of them overlaps the Move area.
        Dim intHandleWidth As Integer = CInt(8 / sngScaleX)
        intHandleHeight = CInt(8 / sngScaleY)
        DrawHandle(objGraphics, New Rectangle(objRectangle.Left - intHandleWidth, objRectangle.Top - intHandleHeight, intHandleWidth, intHandleHeight), ResizeHandle.TopLeft, blnEnabled)
        DrawHandle(objGraphics, New Rectangle(CInt(objRectangle.Left + (objRectangle.Width - intHandleWidth) / 2), objRectangle.Top - 8, intHandleWidth, intHandleHeight), ResizeHandle.TopCenter, blnEnabled)
        DrawHandle(objGraphics, New Rectangle(objRectangle.Right, objRectangle.Top - intHandleHeight, intHandleWidth, intHandleHeight), ResizeHandle.TopRight, blnEnabled)
        DrawHandle(objGraphics, New Rectangle(objRectangle.Left - intHandleWidth, CInt(objRectangle.Top + (objRectangle.Height - intHandleHeight) / 2), intHandleWidth, intHandleHeight), ResizeHandle.MiddleLeft, blnEnabled)
        DrawHandle(objGraphics, New Rectangle(objRectangle.Right, CInt(objRectangle.Top + (objRectangle.Height - intHandleHeight) / 2), intHandleWidth, intHandleHeight), ResizeHandle.MiddleRight, blnEnabled)
        DrawHandle(objGraphics, New Rectangle(objRectangle.Left - intHandleWidth, objRectangle.Bottom, intHandleWidth, intHandleHeight), ResizeHandle.BottomLeft, blnEnabled)
        DrawHandle(objGraphics, New Rectangle(CInt(objRectangle.Left + (objRectangle.Width - intHandleWidth) / 2), objRectangle.Bottom, intHandleWidth, intHandleHeight), ResizeHandle.BottomCenter, blnEnabled)
        DrawHandle(objGraphics, New Rectangle(objRectangle.Right, objRectangle.Bottom, intHandleWidth, intHandleHeight), ResizeHandle.BottomRight, blnEnabled)
        ' Move covers the selection itself and is always enabled, which lets any selection be
        ' dragged even when resizing is off.
        DrawHandle(objGraphics, objRectangle, ResizeHandle.Move, True)
    End Sub

    Private Sub DrawHandle(ByVal objGraphics As Graphics, ByVal objRectangle As Rectangle, ByVal enmHandle As ResizeHandle, ByVal blnEnabled As Boolean)
        Select Case enmHandle
            Case ResizeHandle.Pivot
                ' The pivot ring is clamped between 40 and 80. A 120x60 rectangle gives min(60,
                ' 80) = 60, then max(60, 40) = 60.
                Dim intSize As Integer = Math.Max(Math.Min(Math.Min(objRectangle.Width, objRectangle.Height), 80), 40)
                Using objPen As New Pen(Color.FromArgb(128, Color.White), 4)
                    objGraphics.DrawEllipse(objPen, objRectangle.X + (objRectangle.Width - intSize) \ 2, objRectangle.Y + (objRectangle.Height - intSize) \ 2, intSize, intSize)
                End Using
                intSize += 4
                objRectangle = New Rectangle(objRectangle.X + (objRectangle.Width - intSize) \ 2, objRectangle.Y + (objRectangle.Height - intSize) \ 2, intSize, intSize)
                objGraphics.DrawEllipse(Pens.Black, objRectangle)
                intSize -= 8
                objGraphics.DrawEllipse(Pens.Black, objRectangle.X + (objRectangle.Width - intSize) \ 2, objRectangle.Y + (objRectangle.Height - intSize) \ 2, intSize, intSize)
                ' Pivot and Move are always stored as enabled, whatever the caller passed.
                blnEnabled = True
            Case ResizeHandle.Move
                blnEnabled = True
                Using objPen As New Pen(Color.FromArgb(128, Color.WhiteSmoke))
                    objPen.DashPattern = New Single() {8, 4}
                    objGraphics.DrawRectangle(objPen, objRectangle)
                End Using
            Case Else
                If blnEnabled Then
                    ControlPaint.DrawGrabHandle(objGraphics, objRectangle, True, True)
                Else
                    ControlPaint.DrawContainerGrabHandle(objGraphics, objRectangle)
                End If
        End Select
        ' The stored bounds are what UpdateCurrentMovingEdge hit-tests, so a handle's clickable
        ' area is exactly the area drawn. For Pivot that is the outer ring's square.
        mdicMovingEdges.Add(enmHandle, New HandleState(objRectangle, blnEnabled))
    End Sub

    Private Sub UpdateCurrentMovingEdge(ByVal ptLocation As Point)
        Dim oRectangle As New Rectangle(ptLocation, ncsizHitProbe)
        mptCurrentMovingEdge = ResizeHandle.None
        ' Disabled handles are skipped, and the first enabled handle that contains the point wins.
        ' A miss leaves None.
        For Each oEdge In mdicMovingEdges
            If oEdge.Value.IsEnabled Then
                If oEdge.Value.Bounds.IntersectsWith(oRectangle) Then
                    mptCurrentMovingEdge = oEdge.Key
                    Exit For
                End If
            End If
        Next

        ' The cursor shows the action a drag would take: diagonal or straight resizing, moving, or
        ' none.
        Select Case mptCurrentMovingEdge
            Case ResizeHandle.None
                Cursor = Cursors.Arrow
            Case ResizeHandle.TopLeft, ResizeHandle.BottomRight
                Cursor = Cursors.SizeNWSE
            Case ResizeHandle.TopCenter, ResizeHandle.BottomCenter
                Cursor = Cursors.SizeNS
            Case ResizeHandle.TopRight, ResizeHandle.BottomLeft
                Cursor = Cursors.SizeNESW
            Case ResizeHandle.MiddleLeft, ResizeHandle.MiddleRight
                Cursor = Cursors.SizeWE
            Case ResizeHandle.Pivot
                Cursor = Cursors.NoMove2D
            Case ResizeHandle.Move
                Cursor = Cursors.SizeAll
        End Select
    End Sub

    Private Function ConvertPointToMatrixScale(ByVal ptLocation As Point) As Point
        Dim points As Point() = {ptLocation}
        Using mtrxScale As New Drawing2D.Matrix
            mtrxScale.Scale(CSng(mpsngCurrentZoom), CSng(mpsngCurrentZoom))
            ' The inverted scale divides by the zoom. The point is then shifted by the ruler band
            ' and the scroll offset from the last paint. Zoom 2, click (200,100), ruler 45x15 and
            ' offset (-50,0) give (100,50), then (105,35).
            mtrxScale.Invert()
            mtrxScale.TransformPoints(points)
        End Using
        points(0).Offset(0 - ncsizRuler.Width - ncptDesignerOffset.X, 0 - ncsizRuler.Height - ncptDesignerOffset.Y)
        Return points(0)
    End Function

    ''' <summary>
    ''' F5 toggles between design and run mode. View-only mode ignores it, and the Mode setter may
    ''' still refuse the change.
    ''' </summary>
    Private Sub FormDesigner_SwitchModeKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If myMode <> Modes.ViewOnly Then
            If e.KeyCode = Keys.F5 Then
                If myMode = Modes.Design Then
                    Mode = Modes.Run
                Else
                    Mode = Modes.Design
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the RGB values and forces full opacity.
    ''' </summary>
    Private Function ConvertToSolidColor(ByVal objColor As Color) As Color
        Return Color.FromArgb(255, objColor)
    End Function

    Private Sub RunCloseEditor()
        If EditTextBox.Visible Then
            Dim oFieldType As FieldType = CType(EditTextBox.Tag, FieldType)
            ' A text box with no Tag, as after Escape, writes nothing back.
            If oFieldType Is Nothing Then Return
            Select Case oFieldType.Type
                Case IFieldType.FieldType.Text
                    Dim oText As FieldTypes.Text = CType(oFieldType, FieldTypes.Text)
                    oText.Value = EditTextBox.Text
                Case IFieldType.FieldType.Range
                    Dim dblValue As Double
                    ' A Range accepts any number parseable in the current culture. Text that fails
                    ' to parse becomes 0 and is stored as "0".
                    Double.TryParse(EditTextBox.Text, dblValue)
                    CType(oFieldType, FieldTypes.Range).Value = CStr(dblValue)
            End Select
        ElseIf EditComboBox.Visible Then
            ' The combo's current text becomes the value, including typed text that matches no
            ' item.
            Dim oMulti As Multi = CType(EditComboBox.Tag, Multi)
            oMulti.Value = EditComboBox.Text
        End If
        Invalidate()
    End Sub

    Private Sub EditTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles EditTextBox.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape clears the Tag and hides the editor, so the typed text is dropped.
            EditTextBox.Tag = Nothing
            EditTextBox.Visible = False
            Me.Focus()
        ElseIf (e.KeyCode = Keys.Enter) Then
            RunCloseEditor()
            EditTextBox.Visible = False

            Focus()
            Dim poSonFieldType = GetFieldTypeByDirection(ncliSelectedItems(0), SearchDirection.Down, True)

            If poSonFieldType IsNot Nothing Then
                SelectItem(poSonFieldType)
                If TypeOf poSonFieldType Is FieldTypes.Text OrElse TypeOf poSonFieldType Is FieldTypes.Range Then
                    OpenEditor(CType(ncliSelectedItems(0), FieldType))
                ElseIf TypeOf poSonFieldType Is Multi AndAlso CType(poSonFieldType, Multi).Mode = Multi.SelectionMode.Single Then
                    OpenEditor(CType(ncliSelectedItems(0), FieldType))
                End If
            End If
        End If
    End Sub

    Private Sub EditComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EditComboBox.SelectedIndexChanged
        ' OpenEditor fills and preselects the combo before making it visible, which also raises
        ' this event. The visibility check keeps that setup step from committing a value. A choice
        ' made by the user commits and hides the combo.
        If EditComboBox.Visible Then
            RunCloseEditor()
            EditComboBox.Visible = False
        End If
    End Sub

#Region " Selection "

    ''' <summary>
    ''' Selects automatically one or more items
    ''' </summary>
    Public Sub SelectItems(ByVal aMode As ItemsSelectionMode, ByVal itemType As System.Type)
        Select Case aMode
            Case ItemsSelectionMode.All
                ncliSelectedItems.Clear()
                ' In All and Invert mode, the Field type means whole fields, and any other type
                ' means every field type.
                If itemType Is GetType(Field) Then
                    ncliSelectedItems.AddRange(mpobjProject.GetAllFields)
                Else
                    ncliSelectedItems.AddRange(mpobjProject.GetAllFieldTypes(True))
                End If
            Case ItemsSelectionMode.None
                ncliSelectedItems.Clear()
            Case ItemsSelectionMode.Invert
                Dim pasList As New List(Of BaseItem)
                If itemType Is GetType(Field) Then
                    For Each myField In mpobjProject.GetAllFields
                        If Not ncliSelectedItems.Contains(myField) Then
                            pasList.Add(myField)
                        End If
                    Next
                Else
                    Dim allFieldTypes = mpobjProject.GetAllFieldTypes(True)
                    For Each myFieldType In allFieldTypes
                        If Not ncliSelectedItems.Contains(myFieldType) Then
                            pasList.Add(myFieldType)
                        End If
                    Next
                End If
                ncliSelectedItems.Clear()
                ncliSelectedItems.AddRange(pasList)
            Case ItemsSelectionMode.ByFieldType
                ncliSelectedItems.Clear()
                Dim allFieldTypes = mpobjProject.GetAllFieldTypes(True)
                For Each myFieldType In allFieldTypes
                    ' The type must match exactly, so subclasses of itemType are not selected.
                    If myFieldType.GetType Is itemType Then
                        ncliSelectedItems.Add(myFieldType)
                    End If
                Next
        End Select


        RaiseEvent SelectionChanged(Me, New System.EventArgs())
        Invalidate()
    End Sub

#End Region

#Region " Formatting "

    ''' <summary>
    ''' Sets the items in selection to be equals to the first item selected.
    ''' </summary>
    Public Sub AlignSelected(ByVal aMode As ItemsFormatMode)
        ' Needs at least two items. The first item in the selection is the reference, and its
        ' bounds in rectCursor stay fixed as the others move.
        If ncliSelectedItems.Count < 2 Then Exit Sub
        Dim rectCursor As Rectangle = ncliSelectedItems.Item(0).Bounds
        Dim hSize As Integer
        Dim startat As Integer = 1
        Dim tmpGraph As Graphics = Nothing
        Dim tmpBitmap As Bitmap = Nothing
        Dim smallJump As Integer = Integer.MaxValue
        Dim selectedItems As New List(Of BaseItem)

        ' While this flag is set, AddStatusToList records nothing, so the whole step is recorded
        ' once at the end, as a drag is on release.
        mpblnDoMovingEdges = True
        ' The spacing modes sort by left or top edge, so that each item is placed after its
        ' neighbour on the page.
        Select Case aMode
            Case ItemsFormatMode.HorizontalDecrease,
                 ItemsFormatMode.HorizontalIncrease,
                 ItemsFormatMode.HorizontalMakeEqual
                selectedItems.AddRange(From o In ncliSelectedItems Order By o.Bounds.Left)
            Case ItemsFormatMode.VerticalMakeEqual,
                 ItemsFormatMode.VerticalIncrease,
                 ItemsFormatMode.VerticalDecrease
                selectedItems.AddRange(From o In ncliSelectedItems Order By o.Bounds.Top)
            Case Else
                selectedItems.AddRange(ncliSelectedItems)
        End Select


        ' smallJump becomes the gap placed between neighbours. The Remove modes use 0, so items
        ' touch. The spacing modes take the smallest existing gap, with Increase and Decrease
        ' adding or taking away one grid step.
        Select Case aMode
            Case ItemsFormatMode.HorizontalRemove,
                 ItemsFormatMode.VerticalRemove
                smallJump = 0
            Case ItemsFormatMode.HorizontalMakeEqual,
                 ItemsFormatMode.HorizontalIncrease,
                 ItemsFormatMode.HorizontalDecrease
                ' For example, boxes spanning 0-50, 60-100 and 130-150 have gaps of 10 and 30, so
                ' smallJump is 10. MakeEqual moves the third box to 110, and Increase with a grid
                ' of 10 uses 20, placing the boxes at 70 and 130.
                For i As Integer = 1 To selectedItems.Count - 1
                    smallJump = Math.Min(smallJump, selectedItems(i).Bounds.Left - selectedItems(i - 1).Bounds.Right)
                Next

                Select Case aMode
                    Case ItemsFormatMode.HorizontalIncrease
                        smallJump += Project.Settings.GridSize.Width
                    Case ItemsFormatMode.HorizontalDecrease
                        smallJump -= Project.Settings.GridSize.Width
                End Select

            Case ItemsFormatMode.VerticalMakeEqual,
                 ItemsFormatMode.VerticalIncrease,
                 ItemsFormatMode.VerticalDecrease
                For i As Integer = 1 To selectedItems.Count - 1
                    smallJump = Math.Min(smallJump, selectedItems(i).Bounds.Top - selectedItems(i - 1).Bounds.Bottom)
                Next

                Select Case aMode
                    Case ItemsFormatMode.VerticalIncrease
                        smallJump += Project.Settings.GridSize.Height
                    Case ItemsFormatMode.VerticalDecrease
                        smallJump -= Project.Settings.GridSize.Height
                End Select

            Case ItemsFormatMode.AutoValuePadding
                ' The widest FullString is measured on a scratch bitmap. Each padding is then set
                ' so that text width plus padding equals that width plus 5. Widths of 40 and 60
                ' give hSize 65, so the paddings are 25 and 5.
                tmpBitmap = New Bitmap(mpobjProject.Size.Width, mpobjProject.Size.Height)
                tmpGraph = Graphics.FromImage(tmpBitmap)
                For Each fType As BaseItem In selectedItems
                    If (TypeOf fType Is TypeValueBase) Then
                        Dim fto As TypeValueBase = CType(fType, TypeValueBase)
                        ' A layout width of 0 means no wrapping, so the full single-line width is
                        ' measured.
                        hSize = CInt(Math.Max(hSize, tmpGraph.MeasureString(fto.FullString, fto.Font, 0, fto.TextFormat).Width))

                    End If
                Next
                hSize += 5 '5 pix more of padding
                ' The reference item is padded too, so this mode starts at index 0.
                startat = 0
        End Select


        For i As Integer = startat To selectedItems.Count - 1
            ' Each mode sets r, which a field takes through Bounds(True) as a drag does, so its
            ' parts move with it.
            Dim r As Rectangle = selectedItems(i).Bounds
            Select Case aMode
                Case ItemsFormatMode.Lefts
                    r.Location = New Point(rectCursor.Left, selectedItems(i).Location.Y)
                Case ItemsFormatMode.Centers
                    r.Location = New Point(CInt(rectCursor.Left + rectCursor.Width / 2 - (selectedItems(i).Size.Width) / 2), selectedItems.Item(i).Location.Y)
                Case ItemsFormatMode.Rights
                    r.Location = New Point(rectCursor.Left + rectCursor.Width - selectedItems.Item(i).Size.Width, selectedItems.Item(i).Location.Y)
                Case ItemsFormatMode.Tops
                    r.Location = New Point(selectedItems(i).Location.X, rectCursor.Top)
                Case ItemsFormatMode.Middles
                    r.Location = New Point(selectedItems.Item(i).Location.X, CInt(rectCursor.Top + rectCursor.Height / 2 - selectedItems(i).Size.Height / 2))
                Case ItemsFormatMode.Bottoms
                    r.Location = New Point(selectedItems.Item(i).Location.X, rectCursor.Top + rectCursor.Height - selectedItems.Item(i).Size.Height)
                Case ItemsFormatMode.SameWidth
                    r.Size = New Size(rectCursor.Width, selectedItems(i).Size.Height)
                Case ItemsFormatMode.SameHeight
                    r.Size = New Size(selectedItems.Item(i).Size.Width, rectCursor.Height)
                Case ItemsFormatMode.SameWidthAndHeight
                    r.Size = rectCursor.Size
                Case ItemsFormatMode.HorizontalMakeEqual,
                     ItemsFormatMode.HorizontalIncrease,
                     ItemsFormatMode.HorizontalDecrease,
                     ItemsFormatMode.HorizontalRemove
                    ' The previous item's bounds have already been updated in this same loop, so
                    ' the spacing chains from the first item onward.
                    r.Location = New Point(selectedItems(i - 1).Bounds.Right + smallJump, selectedItems(i).Bounds.Top)
                Case ItemsFormatMode.VerticalMakeEqual,
                     ItemsFormatMode.VerticalIncrease,
                     ItemsFormatMode.VerticalDecrease,
                     ItemsFormatMode.VerticalRemove
                    r.Location = New Point(selectedItems(i).Bounds.Left, selectedItems(i - 1).Bounds.Bottom + smallJump)
                Case ItemsFormatMode.AutoValuePadding
                    If (TypeOf selectedItems(i) Is TypeValueBase) Then
                        Dim fto As TypeValueBase = CType(selectedItems(i), TypeValueBase)
                        ' The width is measured again per item. The truncating conversion to
                        ' Integer can leave sub-pixel differences.
                        fto.ValuePadding = CType(hSize - tmpGraph.MeasureString(fto.FullString, fto.Font, 0, fto.TextFormat).Width, Integer)
                    End If
            End Select
            ' Every mode writes the bounds back, including those that left r unchanged. Fields go
            ' through Bounds(True), as in a drag.
            If TypeOf selectedItems(i) Is Field Then CType(selectedItems(i), Field).Bounds(True) = r Else selectedItems(i).Bounds = r
        Next
        If (aMode = ItemsFormatMode.AutoValuePadding) Then
            tmpGraph.Dispose()
            tmpBitmap.Dispose()
        End If

        Invalidate()

        ' Project change events raised inside the loop found the flag set and recorded nothing.
        ' The call below records the whole alignment as one snapshot.
        mpblnDoMovingEdges = False
        AddStatusToList()
    End Sub

    ''' <summary>
    ''' True when a snapshot lies before the current one.
    ''' </summary>
    Public ReadOnly Property [CanUndo]() As Boolean
        Get
            Return mintHistoryIndex > 0
        End Get
    End Property

    ''' <summary>
    ''' True when snapshots remain after the current one, which stays so until a new change trims
    ''' them.
    ''' </summary>
    Public ReadOnly Property [CanRedo]() As Boolean
        Get
            Return mintHistoryIndex < mlistProjects.Count - 1
        End Get
    End Property


#End Region

#End Region

#Region " Edit "

    ''' <summary>
    ''' Executes an edit operation on the selected items
    ''' </summary>
    Public Sub EditSelected(ByVal aMode As EditOperation)
        Select Case aMode
            Case EditOperation.Undo
                If mintHistoryIndex > 0 Then
                    mintHistoryIndex -= 1
                    ' A copy of the stored snapshot becomes the live project, so edits made after
                    ' an undo leave the history entry as it was. ProjectChanged is not raised here.
                    mpobjProject = CType(mlistProjects(mintHistoryIndex).Clone, Project)
                    ' The restored clone is marked as changed, since it differs from the saved
                    ' state.
                    mpobjProject.HasChanged = True
                    ' The new clone carries no handlers from this control, so repaint and history
                    ' handling are attached again.
                    AddProjectHandling()
                    ' The old selection points into the replaced project, so it is cleared.
                    ncliSelectedItems.Clear()
                    RaiseEvent SelectionChanged(Me, New System.EventArgs())
                End If
            Case EditOperation.Redo
                If mintHistoryIndex < mlistProjects.Count - 1 Then
                    mintHistoryIndex += 1
                    mpobjProject = CType(mlistProjects(mintHistoryIndex).Clone, Project)
                    mpobjProject.HasChanged = True
                    AddProjectHandling()
                    ncliSelectedItems.Clear()
                    RaiseEvent SelectionChanged(Me, New System.EventArgs())
                End If
            Case EditOperation.Copy, EditOperation.Cut
                ' The selected items are kept by reference for pasting inside this control.
                ' CopyListOnClipboard also writes them to the clipboard as XML.
                mlistCopiedTypes.Clear()
                mlistCopiedTypes.AddRange(ncliSelectedItems)
                CopyListOnClipboard()
                If aMode = EditOperation.Cut Then
                    ' Cut is a copy followed by the same delete as the Delete operation.
                    EditSelected(EditOperation.Delete)
                End If
            Case EditOperation.Paste
                ' A multi-selection would leave the paste target unclear, so the user is told and
                ' nothing is pasted.
                If ncliSelectedItems.Count > 1 Then
                    MsgBox("Select a single parent", MsgBoxStyle.Information, "Info")
                    Exit Sub
                End If

                ' Reads the clipboard only when there is no in-memory list. Otherwise the last
                ' copy or cut is pasted again.
                GetListFromClipboard()

                ' No selection means each pasted field type gets a new field. A selected field or
                ' field type's parent receives pasted field types. Pasted whole fields always
                ' become new fields.
                Dim parentField As Field
                If ncliSelectedItems.Count = 0 Then
                    parentField = Nothing
                ElseIf TypeOf ncliSelectedItems(0) Is Field Then
                    parentField = CType(ncliSelectedItems(0), Field)
                Else
                    parentField = CType(ncliSelectedItems(0), FieldType).Parent
                End If

                ncliSelectedItems.Clear()
                For Each itemToPaste In mlistCopiedTypes
                    If TypeOf itemToPaste Is Field Then
                        ' A pasted field is cloned with a new GUID, and each of its types is
                        ' shifted by half its size plus one grid step. With a grid of 10, a 100x20
                        ' type at (10,10) moves to (70,30).
                        Dim cloned As Field = CType(CType(itemToPaste, Field).Clone, Field)
                        cloned.GUID = Guid.NewGuid
                        For Each item In cloned.Types
                            item.Location = New Point(CInt(item.Location.X + item.Size.Width / 2 + mpobjProject.Settings.GridSize.Width), CInt(item.Location.Y + item.Size.Height / 2 + mpobjProject.Settings.GridSize.Height))
                        Next
                        mpobjProject.Fields.Add(cloned)
                        ncliSelectedItems.Add(cloned)
                    ElseIf TypeOf itemToPaste Is FieldType Then
                        ' Without a parent, each field type gets a new field of its own and the
                        ' same shift. When pasted into a parent, it keeps its original location.
                        If parentField Is Nothing Then
                            Dim cloned As New Field(mpobjProject)
                            Dim clonedType As FieldType = CType(CType(itemToPaste, FieldType).Clone, FieldType)
                            clonedType.GUID = Guid.NewGuid
                            cloned.Types.Add(clonedType)
                            clonedType.Location = New Point(CInt(clonedType.Location.X + clonedType.Size.Width / 2 + mpobjProject.Settings.GridSize.Width), CInt(clonedType.Location.Y + clonedType.Size.Height / 2 + mpobjProject.Settings.GridSize.Height))
                            mpobjProject.Fields.Add(cloned)
                            ncliSelectedItems.Add(clonedType)
                        Else
                            ' The clone gets a new GUID, so it cannot be confused with its source
                            ' when links are resolved by GUID.
                            Dim clonedItem As Object = CType(itemToPaste, FieldType).Clone
                            clonedItem.GUID = Guid.NewGuid

                            parentField.Types.Add(CType(clonedItem, FieldType))
                            ncliSelectedItems.Add(CType(clonedItem, BaseItem))
                        End If

                    End If
                Next

                RaiseEvent SelectionChanged(Me, New System.EventArgs())
            Case EditOperation.Delete
                ' The new selection holds the pasted items, so the next copy or move works on
                ' them.
                For Each oItem In ncliSelectedItems
                    Dim oName As String = ""
                    If ncliSelectedItems.Count = 1 Then oName = ncliSelectedItems(0).GetType.FullName

                    If TypeOf oItem Is FieldType Then
                        Dim oFieldType As FieldType = CType(oItem, FieldType)
                        ' Removing a field type that is the only one in its field removes the
                        ' whole field, so no empty field is left behind.
                        If oFieldType.Parent.Types.Count = 1 Then
                            mpobjProject.Fields.Remove(oFieldType.Parent)
                        Else
                            oFieldType.Parent.Types.Remove(oFieldType)
                        End If
                    ElseIf TypeOf oItem Is Field Then
                        mpobjProject.Fields.Remove(CType(oItem, Field))
                    End If
                Next
                ncliSelectedItems.Clear()
                ' The handles are gone with the selection, so the cursor and the grabbed handle
                ' are reset. A stale Move would otherwise apply to the next selection.
                Cursor = Cursors.Arrow
                mptCurrentMovingEdge = ResizeHandle.None
        End Select
        RaiseEvent SelectionChanged(Me, New System.EventArgs())
        Invalidate()
    End Sub


    Private Sub CopyListOnClipboard()
        Dim listToSave As New List(Of Field)
        ' The clipboard holds whole fields. A selected field type brings its parent field, which
        ' is added only once per copy.
        For Each iList In mlistCopiedTypes
            If TypeOf iList Is Field Then
                listToSave.Add(CType(iList, Field))
            Else
                Dim myField = CType(iList, FieldType).Parent

                If Not listToSave.Contains(myField) Then
                    listToSave.Add(myField)
                End If
            End If
        Next

        Dim mts As New List(Of String)
        For Each itm In listToSave
            mts.Add(itm.ToXML.ToString)
        Next
        ' Stored under the format name "LabFields" as a list of XML strings, one per field.
        ' GetListFromClipboard reads the same format back.
        My.Computer.Clipboard.SetData("LabFields", mts)
    End Sub

    Private Sub GetListFromClipboard()
        ' Any non-zero count converts to True, so a list that is not empty is pasted as it is.
        If mlistCopiedTypes.Count Then Exit Sub
        'Don't overwrite if "custom list" is active

        If My.Computer.Clipboard.ContainsData("LabFields") Then
            ' Each string is parsed back into a Field tied to the current project. A paste into a
            ' parent later uses these as Field items.
            Dim lstData = My.Computer.Clipboard.GetData("LabFields")
            Dim mems As List(Of String) = CType(lstData, List(Of String))

            mlistCopiedTypes.Clear()
            For Each s As String In mems
                Dim form = Field.FromXML(mpobjProject, XElement.Parse(s), Nothing)
                mlistCopiedTypes.Add(form)
            Next
        End If
    End Sub

    Private Sub AddProjectHandling()
        ' Each call adds another set of handlers to the project. Every change is a snapshot in the
        ' undo history, unless AddStatusToList holds it back.
        AddHandler mpobjProject.ProjectChanged, Sub(sender As Object, e As PropertyChangedEventArgs) Invalidate()
        AddHandler mpobjProject.ProjectChanged, Sub() AddStatusToList()
        ' Repaint requests and settings changes only redraw. Only ProjectChanged also records a
        ' snapshot.
        AddHandler mpobjProject.RepaintRequest, Sub() Invalidate()
        AddHandler mpobjProject.Settings.PropertyChanged, Sub() Invalidate()
    End Sub

    Private Sub AddStatusToList()
        ' Only add the project to hystory if necessary
        If mpblnDoMovingEdges Then Return
        ' Every snapshot is a full clone of the project.
        If Not mblnRecordHistory Then Return

        ' The history holds at most 100 entries. When the index reaches 100, the oldest snapshot
        ' is dropped and the index steps back to 99, so the new clone lands at index 99.
        mintHistoryIndex += 1
        If mintHistoryIndex = 100 Then
            Dim projs = mlistProjects.ToArray
            Array.Copy(projs, 1, projs, 0, projs.Length - 1)
            Array.Resize(projs, projs.Length - 1)
            mlistProjects.Clear()
            mlistProjects.AddRange(projs)
            mintHistoryIndex -= 1
        Else
            ' Trims the pending redo snapshots, so the clone lands exactly at mintHistoryIndex. For
            ' example, 3 entries and index 2 become index 3 with the clone at index 3.
            While mintHistoryIndex < mlistProjects.Count
                mlistProjects.Remove(mlistProjects.Last)
            End While
        End If
        ' The clone is appended at mintHistoryIndex, so CanUndo and CanRedo stay true to the live
        ' state.
        mlistProjects.Add(CType(mpobjProject.Clone, Project))
    End Sub


    Private Function GetFieldTypeByDirection(ByVal FirstType As BaseItem, ByVal direction As SearchDirection, ByVal StopAtFirstField As Boolean) As FieldType
        'Find the closer FieldType that intersects with the direction

        Dim ptCenterToStart As Point = FirstType.Bounds.Location
        ' A 1x1 probe starts at the centre of FirstType and moves one page unit per step in the
        ' chosen direction. It returns the first other item, in the table from the last paint,
        ' that its bounds meet. Items beside the line are never reached. A probe that passes the
        ' page edge returns Nothing.
        Dim sizeStartDim As New Size(1, 1)

        Dim rectCursor As New Rectangle(ptCenterToStart, sizeStartDim)
        rectCursor.X = CInt(rectCursor.X + FirstType.Bounds.Width / 2)
        rectCursor.Y = CInt(rectCursor.Y + FirstType.Bounds.Height / 2)

        Do
            Select Case direction
                Case SearchDirection.Left
                    rectCursor.X -= 1
                    If rectCursor.X < 0 Then Return Nothing
                Case SearchDirection.Right
                    rectCursor.X += 1
                    If rectCursor.X > mpobjProject.Size.Width Then Return Nothing
                Case SearchDirection.Up
                    rectCursor.Y -= 1
                    If rectCursor.Y < 0 Then Return Nothing
                Case SearchDirection.Down
                    rectCursor.Y += 1
                    If rectCursor.Y > mpobjProject.Size.Height Then Return Nothing
            End Select

            For Each item In ncdicAllItems
                If item.Key IsNot FirstType Then
                    Dim compareRectangle = item.Value
                    If compareRectangle.IntersectsWith(rectCursor) Then
                        ' With StopAtFirstField, fields and read-only or non-tab-stop types are
                        ' passed over, and the walk continues beyond them.
                        If StopAtFirstField Then
                            If TypeOf item.Key Is FieldType Then
                                Dim fieldZ = CType(item.Key, FieldType)
                                If fieldZ.TabStop AndAlso Not IsReadOnlyValue(fieldZ) Then
                                    Return CType(item.Key, FieldType)
                                End If
                            End If
                        Else
                            Return CType(item.Key, FieldType)
                        End If
                    End If
                End If
            Next

        Loop

    End Function

    Private Sub FormDesigner_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        ' Keyboard navigation works only in run mode, with something selected.
        If myMode <> Modes.Run Then Exit Sub
        If ncliSelectedItems.Count = 0 Then Exit Sub

        Dim selectedItem As BaseItem = Nothing
        ' The arrows move the selection to the nearest writable tab stop in that direction. Enter
        ' opens the editor on the current item.
        Select Case e.KeyCode
            Case Keys.Left
                selectedItem = GetFieldTypeByDirection(ncliSelectedItems(0), SearchDirection.Left, True)

            Case Keys.Right
                selectedItem = GetFieldTypeByDirection(ncliSelectedItems(0), SearchDirection.Right, True)

            Case Keys.Up
                selectedItem = GetFieldTypeByDirection(ncliSelectedItems(0), SearchDirection.Up, True)

            Case Keys.Down
                selectedItem = GetFieldTypeByDirection(ncliSelectedItems(0), SearchDirection.Down, True)

            Case Keys.Enter
                OpenEditor(CType(ncliSelectedItems(0), FieldType))

        End Select
        ' The arrows stay with the designer instead of moving the focus to another control.
        If e.KeyCode >= Keys.Left AndAlso e.KeyCode <= Keys.Down Then e.IsInputKey = True

        ' Nothing is found at a page edge or past the last item, and the selection then stays as
        ' it is.
        If selectedItem IsNot Nothing Then
            SelectItem(selectedItem)
        End If

    End Sub

#End Region

#Region " Scrollbar "
    Private Sub FormDesigner_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        ' One wheel notch (Delta 120) gives 24. With Ctrl held, that adds 0.024 to the zoom.
        ' Without it, the page scrolls 24 units vertically, clamped to the bar's range.
        Dim delta As Double = e.Delta / 5

        If mblnControlPressed Then
            mpsngCurrentZoom += delta / 1000
            mpsngCurrentZoom = Math.Max(mdblMinZoom, mpsngCurrentZoom)
            Invalidate()
        Else
            If VerticalScrollBar.Enabled Then
                Dim upper = VerticalScrollBar.Value - delta
                VerticalScrollBar.Value = CType(Math.Min(Math.Max(upper, VerticalScrollBar.Minimum), VerticalScrollBar.Maximum), Integer)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Any scroll movement repaints, and Paint rebuilds ncptDesignerOffset from the new value.
    ''' </summary>
    Private Sub HorizontalScrollBar_ValueChanged(sender As Object, e As EventArgs)
        Invalidate()
    End Sub

    Private Sub VerticalScrollBar_ValueChanged(sender As Object, e As EventArgs)
        Invalidate()
    End Sub

    ''' <summary>
    ''' e.Control gives the Ctrl state at this event, so releasing Ctrl reports False and ends wheel
    ''' zooming.
    ''' </summary>
    Private Sub FormDesigner_KeyDown(sender As Object, e As KeyEventArgs)
        If myMode = Modes.Design Then
            mblnControlPressed = e.Control
        End If
    End Sub

    Private Sub FormDesigner_KeyUp(sender As Object, e As KeyEventArgs)
        If myMode = Modes.Design Then
            mblnControlPressed = e.Control
        End If
    End Sub

    ''' <summary>
    ''' The context menu's items pass straight to EditSelected, with the same rules as the public
    ''' call.
    ''' </summary>
    Private Sub CutMenuItem_Click(sender As Object, e As EventArgs)
        EditSelected(EditOperation.Cut)
    End Sub

    Private Sub CopyMenuItem_Click(sender As Object, e As EventArgs)
        EditSelected(EditOperation.Copy)
    End Sub

    Private Sub PasteMenuItem_Click(sender As Object, e As EventArgs)
        EditSelected(EditOperation.Paste)
    End Sub

    Private Sub DeleteMenuItem_Click(sender As Object, e As EventArgs)
        EditSelected(EditOperation.Delete)
    End Sub

End Class
