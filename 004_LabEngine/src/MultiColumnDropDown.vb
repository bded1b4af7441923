' Provides a text box with a drop-down button whose list is a multi-column ListView placed on a
' separate popup form, MultiColumnDropDownForm, positioned in screen coordinates just below the
' control. Column definitions and Item objects live in two observable collections. Changing either
' collection rebuilds the ListView through RefreshColumns and RefreshListView, showing only items
' that match the text box. In plain mode, typing refilters the list; in checkbox mode, typing
' leaves the list whole and moves the selection to the first matching row. The m_updating flag
' stops the ListView and TextBox events, which each update the other, from recursing. The popup is
' built when the control's handle is created, and layout does nothing before that.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Public Class MultiColumnDropDown
    Inherits UserControl
    ''' <summary>
    ''' One row of the list: display text for the first column, extra strings for the following
    ''' columns, and a caller-owned Tag.
    ''' </summary>
    Class Item

        Private m_text As String
        Private m_subItems As New List(Of String)
        Private m_tag As Object

        Sub New(ByVal text As String)
            m_text = text
        End Sub

        Property Text() As String
            Get
                Return m_text
            End Get
            Set(ByVal Value As String)
                m_text = Value
            End Set
        End Property

        Public Property Tag() As Object
            Set(ByVal value As Object)
                m_tag = value
            End Set
            Get
                Return m_tag
            End Get
        End Property

        ReadOnly Property SubItems() As List(Of String)
            Get
                Return m_subItems
            End Get
        End Property

        ''' <summary>
        ''' As the default property, it is what RefreshListView calls as dropDownItem(find). It is a
        ''' case-insensitive substring test over Text and then each sub item, and it returns a
        ''' Boolean boxed as Object. For Text "Ab" with sub item "xyz": "B" matches through Text,
        ''' "Y" matches through the sub item, and "q" returns False.
        ''' </summary>
        Default ReadOnly Property ContainsText(ByVal text As String) As Object
            Get
                ' An empty filter matches everything, so clearing the text box shows the full
                ' list.
                If text = "" Then Return True
                text = text.ToLower
                If m_text.ToLower.Contains(text) Then Return True
                For Each subItem As String In m_subItems
                    If subItem.ToLower.Contains(text) Then Return True
                Next
                Return False
            End Get
        End Property
    End Class

    Enum DropDownStatus
        Collapsed
        Expanded
    End Enum

    ''' <summary>
    ''' Set while this code changes selection, checks, text or rows itself, so the ListView and
    ''' TextBox events this causes return early instead of starting another update.
    ''' </summary>
    Private m_updating As Boolean
    ''' <summary>
    ''' While True, RefreshColumns and RefreshListView return at once. Resume, or setting a non -1
    ''' SelectedIndex, clears it and rebuilds.
    ''' </summary>
    Private m_suspended As Boolean
    ''' <summary>
    ''' The item committed by Enter or activation, which is not simply the highlighted row.
    ''' </summary>
    Private m_selectedItem As Item
    Private m_selectedItemColor As Color = Color.FromArgb(117, 121, 122)
    ''' <summary>
    ''' Each entry is "Header" or "Header|L", "Header|R" or "Header|C" to set alignment.
    ''' </summary>
    Private m_columns As New ObservableCollection(Of String)
    Private m_items As New ObservableCollection(Of Item)
    Private m_status As DropDownStatus = DropDownStatus.Collapsed
    ''' <summary>
    ''' Nothing until CreateHost runs on HandleCreated; RefreshDimensions and DestroyHost check for
    ''' that.
    ''' </summary>
    Private m_hostForm As MultiColumnDropDownForm

    Public Event SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Event ItemChecked(ByVal sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs)

    Sub New()
        InitializeComponent()
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.Selectable, True)
        TextBoxCtrl.BorderStyle = BorderStyle.None
        AddHandler Me.GotFocus, AddressOf MultiColumnDropDown_GotFocus
        AddHandler Me.LostFocus, AddressOf MultiColumnDropDown_LostFocus
        AddHandler Me.Leave, AddressOf MultiColumnDropDown_Leave
        AddHandler TextBoxCtrl.TextChanged, AddressOf TextBoxCtrl_TextChanged
        AddHandler ListViewDropDown.KeyDown, AddressOf ListViewDropDown_KeyDown
        AddHandler ListViewDropDown.SelectedIndexChanged, AddressOf ListViewDropDown_SelectedIndexChanged
        AddHandler ListViewDropDown.ItemActivate, AddressOf ListViewDropDown_ItemActivate
        AddHandler ListViewDropDown.ItemChecked, AddressOf ListViewDropDown_ItemChecked
        AddHandler Me.Resize, AddressOf MultiColumnDropDown_Resize
        AddHandler Me.FontChanged, AddressOf MultiColumnDropDown_Fontchanged
        AddHandler Me.PaddingChanged, AddressOf MultiColumnDropDown_PaddingChanged
        ' Any add, remove or replace in Columns or Items rebuilds the ListView unless suspended.
        AddHandler m_columns.CollectionChanged, AddressOf m_columns_CollectionChanged
        AddHandler m_items.CollectionChanged, AddressOf m_items_CollectionChanged

    End Sub

