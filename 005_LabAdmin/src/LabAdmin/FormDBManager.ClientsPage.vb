' Lets the user add, delete and edit clients and their per-label values, working on the entity
' sets of TextHelpers.CurrentLabData.Data and persisting each change with SaveChanges. The client
' list and the label list share state: _selectedClientItem carries the current client in its Tag,
' and _selectedLabelItem2 carries the chosen label. LoadClientLabelList and
' RefreshClientLabelSelection need a client item to be selected first. Edits in the name and value
' boxes reach the data through SaveLabel, which then redraws both lists. The _isClosing flag
' blocks saving while the boxes are filled from code.
Imports LabEngine
Imports LabEngine.AdvancedListView

Namespace LabAdmin
Partial Public Class FormDBManager
    Inherits System.Windows.Forms.Form

    Friend WithEvents ClientLabelTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AddButton2 As System.Windows.Forms.Button

    ''' <summary>
    ''' Writes the client's label values into the row's subitems in ascending labelId order,
    ''' starting at subitem 0. For example, labels with ids 3, 1 and 2 go to subitems 0, 1 and 2 in
    ''' the order 1, 2, 3. The row must have at least as many subitems as the client has labels, or
    ''' the indexing fails.
    ''' </summary>
    Private Sub LoadClientLabels(ByVal item As ListViewItem, ByVal clientRecord As client, Optional ByVal adjustColumns As Boolean = False)
        Dim index As Integer
        ' fill subitems
        For Each clientLabel As clients_labels In clientRecord.clients_labels.OrderBy(Function(a) a.labelId)
            item.SubItems(index).Text = clientLabel.value
            item.SubItems(index).Tag = clientLabel
            index += 1
        Next
        If adjustColumns Then AdjustListColumns(ClientList)
    End Sub

    Private Sub AddClient(ByVal sender As Object, ByVal e As EventArgs) Handles AddClientButton.Click
        _selectedClientItem = Nothing

        ' create new client
        Dim newClient As New client
        newClient.guid = Guid.NewGuid().ToString
        ' The new client gets the label set of the client that owns the first existing label row,
        ' or a single default label if there are no label rows yet.
        Dim addedClient = TextHelpers.CurrentLabData.Data.clients.Add(newClient)

        ' if no fields exist yet, add a default one
        If TextHelpers.CurrentLabData.Data.clients_labels.Count = 0 Then
            Dim newLabel As New clients_labels
            ' This requires at least one label to exist; First throws on an empty set.
            newLabel.label = TextHelpers.CurrentLabData.Data.labels.First
            newLabel.client = newClient
            newLabel.value = EncodedStrings.ReadString(604) & newLabel.label.name & EncodedStrings.ReadString(615)

            Dim addedLabel = TextHelpers.CurrentLabData.Data.clients_labels.Add(newLabel)
        Else
            ' The first row's client serves as the template, so the new client gets one value for
            ' each labelId that client has.
            Dim firstClientId = TextHelpers.CurrentLabData.Data.clients_labels.First.clientId

            For Each templateLabel In (From lbl In TextHelpers.CurrentLabData.Data.clients_labels Where lbl.clientId = firstClientId)
                Dim copiedLabel As New clients_labels
                copiedLabel.labelId = templateLabel.labelId
                copiedLabel.clientId = newClient.id
                ' Each placeholder value is a fixed prefix, then the label name, then a fixed
                ' suffix. The copy is added through the new client's own collection, not directly
                ' to the context set.
                copiedLabel.value = EncodedStrings.ReadString(604) & templateLabel.label.name & EncodedStrings.ReadString(615)
                newClient.clients_labels.Add(copiedLabel)
            Next
        End If

        Dim savedCount = TextHelpers.CurrentLabData.Data.SaveChanges()

        ' Rebuilds the client list after saving and passes the new client's id; DeleteClient
        ' passes 0 instead.
        LoadClients(newClient.id)
    End Sub

    Private Sub DeleteClient(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteClientButton.Click
        ' remove client item
        If MsgBox(EncodedStrings.ReadString(621), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> vbYes Then Exit Sub

        ' This assumes a client row is selected; _selectedClientItem must not be Nothing here.
        Dim clientToDelete As client = _selectedClientItem.Tag

        ' check if client exists in tests
        If TextHelpers.CurrentLabData.Data.clients_tests.Any(Function(a) a.clientId = clientToDelete.id) Then
            Dim result = MsgBox(EncodedStrings.ReadString(726), vbOKOnly Or MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The client's label rows are removed before the client itself, and a single SaveChanges
        ' commits both.
        For Each clientLabel In (From cl In TextHelpers.CurrentLabData.Data.clients_labels Where cl.clientId = clientToDelete.id)
            TextHelpers.CurrentLabData.Data.clients_labels.Remove(clientLabel)
        Next
        Dim removedClient = TextHelpers.CurrentLabData.Data.clients.Remove(clientToDelete)
        Dim savedCount = TextHelpers.CurrentLabData.Data.SaveChanges()

        LoadClients(0)
    End Sub

    Private Sub WireEvents()
        BuildClientColumns()
        ReloadLabelTypeLists()

        ' Both start disabled until RefreshClientLabelSelection finds a selected label row.
        DeleteButton.Enabled = False
        EditGroup.Enabled = False

        AddHandler NameTextBox.TextChanged, AddressOf HandleClientLabelTextChanged
        AddHandler ValueTextBox.TextChanged, AddressOf HandleClientLabelTextChanged
        AddHandler LabelList2.SelectedIndexChanged, AddressOf HandleClientLabelSelected
        AddHandler AddButton2.Click, AddressOf HandleClientLabelTypeButtonClick
        AddHandler ClientLabelTypeComboBox.SelectedIndexChanged, AddressOf HandleClientLabelTypeComboChanged

        AddHandler LabelList2.SubItemChanged, AddressOf SyncFieldsFromSelection

        LabelList2.EnableSubItemEdit = True
    End Sub

    ''' <summary>
    ''' Each row's Tag holds the shared label entity, and its value subitem's Tag holds this
    ''' client's clients_labels row. With selectLabelId 0, no row is selected unless a label has id
    ''' 0.
    ''' </summary>
    Private Sub LoadClientLabelList(Optional ByVal selectLabelId As Integer = 0, Optional ByVal reloadClients As Boolean = False)
        LabelList2.Items.Clear()
        Dim currentClient As client = _selectedClientItem.Tag

        ' fill labels
        If reloadClients Then
            LoadClients(currentClient.id)
            Exit Sub
        End If

        For Each clientLabel In currentClient.clients_labels.OrderBy(Function(a) a.labelId).ToList
            Dim item As New AdvancedListViewItem("", SubItemEditMode.EnableTextBox)
            Dim valueSubItem = item.SubItems.Add(New AdvancedListViewSubItem("", SubItemEditMode.EnableTextBox, False))

            item.Tag = clientLabel.label

            FillLabelItem(item, currentClient, clientLabel)

            Dim addedItem = LabelList2.Items.Add(item)
            If selectLabelId = clientLabel.label.id Then
                item.EnsureVisible()
                item.Selected = True
            End If
        Next
        AdjustListColumns(LabelList2)

        RefreshClientLabelSelection()
    End Sub

    Private Sub RefreshClientLabelSelection()
        _selectedLabelItem2 = Nothing
        If LabelList2.SelectedItems.Count = 0 Then
            EditGroup.Enabled = False
            DeleteButton.Enabled = False
            Exit Sub
        End If

        Dim label As LabEngine.label

        EditGroup.Enabled = True
        ' Deleting is allowed only while more than one label row exists, so the last label cannot
        ' be removed from here.
        DeleteButton.Enabled = LabelList2.Items.Count > 1

        Dim currentClient As client = _selectedClientItem.Tag
        label = LabelList2.SelectedItems(0).Tag

        ' SaveLabel returns at once while this flag is set, so filling the boxes from code does
        ' not save anything back.
        _isClosing = True
        NameTextBox.Text = label.name
        ' Single requires exactly one row for this label on the client; zero or duplicate rows
        ' throw.
        ValueTextBox.Text = (From lbl In currentClient.clients_labels Where lbl.labelId = label.id).Single.value
        _isClosing = False
        _selectedLabelItem2 = LabelList2.SelectedItems(0)

        ClientLabelTypeComboBox.SelectedItem = label.label_types
    End Sub

    Private Sub SaveLabel()
        ' update client's details
        If _isClosing Then Exit Sub
        If _selectedLabelItem2 IsNot Nothing Then
            Dim label As LabEngine.label
            Dim currentClient As client
            Dim clientLabel As clients_labels
            Dim nameChanged As Boolean = False

            label = _selectedLabelItem2.Tag

            currentClient = _selectedClientItem.Tag

            ' The name belongs to the shared label entity, so a rename affects every client's
            ' column. The client column headers are rebuilt below.
            If label.name <> NameTextBox.Text Then
                label.name = NameTextBox.Text
                nameChanged = True
            End If

            Dim valueAccepted As Boolean = True
            clientLabel = (From lbl In currentClient.clients_labels Where lbl.labelId = label.id).First

            ' A red background from a previous rejection is cleared at the start of each save
            ' attempt.
            If ValueTextBox.BackColor = Color.Red Then
                ValueTextBox.BackColor = Color.FromKnownColor(KnownColor.Window)
                ValueTextBox.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
            End If

            If clientLabel.value <> ValueTextBox.Text Then
                ' For the gender label type, a value already held by any clients_labels row of
                ' that type is rejected. For example, if another client already has "X", typing
                ' "X" turns the box red and keeps the old value.
                If label.label_types.guid = LabData.DefaultLabelTypes(LabData.PredefinedFieldTypes.gender, 1) Then
                    If TextHelpers.CurrentLabData.GetClientsLabelsByLabelType(LabData.PredefinedFieldTypes.gender).Where(Function(x) x.value = ValueTextBox.Text).Any Then
                        ValueTextBox.BackColor = Color.Red
                        ValueTextBox.ForeColor = Color.White
                        valueAccepted = False
                    End If
                End If

                If valueAccepted Then clientLabel.value = ValueTextBox.Text
            End If

            ' Runs even when the value is rejected, so a rename is still stored.
            TextHelpers.CurrentLabData.Data.SaveChanges()

            FillLabelItem(_selectedLabelItem2, currentClient, clientLabel)
            If nameChanged Then BuildClientColumns()

            LoadClientLabels(_selectedClientItem, currentClient, False)

            AdjustListColumns(LabelList2)

        End If
    End Sub

    Private Sub FillLabelItem(ByVal item As ListViewItem, ByVal currentClient As client, ByVal clientLabel As clients_labels)
        item.Text = clientLabel.label.name
        ' Reads the value again from the client's collection by label id; Single expects exactly
        ' one match.
        item.SubItems(ValueColumn.Index).Text = (From lbl In currentClient.clients_labels Where lbl.labelId = clientLabel.label.id).Single.value
        item.SubItems(ValueColumn.Index).Tag = clientLabel
    End Sub

End Class
End Namespace
