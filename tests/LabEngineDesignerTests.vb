Imports LabEngine
Imports Xunit

''' <summary>
''' The form designer hosted on a shown form, driven through its own mouse, key and drag
''' handlers. Two parts: Name (Text) at 40,40 and Age (Range) at 40,100, both 200x30.
''' </summary>
Public Class LabEngineDesignerTests

    ''' <summary>
    ''' The subclass exposes FormDesigner's protected paint, mouse, key, wheel and drag handlers as
    ''' public methods, so the tests drive the designer without real input.
    ''' </summary>
    Private Class Designer
        Inherits FormDesigner
        Public Sub Paint()
            ' Paint draws into a throwaway bitmap. Drag and Click call it first, and the tests
            ' paint before each Press, so hit tests run against a fresh layout.
            Using b As New Bitmap(Width, Height), g = Graphics.FromImage(b)
                OnPaint(New PaintEventArgs(g, ClientRectangle))
            End Using
        End Sub
        Public Function Count(c As Color) As Integer
            Using b As New Bitmap(Width, Height)
                Using g = Graphics.FromImage(b)
                    OnPaint(New PaintEventArgs(g, ClientRectangle))
                End Using
                ' Pixel i maps to x = i Mod width and y = i \ width. On the 400x300 designer that
                ' is 120,000 GetPixel calls per Count.
                Return Enumerable.Range(0, b.Width * b.Height).Count(Function(i) b.GetPixel(i Mod b.Width, i \ b.Width).ToArgb = c.ToArgb)
            End Using
        End Function
        Public Sub Press(x As Integer, y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
        Public Sub Move(x As Integer, y As Integer)
            ' A move reports zero clicks with the left button held, as during a drag.
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, x, y, 0))
        End Sub
        Public Sub Release(x As Integer, y As Integer)
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
        Public Sub Drag(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
            Paint() : Press(x1, y1) : Move(x2, y2) : Release(x2, y2)
        End Sub
        Public Sub Click(x As Integer, y As Integer)
            Paint() : Press(x, y) : Release(x, y)
        End Sub
        Public Sub Key(k As Keys)
            OnPreviewKeyDown(New PreviewKeyDownEventArgs(k))
        End Sub
        Public Sub Wheel(delta As Integer)
            ' The wheel always fires at 10,10 with no button pressed. The sign of delta picks the
            ' direction.
            OnMouseWheel(New MouseEventArgs(MouseButtons.None, 0, 10, 10, delta))
        End Sub
        Public Sub DownKey(k As Keys)
            OnKeyDown(New KeyEventArgs(k))
        End Sub
        Public Sub Drop(data As Object, x As Integer, y As Integer)
            ' DragEventArgs takes screen coordinates, so the client point is converted first. The
            ' data is stored under its type's full name.
            Dim pt = PointToScreen(New Point(x, y))
            Dim e As New DragEventArgs(New DataObject(data.GetType.FullName, data), 0, pt.X, pt.Y, DragDropEffects.Copy, DragDropEffects.None)
            ' OnDragEnter runs before OnDragDrop, as in a real drop, so the designer can accept
            ' the data first.
            OnDragEnter(e) : OnDragDrop(e)
        End Sub
        Public Function Editor(name As String) As Control
            ' Find with False searches only the designer's direct children. Single fails if the
            ' editor is missing or repeated.
            Return Controls.Find(name, False).Single
        End Function
    End Class

    Private _form As System.Windows.Forms.Form
    Private d As Designer
    Private p As Project
    Private nameText As FieldTypes.Text
    Private age As FieldTypes.Range

    ''' <summary>
    ''' Host builds a project with two fields of one part each and shows the designer on a 400x300
    ''' form. It sets Project and Mode only after the form is shown and its messages pumped.
    ''' </summary>
    Private Sub Host(Optional mode As FormDesigner.Modes = FormDesigner.Modes.Design, Optional undo As Boolean = False)
        p = New Project(Nothing, False)
        ' With the ruler off, part coordinates equal designer client coordinates, so the clicks
        ' below can be read straight off the part bounds.
        p.Settings.ShowRuler = False
        nameText = New FieldTypes.Text(p) With {.Bounds = New Rectangle(40, 40, 200, 30), .TabStop = True}
        age = New FieldTypes.Range(p) With {.Bounds = New Rectangle(40, 100, 200, 30), .TabStop = True}
        For Each t As FieldTypes.FieldType In {nameText, age}
            ' Each part gets a field of its own, so Fields(0) holds Name and Fields(1) holds Age.
            Dim f As New Field(p)
            f.Types.Add(t)
            p.Fields.Add(f)
        Next
        _form = New System.Windows.Forms.Form With {.ClientSize = New Size(400, 300)}
        ' CanChangeMode lets the tests switch Mode later. Undo history is kept only when a test
        ' asks for it.
        d = New Designer With {.Size = New Size(400, 300), .CanChangeMode = True, .EnableUndoRedo = undo}
        _form.Controls.Add(d)
        _form.Show()
        Application.DoEvents()
        d.Project = p
        d.Mode = mode
    End Sub

    Private Sub Close()
        ' Disposing the form also disposes the designer it contains.
        _form.Dispose()
    End Sub

    <Fact>
    Public Sub MouseMovesAndResizesBySnappedHandlesAndSelectsWithABand()
        Host()
        p.Settings.GuidesColor = Color.Lime
        ' Pressing on Name and moving by 53,27 gives 93,67 from its 40,40 origin. After the
        ' release it sits at 90,60, snapped down to tens. The guide colour is counted while the
        ' press is still held.
        d.Paint() : d.Press(100, 50) : d.Move(153, 77)
        Assert.True(d.Count(Color.Lime) > 0)
        d.Release(153, 77)
        Assert.Equal(New Point(90, 60), nameText.Location)
        ' The bottom-right handle sits just past the corner (290,90).
        d.Drag(293, 93, 323, 113)
        ' The drag from 293,93 to 323,113 grows the size by 30,20, from 200x30 to 230x50, and the
        ' top-left corner stays at 90,60.
        Assert.Equal(New Rectangle(90, 60, 230, 50), nameText.Bounds)
        ' The band from 400,300 to 30,105 only clips Name, which now spans y 60 to 110, yet Name
        ' is selected along with Age, so partial cover is enough.
        d.Drag(400, 300, 30, 105)
        ' Sorting by Y makes the comparison independent of the order the selection was made in.
        Assert.Equal({CType(nameText, BaseItem), age}.ToList, d.SelectedItems.OrderBy(Function(o) o.Location.Y).ToList)
        Close()
    End Sub

    <Fact>
    Public Sub UndoRedoCopyPasteCutAndDelete()
        Host(undo:=True)
        ' The 50-pixel drag moves Name from 40,40 to 90,40. This is the first step in the undo
        ' history.
        d.Drag(100, 50, 150, 50)
        Assert.True(d.CanUndo)
        ' Undo takes back the align alone, and the drag before it stays.
        d.SetSelectedItems(New List(Of BaseItem) From {nameText, age})
        d.AlignSelected(FormDesigner.ItemsFormatMode.Lefts)
        d.EditSelected(FormDesigner.EditOperation.Undo)
        Assert.Equal(New Point(90, 40), d.Project.Fields(0).Types(0).Location)
        d.EditSelected(FormDesigner.EditOperation.Undo)
        Assert.Equal(New Point(40, 40), d.Project.Fields(0).Types(0).Location)
        d.EditSelected(FormDesigner.EditOperation.Redo)
        ' Undo and redo are checked through d.Project by index, not through nameText, so the
        ' checks hold whether or not undo restores the same objects.
        Dim moved = d.Project.Fields(0)
        Assert.Equal(New Point(90, 40), moved.Types(0).Location)
        d.SelectItem(moved)
        d.EditSelected(FormDesigner.EditOperation.Copy)
        d.SetSelectedItems(New List(Of BaseItem))
        ' Paste with an empty selection adds the copy as Fields(2), with its part at 200,65 rather
        ' than over the source at 90,40.
        d.EditSelected(FormDesigner.EditOperation.Paste)
        Assert.Equal(3, d.Project.Fields.Count)
        Assert.Equal(New Point(200, 65), d.Project.Fields(2).Types(0).Location)
        ' The pasted field is still selected, so Delete removes it. Cutting Age's part then leaves
        ' one field, so the count goes 3, 2, 1.
        d.EditSelected(FormDesigner.EditOperation.Delete)
        d.SelectItem(d.Project.Fields(1).Types(0))
        d.EditSelected(FormDesigner.EditOperation.Cut)
        Assert.Equal(1, d.Project.Fields.Count)
        ' Undo brings back the cut field, and the move stays.
        d.EditSelected(FormDesigner.EditOperation.Undo)
        Assert.Equal(2, d.Project.Fields.Count)
        Assert.Equal(New Point(90, 40), d.Project.Fields(0).Types(0).Location)
        ' HasChanged stays true after an undo.
        Assert.True(d.Project.HasChanged)
        ' An edit after an undo drops the redo and leaves the history behind it as it was.
        d.SelectItem(d.Project.Fields(0))
        d.EditSelected(FormDesigner.EditOperation.Delete)
        d.EditSelected(FormDesigner.EditOperation.Undo)
        Assert.Equal(2, d.Project.Fields.Count)
        ' The redo reapplies the delete just undone, not any step from before it.
        d.EditSelected(FormDesigner.EditOperation.Redo)
        Assert.Equal(1, d.Project.Fields.Count)
        Close()
    End Sub

    <Fact>
    Public Sub AFieldTypeDroppedFromTheToolboxBecomesASelectedField()
        Host()
        d.Paint()
        Dim toolboxItem As New FieldTypes.CheckBox(p)
        ' The drop at 303,207 lands at 300,200, snapped down to tens like a move.
        d.Drop(toolboxItem, 303, 207)
        Dim dropped = p.Fields.Last.Types.Single
        ' Three fields: the two from Host plus the one made by the drop.
        Assert.Equal(3, p.Fields.Count)
        Assert.Equal(New Point(300, 200), dropped.Location)
        Assert.Same(dropped, d.SelectedItems.Single)
        ' Each drop of the one toolbox item is a part of its own, which links can tell apart.
        Assert.NotEqual(toolboxItem.GUID, dropped.GUID)
        ' A dropped value part follows its binding.
        d.Drop(New FieldTypes.Text(p), 303, 257)
        Dim text = p.GetAllFieldTypes(False).OfType(Of FieldTypes.Text).Last
        ' The project has no database, yet ValueFormatted shows the binding's value "7" once a
        ' source is set.
        text.Binding.Value = "7" : text.Binding.Source = Binding.BindSource.Clients
        Assert.Equal("7", text.ValueFormatted)
        Close()
    End Sub

    <Fact>
    Public Sub AlignSizeSpacingAndLinks()
        Host()
        ' Age is moved and narrowed so that each align changes it: Lefts takes x from 60 to 40,
        ' SameWidth takes the width from 100 to 200, and VerticalIncrease takes y from 100 to 110.
        age.Bounds = New Rectangle(60, 100, 100, 30)
        d.SetSelectedItems(New List(Of BaseItem) From {nameText, age})
        d.AlignSelected(FormDesigner.ItemsFormatMode.Lefts)
        d.AlignSelected(FormDesigner.ItemsFormatMode.SameWidth)
        d.AlignSelected(FormDesigner.ItemsFormatMode.VerticalIncrease)
        Assert.Equal(New Rectangle(40, 110, 200, 30), age.Bounds)
        ' Whole fields move with their parts.
        age.Location = New Point(60, 110)
        ' This time the two fields are selected rather than their parts, and aligning them moves
        ' Age's part from x 60 back to 40.
        d.SetSelectedItems(New List(Of BaseItem) From {p.Fields(0), p.Fields(1)})
        d.AlignSelected(FormDesigner.ItemsFormatMode.Lefts)
        Assert.Equal(New Point(40, 110), age.Location)
        ' A left click does not open the field menu.
        d.Click(100, 50)
        ' FieldOptionsMenu is a private property, so it is read by reflection.
        Assert.False(CType(GetType(FormDesigner).GetProperty("FieldOptionsMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d), ContextMenuStrip).Visible)
        d.DoLink = True
        ' In link mode the first click picks Name and the second picks Age. Name then refers to
        ' Age's GUID, and link mode turns itself off.
        d.Click(100, 50) : d.Click(100, 120)
        Assert.Equal(age.GUID, nameText.ReferenceFieldType)
        Assert.False(d.DoLink)
        d.DoUnLink = True
        ' In unlink mode one click on Name sets its reference back to Guid.Empty.
        d.Click(100, 50)
        Assert.Equal(Guid.Empty, nameText.ReferenceFieldType)
        Close()
    End Sub

    <Fact>
    Public Sub WheelScrollsAndZoomsWithCtrl()
        Host()
        d.Paint()
        d.Wheel(-120)
        ' One notch down, a delta of -120, leaves the vertical scrollbar value at 24.
        Assert.Equal(24, d.VerticalScrollbarValue)
        ' This key-down marks Ctrl as held, so the next wheel notch zooms instead of scrolling.
        d.DownKey(Keys.ControlKey Or Keys.Control)
        d.Wheel(120)
        ' The zoom is compared to six decimal places, so floating-point rounding does not fail the
        ' check.
        Assert.Equal(1.024, d.Zoom, 6)
        Close()
    End Sub

    <Fact>
    Public Sub RunModeEditsPartsAndMovesByArrowsViewOnlyDoesNot()
        Host(FormDesigner.Modes.Run)
        Dim box = d.Editor("TextBoxEdit")
        ' 230,55 lies inside Name (x 40 to 240, y 40 to 70), so the click opens the text box
        ' editor over it.
        d.Click(230, 55)
        Assert.True(box.Visible)
        box.Text = "Alice"
        ' 350,250 lies outside both parts. Clicking there commits the text to nameText.Value and
        ' hides the editor.
        d.Click(350, 250)
        Assert.Equal("Alice", nameText.Value)
        Assert.False(box.Visible)
        d.SelectItem(nameText)
        ' Down moves the selection from Name to Age. Enter then opens the editor, whose Tag names
        ' the part it is editing.
        d.Key(Keys.Down)
        Assert.Same(age, d.SelectedItems.Single)
        d.Key(Keys.Enter)
        Assert.True(box.Visible)
        Assert.Same(age, box.Tag)
        d.Click(350, 250)
        d.Mode = FormDesigner.Modes.ViewOnly
        ' In ViewOnly mode the same click on Name neither opens the editor nor selects anything.
        d.Click(230, 55)
        Assert.False(box.Visible)
        Assert.Empty(d.SelectedItems)
        Close()
    End Sub

    <Fact>
    Public Sub GridRulerAndZoomDrawAsTheSettingsSay()
        Host()
        ' A settings change repaints the designer, with undo off too.
        Dim repaints = 0
        ' Counting Invalidated events shows that a setting change repaints the designer even
        ' though Host left EnableUndoRedo off.
        AddHandler d.Invalidated, Sub() repaints += 1
        p.Settings.GridColor = Color.Red
        Assert.True(repaints > 0)
        Assert.True(d.Count(Color.Red) > 0)
        p.Settings.ShowGrid = False
        Assert.Equal(0, d.Count(Color.Red))
        ' The ruler band shifts the page, so 45,45 no longer falls on Name.
        d.Paint() : d.Press(45, 45)
        Assert.Same(nameText, d.SelectedItems.Single)
        p.Settings.ShowRuler = True
        d.Paint() : d.Press(45, 45)
        Assert.Empty(d.SelectedItems)
        p.Settings.ShowRuler = False
        d.Zoom = 2
        ' At zoom 2 the point 100,80 maps back to 50,40, inside Name's 40,40 to 240,70.
        d.Paint() : d.Press(100, 80)
        Assert.Same(nameText, d.SelectedItems.Single)
        Close()
    End Sub

    <Fact>
    Public Sub BorderEditorEditsAFieldsRoundedCorners()
        Dim border = New Field(New Project(Nothing, False)).BoundsBorder
        border.RadiusEdges = RectangleEdgeFilter.TopLeft Or RectangleEdgeFilter.TopRight
        Dim host As New DropDownHost(Sub(control)
                                         CType(control.Controls.Find("CheckBoxTopLeft", True).Single, CheckBox).Checked = False
                                         CType(control.Controls.Find("CheckBoxBottomRight", True).Single, CheckBox).Checked = True
                                     End Sub)
        ' The value starts as TopLeft and TopRight. Unchecking TopLeft and checking BottomRight
        ' gives TopRight Or BottomRight.
        border.RadiusEdges = CType(New BorderEditor().EditValue(Nothing, host, border.RadiusEdges), RectangleEdgeFilter)
        Assert.Equal(RectangleEdgeFilter.TopRight Or RectangleEdgeFilter.BottomRight, border.RadiusEdges)
    End Sub

    <Fact>
    Public Sub BorderEditorPaintsTheCornersInsideTheValueBox()
        Using bmp As New Bitmap(80, 40), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            ' PaintValue draws inside the 20x16 box at 40,20. Pixel 44,24 is 4 pixels into the
            ' box's top-left corner, where the TopLeft mark is expected to be black.
            Call New BorderEditor().PaintValue(New System.Drawing.Design.PaintValueEventArgs(Nothing, RectangleEdgeFilter.TopLeft, g, New Rectangle(40, 20, 20, 16)))
            Assert.Equal(Color.Black.ToArgb, bmp.GetPixel(44, 24).ToArgb)
        End Using
    End Sub

End Class