#Region "Public methods"
    ''' <summary>
    ''' Lets callers fill Columns and Items without a rebuild per collection change; Resume rebuilds
    ''' once.
    ''' </summary>
    Public Sub Suspend()
        m_suspended = True
    End Sub

    Public Sub [Resume]()
        m_suspended = False
        ' RefreshColumns clears columns and rows together and finishes by repopulating rows.
        RefreshColumns()
    End Sub


    ''' <summary>
    ''' m_updating makes each per-row ItemChecked handler return early, so no ItemChecked event is
    ''' raised for bulk changes. It does nothing without check boxes.
    ''' </summary>
    Public Sub CheckAll()
        If CheckBoxes Then
            m_updating = True
            For Each i As ListViewItem In ListViewDropDown.Items
                i.Checked = True
            Next
            m_updating = False
            ' Called after the flag is cleared, because SelectedItemsChanged also returns early
            ' while m_updating is set; it writes the joined checked texts once.
            SelectedItemsChanged()
        End If
    End Sub

    Public Sub CheckNone()
        If CheckBoxes Then
            m_updating = True
            For Each i As ListViewItem In ListViewDropDown.Items
                i.Checked = False
            Next
            m_updating = False
            SelectedItemsChanged()
        End If
    End Sub

    Public Sub CheckInverse()
        If CheckBoxes Then
            m_updating = True
            For Each i As ListViewItem In ListViewDropDown.Items
                i.Checked = Not i.Checked
            Next
            m_updating = False
            SelectedItemsChanged()
        End If
    End Sub

#End Region

#Region "Public Properties"

    Public ReadOnly Property SelectedItem() As Item
        Get
            Return m_selectedItem
        End Get
    End Property

#End Region

#Region "private and protected methods"

    ''' <summary>
    ''' Any exception while building the popup is discarded, leaving whatever state CreateHost had
    ''' reached.
    ''' </summary>
    Private Sub InitializeHost() Handles Me.HandleCreated
        Try
            CreateHost()
        Catch
        End Try
    End Sub

    Private Sub MultiColumnDropDown_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        RefreshDimensions()
    End Sub


#End Region

