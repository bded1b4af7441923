''' <summary>
''' AdvancedListView is a ListView that lets the user edit cells in place by laying a hidden TextBox
''' or drop-down ComboBox over the cell. MouseMove records the cell under the pointer. A click on
''' the selected row, or StartEditing, picks a cell and column, and StartEditingSubItem places the
''' matching editor over it and shows it. While the editor is open, typing writes straight into the
''' cell and raises SubItemChanging. Enter, Down or losing focus raises SubItemChanged, and Escape
''' restores the old text and raises SubItemChangeCancelled. A background thread keeps the open
''' editor's left edge on its cell.
''' </summary>
Public Class AdvancedListView
    Inherits ListView

#Region " Controls "

    ''' <summary>
    ''' One TextBox and one ComboBox are reused for every cell. They are children of the list, so
    ''' their Bounds use the same coordinates as item and subitem Bounds.
    ''' </summary>
    Private textBox As TextBox
    Private comboBox As ComboBox

#End Region

#Region " Variables "

    ''' <summary>
    ''' While False, clicks, MouseMove and StartEditing do nothing, so no editor can open.
    ''' </summary>
    Private _enableSubItemEdit As Boolean = False

    ''' <summary>
    ''' Set by each MouseMove hit test, and Nothing when the pointer is over no subitem.
    ''' </summary>
    Private _hoveredSubItem As AdvancedListViewSubItem
    ''' <summary>
    ''' The cell being edited. Every editor handler reads or writes it, so it must be set before an
    ''' editor becomes visible.
    ''' </summary>
    Private _editedSubItem As AdvancedListViewSubItem

    ''' <summary>
    ''' Captured when editing starts. It is written back on Escape and passed as OldText in every
    ''' event for that edit.
    ''' </summary>
    Private _oldSubItemValue As String
    Private _selectedColumn As ColumnHeader

    ''' <summary>
    ''' True only while a KeyDown handler runs, so a LostFocus fired as that handler hides the
    ''' editor or opens the next cell skips its own commit.
    ''' </summary>
    Private _isSaving As Boolean = False
    ''' <summary>
    ''' The row remembered from an earlier click; a click on any other row only records it here and
    ''' opens no editor.
    ''' </summary>
    Private _selectedItem As ListViewItem

    ''' <summary>
    ''' Scratch running total of column widths, used only by the click handler.
    ''' </summary>
    Private _columnsTotalWidth As Integer
    Private _mouseDetector As Threading.Thread

#End Region

#Region " Constructors "

    Public Sub New()
        InitializeComponent()

        ' Double buffering cuts flicker when the editors are drawn over the list.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        textBox = New TextBox
        ' Multiline lets the box take the full row height from Bounds. Enter still commits instead
        ' of adding a line, because the KeyDown handler suppresses that key press.
        textBox.Multiline = True
        textBox.BorderStyle = BorderStyle.FixedSingle
        textBox.Visible = False

        comboBox = New ComboBox
        ' DropDownList allows only choices from the cell's Values; nothing can be typed.
        comboBox.DropDownStyle = ComboBoxStyle.DropDownList
        comboBox.FlatStyle = FlatStyle.Flat
        comboBox.Visible = False

        ' Clicking away from the box commits it. The cell already holds the new text from
        ' TextChanged, so this only raises SubItemChanged and hides the box.
        AddHandler textBox.LostFocus,
            Sub(s As Object, e As EventArgs)
                If Not _isSaving Then
                    RaiseEvent SubItemChanged(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, textBox.Text))
                    textBox.Visible = False
                End If
            End Sub

        AddHandler comboBox.LostFocus,
            Sub(s As Object, e As EventArgs)
                If Not _isSaving Then
                    RaiseEvent SubItemChanged(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, comboBox.Text))
                    comboBox.Visible = False
                End If
            End Sub

        ' Guarded by Visible, so setting textBox.Text in StartEditingSubItem before the box is
        ' shown neither writes to the cell nor raises SubItemChanging.
        AddHandler textBox.TextChanged,
            Sub(s As Object, e As EventArgs)
                If textBox.Visible Then
                    _editedSubItem.Text = textBox.Text

                    RaiseEvent SubItemChanging(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, textBox.Text))
                End If
            End Sub

        ' The same Visible guard keeps the Items.Clear and SelectedItem steps in
        ' StartEditingSubItem from raising SubItemChanging.
        AddHandler comboBox.SelectedIndexChanged,
            Sub(s As Object, e As EventArgs)
                If comboBox.Visible Then
                    _editedSubItem.Text = comboBox.Text

                    RaiseEvent SubItemChanging(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, comboBox.Text))
                End If
            End Sub

        ' Escape cancels. Enter commits and moves to the next editable cell to the right, wrapping
        ' to later rows. Down commits and moves to the same column in a later row. Handled and
        ' SuppressKeyPress keep each handled key out of the text.
        AddHandler textBox.KeyDown,
            Sub(sender As Object, e As KeyEventArgs)
                _isSaving = True

                Select Case e.KeyCode
                    Case Keys.Escape
                        _editedSubItem.Text = _oldSubItemValue
                        RaiseEvent SubItemChangeCancelled(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, _oldSubItemValue))

                        textBox.Visible = False
                        e.Handled = True
                        e.SuppressKeyPress = True

                    Case Keys.Enter
                        RaiseEvent SubItemChanged(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, textBox.Text))

                        textBox.Visible = False
                        StartEditing_Move(False)
                        e.Handled = True
                        e.SuppressKeyPress = True

                    Case Keys.Down
                        RaiseEvent SubItemChanged(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, textBox.Text))

                        textBox.Visible = False
                        StartEditing_Move(True)
                        e.Handled = True
                        e.SuppressKeyPress = True
                End Select

                _isSaving = False
            End Sub

        ' The combo has no Down case, so Down stays with the combo's own list navigation.
        AddHandler comboBox.KeyDown,
            Sub(sender As Object, e As KeyEventArgs)
                _isSaving = True

                Select Case e.KeyCode
                    Case Keys.Escape
                        _editedSubItem.Text = _oldSubItemValue
                        RaiseEvent SubItemChangeCancelled(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, _oldSubItemValue))

                        comboBox.Visible = False
                        e.Handled = True
                        e.SuppressKeyPress = True

                    Case Keys.Enter
                        RaiseEvent SubItemChanged(Me, New SubItemChangedEventArgs(_editedSubItem, _oldSubItemValue, comboBox.Text))

                        comboBox.Visible = False
                        StartEditing_Move(False)
                        e.Handled = True
                        e.SuppressKeyPress = True
                End Select

                _isSaving = False
            End Sub

        Me.Controls.Add(textBox)
        Me.Controls.Add(comboBox)


        ' Runs DetectMouse until the list is disposed. IsBackground keeps this thread from holding
        ' the process open.
        _mouseDetector = New Threading.Thread(AddressOf DetectMouse)
        _mouseDetector.IsBackground = True
        _mouseDetector.Start()
    End Sub

#End Region

#Region " Properties "

    Public Event SubItemChanging As SubItemChangingEventHandler
    Public Event SubItemChanged As SubItemChangedEventHandler
    Public Event SubItemChangeCancelled As SubItemChangeCancelledEventHandler

    ''' <summary>
    ''' The setter applies the mode to every existing item and subitem when setAllSubItems is True,
    ''' and sets None when disabling. It expects every item and subitem to be the Advanced types, or
    ''' the casts throw. HideSelection is turned off so the edited row stays highlighted while focus
    ''' sits in the editor.
    ''' </summary>
    Public Property EnableSubItemEdit(Optional ByVal setAllSubItems As Boolean = True,
                                      Optional ByVal mode As SubItemEditMode = SubItemEditMode.TextBox) As Boolean
        Get
            Return _enableSubItemEdit
        End Get
        Set(ByVal value As Boolean)
            _enableSubItemEdit = value

            If _enableSubItemEdit Then Me.HideSelection = False

            If setAllSubItems Then
                For Each lvi As ListViewItem In Me.Items
                    CType(lvi, AdvancedListViewItem).EditMode = If(_enableSubItemEdit, mode, SubItemEditMode.None)

                    For Each lvsi As Object In lvi.SubItems

                        CType(lvsi, AdvancedListViewSubItem).EditMode = If(_enableSubItemEdit, mode, SubItemEditMode.None)

                    Next
                Next
            End If
        End Set
    End Property

#End Region