#Region "public properties"

    ''' <summary>
    ''' Setting this fires TextChanged, which refilters or reselects just as typing does.
    ''' </summary>
    Public Overrides Property Text() As String
        Set(ByVal value As String)
            TextBoxCtrl.Text = value
        End Set
        Get
            Return TextBoxCtrl.Text
        End Get
    End Property


#End Region

#Region "Stuff moved from OwnerDraw"

#Region "publical properites"

    Public Property CheckBoxes() As Boolean
        Get
            Return ListViewDropDown.CheckBoxes
        End Get
        Set(ByVal value As Boolean)
            ListViewDropDown.CheckBoxes = value
        End Set
    End Property

    ''' <summary>
    ''' Maps checked rows back to Items through the Tag set in RefreshListView; the order is the
    ''' ListView's, which is sorted by Text.
    ''' </summary>
    ReadOnly Property CheckedItems() As List(Of Item)
        Get
            Dim result As New List(Of Item)
            For Each i As ListViewItem In ListViewDropDown.CheckedItems
                result.Add(DirectCast(i.Tag, Item))
            Next
            Return result
        End Get
    End Property

    ''' <summary>
    ''' The index is a position in the filtered, sorted ListView, not in Items. -1 clears the
    ''' selection. Resuming first ensures rows exist before indexing; an index beyond the rows
    ''' throws from the ListView item collection.
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            If ListViewDropDown.SelectedItems.Count = 0 Then Return -1
            Return ListViewDropDown.SelectedIndices(0)
        End Get
        Set(ByVal value As Integer)
            If value = -1 Then
                ListViewDropDown.SelectedItems.Clear()
            Else
                If m_suspended Then [Resume]()
                ListViewDropDown.Items(value).Selected = True
            End If
        End Set
    End Property

    ReadOnly Property Columns() As ObservableCollection(Of String)
        Get
            Return m_columns
        End Get
    End Property

    ReadOnly Property Items() As ObservableCollection(Of Item)
        Get
            Return m_items
        End Get
    End Property

    Property Status() As DropDownStatus
        Get
            Return m_status
        End Get
        Set(ByVal value As DropDownStatus)
            ' Runs even when the status is unchanged. Expansion is refused while the list has no
            ' rows, and focus returns to the text box so typing continues.
            Me.BringToFront()
            If m_status = value Then Exit Property
            If value = DropDownStatus.Expanded Then
                If ListViewDropDown.Items.Count = 0 Then Exit Property
            End If

            m_status = value
            RefreshDimensions()
            TextBoxCtrl.Focus()
        End Set
    End Property

    Private Sub Collapse()
        If m_status = DropDownStatus.Expanded Then Status = DropDownStatus.Collapsed
    End Sub

    Private Sub ExpandDropDown()
        If m_status = DropDownStatus.Collapsed Then Status = DropDownStatus.Expanded
    End Sub

#End Region

#Region "private properties"

    ''' <summary>
    ''' The height follows the font. With a font height of 15 the text box is 16, and with
    ''' Padding.Vertical 4 the control is 19. The button is then 15 by 16, and the text box gets the
    ''' remaining width. The popup starts one pixel above the control's bottom edge and takes the
    ''' control's width; its height is not set here. The list fills the popup inside a one-pixel
    ''' border.
    ''' </summary>
    Private Sub RefreshDimensions()

        ' Before the handle exists there is no popup to place; a later Load, Resize or font change
        ' runs this again.
        If m_hostForm Is Nothing Then Exit Sub
        TextBoxCtrl.Height = TextBoxCtrl.Font.Height + 1
        Dim newHeight As Integer = TextBoxCtrl.Height + Padding.Vertical - 1
        If Me.Height <> newHeight Then Me.Height = newHeight

        With PictureBoxDropDown
            .Size = New Size(Me.Height - Padding.Vertical, TextBoxCtrl.Height)
        End With

        With TextBoxCtrl
            PictureBoxDropDown.Location = New Point(Me.Width - PictureBoxDropDown.Width - 2, Padding.Top)
            .Location = New Point(Padding.Left, Padding.Top)
            .Width = Me.Width - PictureBoxDropDown.Width - Padding.Left
        End With

        With m_hostForm
            ' The position is in screen coordinates, so it goes stale when the owner form moves;
            ' ParentForm_Move collapses instead of re-placing it.
            .Location = PointToScreen(New Point(0, Me.Height - 1))
            .Width = Me.Width
        End With

        With ListViewDropDown
            .Location = New Point(1, 1)
            .Size = New Size(m_hostForm.Width - 2, m_hostForm.Height - 2)
        End With

        ' Showing or hiding the popup here is what actually opens or closes the drop-down.
        m_hostForm.Visible = Status = DropDownStatus.Expanded
        ListViewDropDown.Visible = m_hostForm.Visible

        Invalidate()

    End Sub

    ''' <summary>
    ''' ListView.Clear removes both headers and rows, so rows must be rebuilt afterwards. "Qty|r"
    ''' gives header "Qty" right-aligned because the suffix is upper-cased. An unknown suffix keeps
    ''' the default alignment, and parts after the second are ignored.
    ''' </summary>
    Private Sub RefreshColumns()
        If m_suspended Then Exit Sub
        ListViewDropDown.Clear()

        For Each col As String In m_columns
            If col.Contains("|") Then
                Dim temp() As String = col.Split("|")
                Dim header As ColumnHeader = ListViewDropDown.Columns.Add(temp(0))
                Select Case temp(1).ToUpper

                    Case "L"
                        header.TextAlign = HorizontalAlignment.Left
                    Case "R"
                        header.TextAlign = HorizontalAlignment.Right
                    Case "C"
                        header.TextAlign = HorizontalAlignment.Center
                End Select
            Else
                ListViewDropDown.Columns.Add(col)
            End If
        Next
        RefreshListView()
    End Sub

    ''' <summary>
    ''' Used in checkbox mode, where rows are not filtered. It searches only row Text, not sub
    ''' items, from the selected row to the end and then wraps once to row 0. With 5 rows, row 4
    ''' selected and selectNext, index becomes 5 Mod 5 = 0. If nothing matches, the selection is
    ''' left as it was; with no rows, the loop body finds nothing and exits.
    ''' </summary>
    Private Sub RefreshSelectedItem(Optional ByVal selectNext As Boolean = False)
        If m_updating Then Exit Sub
        ' Selecting a row below fires SelectedIndexChanged; the flag makes SelectedItemsChanged
        ' skip, so the text being typed is not overwritten.
        m_updating = True

        Dim find As String = TextBoxCtrl.Text.ToLower
        Dim found As Boolean

        Dim index As Integer = 0

        If ListViewDropDown.SelectedItems.Count > 0 Then
            index = ListViewDropDown.SelectedIndices(0)
            If selectNext Then
                index += 1
                index = index Mod ListViewDropDown.Items.Count
            End If
        Else
            index = 0
        End If

        'loop from index to items.count and then from zero to index
        Do
            For i As Integer = index To ListViewDropDown.Items.Count - 1
                ' An empty search string has IndexOf 0, so the first row from index is selected.
                If ListViewDropDown.Items(i).Text.ToLower.IndexOf(find) <> -1 Then
                    ListViewDropDown.Items(i).Selected = True
                    ListViewDropDown.Items(i).EnsureVisible()
                    found = True
                    Exit For
                End If
            Next
            If Not found Then
                If index = 0 Then Exit Do
                index = 0
            End If
        Loop Until found

        m_updating = False
    End Sub

    ' returns at once while updating or suspended
    Private Sub RefreshListView()
        If m_updating Then Exit Sub
        If m_suspended Then Exit Sub

        m_updating = True

        ' The filter is the current text box text, lower-cased; Item's default property
        ' lower-cases again.
        Dim find As String = TextBoxCtrl.Text.ToLower
        ListViewDropDown.Items.Clear()

        ' Rows are sorted by Text; OrderBy is stable, so equal texts keep their order in Items.
        For Each dropDownItem As Item In m_items.OrderBy(Function(c) c.Text)
            If dropDownItem(find) Then
                Dim s As String = dropDownItem.Text
                Dim lvi As ListViewItem = ListViewDropDown.Items.Add(s)
                lvi.Tag = dropDownItem
                ' An exact case-insensitive match is selected and scrolled to. m_updating keeps
                ' that selection from rewriting the text box.
                If s.ToLower = find Then
                    lvi.EnsureVisible()
                    lvi.Selected = True
                End If
                ' Sub items fill the columns after the first, in order.
                For Each subItem As String In dropDownItem.SubItems
                    lvi.SubItems.Add(subItem)
                Next
            End If
        Next

        ' With no rows, widths fit the headers; otherwise they fit the cell contents.
        If ListViewDropDown.Items.Count = 0 Then
            ListViewDropDown.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        Else
            ListViewDropDown.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If

        m_updating = False

    End Sub

    ''' <summary>
    ''' The popup starts off-screen, and the ListView is reparented into it. Show then Hide makes
    ''' its window exist before the first expansion. Later font changes are copied to the popup, and
    ''' its Paint draws the same border as the control.
    ''' </summary>
    Private Sub CreateHost()
        m_hostForm = New MultiColumnDropDownForm
        With m_hostForm
            .Location = New Point(-1000, -1000)
            .Name = "HostForm"
            .Font = Font
            'Alive at start time:
            ListViewDropDown.Parent = m_hostForm
            m_hostForm.Show()
            m_hostForm.Hide()
        End With


        'Refresh hosting contents
        AddHandler Me.FontChanged, Sub() m_hostForm.Font = Font
        AddHandler m_hostForm.Paint, AddressOf HostForm_Paint
    End Sub

    ''' <summary>
    ''' Runs when the owner form has closed.
    ''' </summary>
    Private Sub DestroyHost()
        ' There is no host form yet when this control's handle was never created.
        If m_hostForm Is Nothing Then Exit Sub
        m_hostForm.Close()
        m_hostForm.Dispose()
    End Sub

#End Region

#Region "Rendering"

    ''' <summary>
    ''' Toggles the drop-down; expanding with no rows is ignored by Status.
    ''' </summary>
    Private Sub PictureBoxDropDown_Click(sender As Object, e As EventArgs) Handles PictureBoxDropDown.Click
        If m_status = DropDownStatus.Collapsed Then
            Status = DropDownStatus.Expanded
        Else
            Status = DropDownStatus.Collapsed
        End If
    End Sub

    Private Sub PictureBoxDropDown_EnabledChanged(sender As Object, e As EventArgs) Handles PictureBoxDropDown.EnabledChanged
        If PictureBoxDropDown.Enabled Then
            PictureBoxDropDown.BackColor = BackColor
        Else
            PictureBoxDropDown.BackColor = Color.FromKnownColor(KnownColor.Control)
        End If
    End Sub

    Private Sub MultiColumnDropDown_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        Dim rect As New Rectangle(Point.Empty, Size)
        'draw control border
        PaintBorder(g, rect)

    End Sub

    ''' <summary>
    ''' Shrinking by one keeps the right and bottom lines inside the area. Width and Height are used
    ''' as end coordinates, so r must start at 0,0, which both callers pass. The top line is
    ''' ControlDark, the sides GradientActiveCaption and the bottom GradientInactiveCaption.
    ''' </summary>
    Public Shared Sub PaintBorder(g As Graphics, r As Rectangle)
        r.Width -= 1
        r.Height -= 1
        Using p As New Pen(Color.FromKnownColor(KnownColor.ControlDark))
            g.DrawLine(p, r.X, r.Y, r.Width, r.Y)
        End Using
        Using p As New Pen(Color.FromKnownColor(KnownColor.GradientActiveCaption))
            g.DrawLine(p, r.Width, r.Y, r.Width, r.Height)
            g.DrawLine(p, r.X, r.Y, r.X, r.Height)
        End Using
        Using p As New Pen(Color.FromKnownColor(KnownColor.GradientInactiveCaption))
            g.DrawLine(p, r.X, r.Height, r.Width, r.Height)
        End Using
    End Sub

#End Region

#Region "Keyboard"

    Private Sub TextBoxCtrl_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxCtrl.KeyDown

        ' A disabled control ignores every key here, including Escape.
        If Not Enabled Then Exit Sub

        Select Case (e.KeyCode)
            Case Keys.Enter
                SetItemFromList()
                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.Escape
                Collapse()
                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.Down
                ExpandDropDown()
                SelectNext()
                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.Up
                ExpandDropDown()
                SelectPrev()
                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.PageDown
                ExpandDropDown()
                ' Steps by about one page of rows. A list 150 high with font height 15 runs i from
                ' 0 to 9, which is 10 steps. SelectNext stops at the last row.
                For i As Double = 0 To (ListViewDropDown.Height / ListViewDropDown.Font.Height) - 1
                    SelectNext()
                Next
                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.PageUp
                ExpandDropDown()
                ' This subtracts 20 pixels first: (150 - 20) / 15 - 1 = 7.67, so i runs 0 to 7,
                ' which is 8 steps.
                For i As Double = 0 To (ListViewDropDown.Height - 20) / ListViewDropDown.Font.Height - 1
                    SelectPrev()
                Next
                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.F3
                ' Jumps to the next row containing the text. The key is not marked handled.
                If CheckBoxes Then RefreshSelectedItem(True)

            Case Else
                ' The key code is read as a code point and converted to a character, so letter
                ' keys A to Z and top-row digits 0 to 9 (codes 65 to 90 and 48 to 57), among
                ' others, open the list.
                If Char.IsLetterOrDigit(Char.ConvertFromUtf32(e.KeyValue)) Then
                    ExpandDropDown()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Keys pressed in the list send focus back to the text box, so later typing reaches the
    ''' filter.
    ''' </summary>
    Private Sub ListViewDropDown_KeyDown(sender As Object, e As KeyEventArgs)
        TextBoxCtrl.Focus()
    End Sub

    ''' <summary>
    ''' With no selection this picks the first row, and it stays put on the last row. The check
    ''' below covers an empty list.
    ''' </summary>
    Private Sub SelectNext()
        Dim index As Integer
        If ListViewDropDown.SelectedItems.Count = 0 Then
            index = 0
        Else
            If ListViewDropDown.SelectedItems(0).Index = ListViewDropDown.Items.Count - 1 Then Exit Sub
            index = ListViewDropDown.SelectedItems(0).Index + 1
        End If
        If index > ListViewDropDown.Items.Count - 1 Then Exit Sub

        ListViewDropDown.Items(index).Selected = True
        ListViewDropDown.Items(index).EnsureVisible()
    End Sub

    ''' <summary>
    ''' With no selection this also picks the first row, and it stays on row 0.
    ''' </summary>
    Private Sub SelectPrev()
        Dim index As Integer
        If ListViewDropDown.SelectedItems.Count = 0 Then
            index = 0
        Else
            If ListViewDropDown.SelectedItems(0).Index = 0 Then Exit Sub
            index = ListViewDropDown.SelectedItems(0).Index - 1
        End If
        If index > ListViewDropDown.Items.Count - 1 Then Exit Sub
        ListViewDropDown.Items(index).Selected = True
        ListViewDropDown.Items(index).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Collapses first, then commits the highlighted row's Item, or Nothing. In checkbox mode,
    ''' committing also checks that row, which goes through ListViewDropDown_ItemChecked.
    ''' SelectedItemChanged is raised even when the item is unchanged or Nothing.
    ''' </summary>
    Private Sub SetItemFromList()
        Collapse()
        If ListViewDropDown.SelectedItems.Count = 0 Then
            m_selectedItem = Nothing
        Else
            m_selectedItem = ListViewDropDown.SelectedItems(0).Tag
            If CheckBoxes Then
                ListViewDropDown.SelectedItems(0).Checked = True
            End If
        End If
        RaiseEvent SelectedItemChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Writes the text box from the list state. In checkbox mode, checked texts are joined in list
    ''' order, for example "Alpha,Beta". Otherwise the selected row's text is used, or "" if none.
    ''' The flag makes the TextChanged handlers return early, so the list is not refiltered by its
    ''' own text.
    ''' </summary>
    Private Sub SelectedItemsChanged()
        If m_updating Then Exit Sub
        m_updating = True
        If CheckBoxes Then
            If ListViewDropDown.CheckedItems.Count > 0 Then
                TextBoxCtrl.Text = Join(CheckedItems.Select(Function(c) c.Text).ToArray, ",")
            Else
                If ListViewDropDown.SelectedItems.Count = 0 Then
                    TextBoxCtrl.Text = ""
                Else
                    TextBoxCtrl.Text = ListViewDropDown.SelectedItems(0).Text
                End If
            End If
        Else
            If ListViewDropDown.SelectedItems.Count = 0 Then
                TextBoxCtrl.Text = ""
            Else
                TextBoxCtrl.Text = ListViewDropDown.SelectedItems(0).Text
            End If
        End If
        ' The caret moves to the end so further typing appends.
        TextBoxCtrl.SelectionStart = TextBoxCtrl.Text.Length
        m_updating = False
    End Sub

#End Region

#Region "Selection leaving the control"

    ''' <summary>
    ''' The host form sits in screen coordinates, so the list collapses when the owner form moves.
    ''' The host form is destroyed when the owner has closed, so not when its closing is cancelled.
    ''' </summary>
    Private Sub MultiColumnDropDown_ParentChanged(sender As Object, e As EventArgs) Handles Me.ParentChanged
        ' FindForm is Nothing until the control sits on a form; handlers are added on each parent
        ' change that finds one.
        Dim ownerForm = FindForm()
        If ownerForm Is Nothing Then Exit Sub
        AddHandler ownerForm.Closed, AddressOf ParentForm_Closed
        AddHandler ownerForm.Move, AddressOf ParentForm_Move
    End Sub

    ''' <summary>
    ''' Focus is forwarded so keys reach TextBoxCtrl_KeyDown.
    ''' </summary>
    Private Sub MultiColumnDropDown_GotFocus(sender As Object, e As EventArgs)
        TextBoxCtrl.Focus()
    End Sub

    Private Sub MultiColumnDropDown_LostFocus(sender As Object, e As EventArgs)
        Collapse()
    End Sub

    Private Sub MultiColumnDropDown_Leave(sender As Object, e As EventArgs)
        Collapse()
    End Sub

    ''' <summary>
    ''' In checkbox mode, rebuilding would clear the rows and their check marks, so only the
    ''' selection moves.
    ''' </summary>
    Private Sub TextBoxCtrl_TextChanged(sender As Object, e As EventArgs)
        If CheckBoxes Then
            RefreshSelectedItem()
        Else
            RefreshListView()
        End If
    End Sub