#Region " Methods "

    Private Sub AdvancedListView_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick, Me.MouseDoubleClick
        ' Editing needs exactly one selected row.
        If Me.SelectedItems.Count <> 1 Then Exit Sub

        If Me._enableSubItemEdit Then

            If e.Button = MouseButtons.Left Then
                If Not textBox.Visible AndAlso Not comboBox.Visible Then
                    ' The first click on a row only records it, and the next click on the same row
                    ' opens an editor. This is skipped while an editor is open, so clicking
                    ' another cell of the row moves the editor at once.
                    If _selectedItem Is Nothing OrElse Not _selectedItem.Equals(Me.SelectedItems(0)) Then
                        _selectedItem = Me.SelectedItems(0)
                        Exit Sub
                    End If
                End If

                ' Uses the cell recorded by MouseMove instead of hit testing again.
                _editedSubItem = _hoveredSubItem
                ' A DoubleClick cell opens its editor only on a double click.
                If _editedSubItem IsNot Nothing AndAlso _editedSubItem.EditMode = SubItemEditMode.DoubleClick AndAlso e.Clicks < 2 Then Exit Sub

                textBox.Visible = False
                comboBox.Visible = False

                If _editedSubItem IsNot Nothing Then
                    ' Finds the column under X from running width totals, starting at the row's
                    ' left edge, which is left of 0 when the list is scrolled sideways. Example:
                    ' widths 100 and 80 put X = 150 in the second column (100 to 180). At X = 100
                    ' the later column wins.
                    _columnsTotalWidth = Me.SelectedItems(0).Bounds.X

                    For Each column As ColumnHeader In Me.Columns
                        If e.X >= _columnsTotalWidth AndAlso e.X <= _columnsTotalWidth + column.Width Then
                            _selectedColumn = column
                        End If

                        _columnsTotalWidth += column.Width
                    Next

                    StartEditingSubItem()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts editing from code. It selects the first row if none is selected, then opens the first
    ''' subitem whose EditMode is not None, reading subitem i as column i. Example: modes None,
    ''' None, TextBox open column 2. With no editable subitem, no editor opens.
    ''' </summary>
    Public Sub StartEditing()
        If Not Me._enableSubItemEdit Then Exit Sub
        If Me.Items.Count = 0 Then Exit Sub
        If Me.Columns.Count = 0 Then Exit Sub

        If Me.SelectedItems.Count = 0 Then
            Me.Items(0).EnsureVisible()
            Me.Items(0).Selected = True
        End If

        _editedSubItem = Nothing
        _selectedItem = Me.SelectedItems(0)

        Dim subitemID As Integer = 0

        For Each subitem As AdvancedListViewSubItem In _selectedItem.SubItems

            If subitem.EditMode <> SubItemEditMode.None Then
                _editedSubItem = subitem
                _selectedColumn = Me.Columns(subitemID)
                StartEditingSubItem()
                Exit For
            End If

            subitemID += 1

        Next
    End Sub

    ''' <summary>
    ''' Finds and opens the next editable cell. With moveDown False, it scans from the column right
    ''' of the current one, then from column 0 in each later row. Example: editing row 0, column 1
    ''' of three, with column 2 not editable, it tries row 1, column 0. With moveDown True, only the
    ''' current column in a later row matches. Example: column 1 in row 0 goes to row 1, or to row 2
    ''' if row 1's cell is not editable. If nothing matches by the last row, no editor opens.
    ''' </summary>
    Private Sub StartEditing_Move(Optional ByVal moveDown As Boolean = False)
        Dim itemID As Integer = Me.SelectedItems(0).Index
        Dim subitemID As Integer = _selectedColumn.Index + 1
        Dim columnID As Integer = _selectedColumn.Index
        Dim itemIDOld As Integer = itemID

        Do
            For y As Integer = subitemID To Me.Columns.Count - 1
                ' A row with fewer subitems than columns ends that row's scan early.
                If Items(itemID).SubItems.Count <= y Then

                    Exit For

                ElseIf CType(Items(itemID).SubItems(y), AdvancedListViewSubItem).EditMode <> SubItemEditMode.None Then

                    If Not moveDown OrElse (y = columnID AndAlso itemIDOld <> itemID) Then
                        _selectedColumn = Me.Columns(y)
                        _editedSubItem = CType(Items(itemID).SubItems(y), AdvancedListViewSubItem)

                        ' Clearing the selection raises SelectedIndexChanged with no rows
                        ' selected. That handler leaves the editor alone because focus is still in
                        ' it.
                        Me.SelectedItems.Clear()
                        Me.Items(itemID).EnsureVisible()
                        Me.Items(itemID).Selected = True
                        _selectedItem = Items(itemID)

                        StartEditingSubItem()
                        Exit Sub
                    End If
                End If
            Next

            ' Only the starting row begins right of the current column; every later row starts at
            ' column 0.
            subitemID = 0
            itemID += 1
        Loop While itemID < Items.Count
    End Sub

    ''' <summary>
    ''' Opens the editor for the cell named by _editedSubItem, _selectedItem and _selectedColumn,
    ''' which callers must set first. The first cell takes the row's bounds cut to the width of
    ''' column 0, because subitem 0's own bounds cover the whole row.
    ''' </summary>
    Private Sub StartEditingSubItem()
        _oldSubItemValue = _editedSubItem.Text

        Select Case _editedSubItem.EditMode
            Case SubItemEditMode.TextBox, SubItemEditMode.DoubleClick
                If _editedSubItem.IsFirst Then
                    textBox.Bounds = _selectedItem.Bounds
                    textBox.Width = Me.Columns(0).Width
                Else
                    textBox.Bounds = _editedSubItem.Bounds
                End If

                textBox.Text = _editedSubItem.Text
                textBox.Font = _editedSubItem.Font
                textBox.TextAlign = _selectedColumn.TextAlign

                textBox.Visible = True
                ' BringToFront puts the box above the list's drawing. SelectAll makes the first
                ' keystroke replace the old text.
                textBox.BringToFront()

                textBox.Focus()
                textBox.SelectAll()

            Case SubItemEditMode.DropDown
                If _editedSubItem.IsFirst Then
                    comboBox.Bounds = _selectedItem.Bounds
                    comboBox.Width = Me.Columns(0).Width
                Else
                    comboBox.Bounds = _editedSubItem.Bounds
                End If

                ' The choices are rebuilt from the cell's Values on every edit, so changes to that
                ' list appear the next time the cell opens.
                comboBox.Items.Clear()

                For Each value As String In _editedSubItem.Values
                    comboBox.Items.Add(value)
                Next

                comboBox.SelectedItem = _editedSubItem.Text
                comboBox.Font = _editedSubItem.Font

                comboBox.Visible = True
                comboBox.BringToFront()
                comboBox.Focus()

                ' Opening the list at once lets one click both start the edit and show the
                ' choices.
                comboBox.DroppedDown = True

            Case SubItemEditMode.None
                Exit Sub
        End Select
    End Sub

    Private Sub AdvancedListView_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If Me._enableSubItemEdit Then
            ' The cast expects subitems of the Advanced type; an empty spot yields Nothing.
            _hoveredSubItem = CType(Me.HitTest(e.Location).SubItem, AdvancedListViewSubItem)
        End If
    End Sub

    ''' <summary>
    ''' When the selection falls to zero or several rows, the editors are hidden and the remembered
    ''' row is dropped. This is skipped while an editor holds focus, because StartEditing_Move
    ''' clears the selection before it selects the next row. It needs the list to be on a form.
    ''' </summary>
    Private Sub AdvancedListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
        If Me.SelectedItems.Count <> 1 Then
            Dim c As Control = Me.FindForm.ActiveControl

            If c IsNot Nothing Then
                If c.Equals(textBox) Then
                    Exit Sub
                ElseIf c.Equals(comboBox) Then
                    Exit Sub
                End If
            End If

            _selectedItem = Nothing

            textBox.Visible = False
            comboBox.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Polls every 5 ms and moves the visible editor through Invoke on the UI thread, so its left
    ''' edge follows the cell when the list scrolls sideways. It stops once the list is disposed.
    ''' </summary>
    Private Sub DetectMouse()
        While Not IsDisposed
            Threading.Thread.Sleep(5)

            If textBox.Visible Then
                Me.Invoke(New MethodInvoker(Sub()
                                                If textBox.Left <> _editedSubItem.Bounds.X Then
                                                    textBox.Left = _editedSubItem.Bounds.X
                                                End If
                                            End Sub))

            ElseIf comboBox.Visible Then
                Me.Invoke(New MethodInvoker(Sub()
                                                If comboBox.Left <> _editedSubItem.Bounds.X Then
                                                    comboBox.Left = _editedSubItem.Bounds.X
                                                End If
                                            End Sub))
            End If
        End While
    End Sub

    ''' <summary>
    ''' Shadows hides the base method only for calls made through this type. For ColumnContent, each
    ''' column gets the larger of its header width and content width. Example: header 90 and content
    ''' 60 give 90. Any other style leaves the columns unchanged.
    ''' </summary>
    Public Shadows Sub AutoResizeColumns(ByVal headerAutoResize As ColumnHeaderAutoResizeStyle)
        If headerAutoResize = ColumnHeaderAutoResizeStyle.ColumnContent Then
            MyBase.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

            Dim columnsWidth As New List(Of Integer)

            For Each chc As ColumnHeader In Me.Columns
                columnsWidth.Add(chc.Width)
            Next

            MyBase.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

            For i As Integer = 0 To Me.Columns.Count - 1
                Me.Columns(i).Width = Math.Max(columnsWidth(i), Me.Columns(i).Width)
            Next

            If Me.Columns.Count = 1 Then
                Me.Columns(0).Width -= 2 ' Border 2 Pixels
            End If
        End If
    End Sub

#End Region

#Region " Classes "

    ''' <summary>
    ''' A row whose first cell is replaced by an AdvancedListViewSubItem, so casting SubItems(0) to
    ''' that type succeeds.
    ''' </summary>
    Public Class AdvancedListViewItem
        Inherits ListViewItem

        Private _values As New List(Of String)
        Private _editMode As SubItemEditMode = SubItemEditMode.None
        Private _isFirst As Boolean = True

        Public Sub New(ByVal text As String, Optional ByVal editMode As SubItemEditMode = SubItemEditMode.None)
            MyBase.New(text)

            ' Passes True for IsFirst, which tells StartEditingSubItem to size the editor from the
            ' row bounds.
            Me.SubItems(0) = New AdvancedListViewSubItem(Me, text, editMode, _isFirst)
        End Sub

        Public ReadOnly Property IsFirst As Boolean
            Get
                Return _isFirst
            End Get
        End Property

        Public ReadOnly Property Values As List(Of String)
            Get
                Return _values
            End Get
        End Property

        Public Property EditMode As SubItemEditMode
            Get
                Return _editMode
            End Get
            Set(ByVal value As SubItemEditMode)
                _editMode = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' A cell carrying its own edit mode and drop-down choices. The owner constructor attaches it
    ''' to a row, and the text-only one builds a detached cell. IsFirst defaults to False; only
    ''' AdvancedListViewItem passes True.
    ''' </summary>
    Public Class AdvancedListViewSubItem
        Inherits ListViewItem.ListViewSubItem

        Private _values As New List(Of String)
        Private _editMode As SubItemEditMode = SubItemEditMode.None
        Private _isFirst As Boolean

        Public Sub New(ByVal owner As AdvancedListViewItem, ByVal text As String,
                       Optional ByVal editMode As SubItemEditMode = SubItemEditMode.None,
                       Optional ByVal isFirst As Boolean = False)
            MyBase.New(owner, text)

            _editMode = editMode
            _isFirst = isFirst
        End Sub

        Public Sub New(ByVal text As String, Optional ByVal editMode As SubItemEditMode = SubItemEditMode.None,
                       Optional ByVal isFirst As Boolean = False)
            MyBase.New()

            Me.Text = text
            _editMode = editMode
            _isFirst = isFirst
        End Sub

        Public ReadOnly Property IsFirst As Boolean
            Get
                Return _isFirst
            End Get
        End Property

        Public ReadOnly Property Values As List(Of String)
            Get
                Return _values
            End Get
        End Property

        Public Property EditMode As SubItemEditMode
            Get
                Return _editMode
            End Get
            Set(ByVal value As SubItemEditMode)
                _editMode = value
            End Set
        End Property

    End Class

#End Region

#Region " Enums "

    ''' <summary>
    ''' The aliases all equal TextBox and behave the same. DoubleClick also uses the text box, but
    ''' the click handler opens it only on a double click.
    ''' </summary>
    Public Enum SubItemEditMode
        None
        TextBox
        DropDown
        DoubleClick
        EditBox = TextBox
        Text = TextBox
        EnableTextBox = TextBox
        StringEdit = TextBox
    End Enum

#End Region

#Region " Event Arts "

    Public Delegate Sub SubItemChangedEventHandler(ByVal sender As Object, ByVal e As SubItemChangedEventArgs)
    Public Delegate Sub SubItemChangingEventHandler(ByVal sender As Object, ByVal e As SubItemChangedEventArgs)
    Public Delegate Sub SubItemChangeCancelledEventHandler(ByVal sender As Object, ByVal e As SubItemChangedEventArgs)

    ''' <summary>
    ''' Carries the cell, its text when editing began and the editor text at the moment the event
    ''' fires. For a cancel, OldText and NewText are equal.
    ''' </summary>
    Public Class SubItemChangedEventArgs
        Inherits EventArgs

        Private _listitem As ListViewItem.ListViewSubItem
        Private _oldText As String
        Private _newText As String

        Public Sub New(ByVal subItem As ListViewItem.ListViewSubItem, ByVal oldText As String, ByVal newText As String)
            _listitem = subItem
            _oldText = oldText
            _newText = newText
        End Sub

        Public ReadOnly Property SubItem As ListViewItem.ListViewSubItem
            Get
                Return _listitem
            End Get
        End Property

        Public ReadOnly Property OldText As String
            Get
                Return _oldText
            End Get
        End Property

        Public ReadOnly Property NewText As String
            Get
                Return _newText
            End Get
        End Property

    End Class

#End Region

End Class