#End Region

#Region "sourcing items"

    Private Sub ListViewDropDown_SelectedIndexChanged(sender As Object, e As EventArgs)
        SelectedItemsChanged()
    End Sub

    Private Sub ListViewDropDown_ItemActivate(sender As Object, e As EventArgs)
        SetItemFromList()
    End Sub

    Private Sub ListViewDropDown_ItemChecked(sender As Object, e As ItemCheckedEventArgs)
        ' Skips the events caused by bulk checking or rebuilding rows, so ItemChecked is raised
        ' only for single changes.
        If m_updating Then Exit Sub
        SelectedItemsChanged()
        RaiseEvent ItemChecked(sender, e)
    End Sub

#End Region

#Region "changes in control's properties"

    Private Sub MultiColumnDropDown_Resize(sender As Object, e As EventArgs)
        RefreshDimensions()
    End Sub

    Private Sub MultiColumnDropDown_Fontchanged(sender As Object, e As EventArgs)
        ' The popup's own font is kept in step by the handler added in CreateHost.
        PictureBoxDropDown.Font = Font
        TextBoxCtrl.Font = Font
        ListViewDropDown.Font = Font
        RefreshDimensions()
    End Sub

    Private Sub MultiColumnDropDown_PaddingChanged(sender As Object, e As EventArgs)
        RefreshDimensions()
    End Sub

    Private Sub m_columns_CollectionChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
        RefreshColumns()
    End Sub

    Private Sub m_items_CollectionChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
        RefreshListView()
    End Sub

#End Region

#Region "Host Form"

    ''' <summary>
    ''' Gives the popup the same border as the control, sized to the popup.
    ''' </summary>
    Private Sub HostForm_Paint(sender As Object, e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim rect As New Rectangle(Point.Empty, m_hostForm.Size)
        'draw control border
        PaintBorder(g, rect)
    End Sub

    Private Sub ParentForm_Closed(sender As Object, e As EventArgs)
        DestroyHost()
    End Sub

    ''' <summary>
    ''' The popup is placed in screen coordinates and would not follow the owner form, so the list
    ''' closes instead.
    ''' </summary>
    Private Sub ParentForm_Move(sender As Object, e As EventArgs)
        Collapse()
    End Sub

#End Region

#End Region
End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
