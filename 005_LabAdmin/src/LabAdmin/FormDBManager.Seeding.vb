' Seeds the lab database with default rows, repairs existing rows, and then starts the form's
' background refresh work. SeedDatabase puts a new LabData in TextHelpers.CurrentLabData and works
' through its Data context in a fixed order: operator type, operator, label types with the first
' operator's labels, form category, privileges with per-category values, a first client, and then
' back-filling of mandatory client and operator labels. Each insert is guarded by a count or GUID
' check, so a repeat run does not duplicate those rows, and passwords that are already hashed are
' left alone. Later steps read ids written by earlier ones (the first operator type, the first
' operator, the label types), so the steps cannot be reordered.
Imports LabEngine
Imports LabEngine.LabData
Imports System.Threading

Namespace LabAdmin
Partial Public Class FormDBManager
    Inherits System.Windows.Forms.Form

    Private Sub SeedDatabase()

        'Add the default values to the LAB-DB
        TextHelpers.CurrentLabData = New LabData
        ' The new LabData is stored in the shared TextHelpers.CurrentLabData before any query, so
        ' the helper calls used later (GetLabelsByType, GetClientLabelsByType,
        ' GetOperatorLabelsByType, RefreshCacheData) go through the same instance whose Data is
        ' used here as LabEntities.
        FormHeaderControl.Start()
        FormHeaderControl.CompanyName = _currentSettings.CompanyName
        Dim LabEntities = TextHelpers.CurrentLabData.Data

        'Insert default operator types
        If LabEntities.operators_types.Count = 0 Then
            Dim aOperatorType As New operators_types
            aOperatorType.title = "Gold"
            LabEntities.operators_types.Add(aOperatorType)
            LabEntities.SaveChanges()
        End If

        'Insert default operator
        If LabEntities.operators.Count = 0 Then
            Dim aOperator As New [operator]
            aOperator.guid = Guid.NewGuid.ToString
            ' First cannot fail here, because the block above guarantees that at least one
            ' operator type exists.
            aOperator.operatorTypeId = LabEntities.operators_types.First.id
            aOperator.active = True
            LabEntities.operators.Add(aOperator)
            LabEntities.SaveChanges()
        End If

        'Insert the default operators labels
        For I As Integer = 0 To DefaultLabelTypes.Length - 1 Step 4
            Dim LabelTypeIndex As Integer = I / 4
            Dim aLabelTypeGUID = DefaultLabelTypes(LabelTypeIndex, 1)
            ' The GUID is what identifies a system label type, so a row whose GUID already exists
            ' is skipped whole, including its label and operator label.
            If Not LabEntities.label_types.Any(Function(lt) lt.guid = aLabelTypeGUID) Then

                Dim LabelType As String = DefaultLabelTypes(LabelTypeIndex, 0)
                Dim aLabelType As New LabEngine.label_types
                aLabelType.name = LabelType
                aLabelType.isSystemType = True
                aLabelType.guid = aLabelTypeGUID
                LabEntities.label_types.Add(aLabelType)
                LabEntities.SaveChanges()
                Dim LabelName = DefaultLabelTypes(LabelTypeIndex, 2)
                ' A blank label name in the table falls back to the type name.
                If LabelName = "" Then LabelName = LabelType
                Dim LabelValue = DefaultLabelTypes(LabelTypeIndex, 3)
                Dim aLabel As New LabEngine.label
                aLabel.guid = Guid.NewGuid.ToString
                aLabel.name = LabelName
                aLabel.typeId = aLabelType.id
                LabEntities.labels.Add(aLabel)
                LabEntities.SaveChanges()
                Dim aOperatorLabel As New LabEngine.operators_labels
                aOperatorLabel.labelId = aLabel.id
                ' Every seeded operator label is attached to the first operator, which the block
                ' above guarantees exists.
                aOperatorLabel.operatorId = LabEntities.operators.First.id

                Select Case LabelType
                    Case LabEngine.LabData.PredefinedFieldTypes.Username.ToString
                        aOperatorLabel.value = "Gold"
                    Case LabEngine.LabData.PredefinedFieldTypes.Operator_Name.ToString
                        aOperatorLabel.value = My.User.Name
                        If aOperatorLabel.value.Contains("\") Then aOperatorLabel.value = aOperatorLabel.value.Split("\")(1)
                    Case LabEngine.LabData.PredefinedFieldTypes.Password.ToString
                        ' The table's default password is stored only as its hash, using the same
                        ' HashPassword used by the operator back-fill below.
                        aOperatorLabel.value = HashPassword(LabelValue)
                    Case Else
                        aOperatorLabel.value = LabelValue
                End Select
                ' Operator labels are only queued here and are written together by the SaveChanges
                ' after the loop.
                LabEntities.operators_labels.Add(aOperatorLabel)
            End If
        Next
        LabEntities.SaveChanges()

        'Insert default form categories
        If LabEntities.forms_categories.Count = 0 Then
            Dim aFormCategory As New forms_categories
            aFormCategory.name = "Default"
            LabEntities.forms_categories.Add(aFormCategory)
            LabEntities.SaveChanges()
        End If

        'Insert default operators privileges
        Dim DefaultOperatorTypeId As Integer = LabEntities.operators_types.First.id
        For I As Integer = 0 To DefaultPrivileges.Length - 1 Step 2
            Dim PrivilegeIndex As Integer = I / 2
            Dim aPrivilegeGUID = DefaultPrivileges(PrivilegeIndex, 1)
            If Not LabEntities.operators_privileges.Any(Function(lt) lt.guid = aPrivilegeGUID) Then

                Dim PrivilegeName As String = DefaultPrivileges(PrivilegeIndex, 0)
                Dim aOperatorPrivilege As New LabEngine.operators_privileges
                aOperatorPrivilege.name = PrivilegeName
                aOperatorPrivilege.guid = DefaultPrivileges(PrivilegeIndex, 1)
                LabEntities.operators_privileges.Add(aOperatorPrivilege)
                LabEntities.SaveChanges()

                ' A newly added privilege gets one value row for every pair of operator type and
                ' form category. Privileges that already exist are not revisited. ToList loads
                ' both sets before the nested loop adds entities to the context.
                For Each aOperatorType In LabEntities.operators_types.ToList
                    For Each aFormCategories In LabEntities.forms_categories.ToList
                        Dim aOperatorPrivilegeValue As New LabEngine.op_privileges_frm_categories
                        aOperatorPrivilegeValue.categoryId = aFormCategories.id
                        aOperatorPrivilegeValue.operatorTypeId = aOperatorType.id
                        aOperatorPrivilegeValue.privilegeId = aOperatorPrivilege.id
                        ' The privilege is granted only to the operator type that came first in
                        ' operators_types, and every other type gets False.
                        aOperatorPrivilegeValue.value = (aOperatorType.id = DefaultOperatorTypeId)
                        LabEntities.op_privileges_frm_categories.Add(aOperatorPrivilegeValue)
                    Next
                Next

                LabEntities.SaveChanges()

            End If
        Next

        'Insert first client
        If LabEntities.clients.Count = 0 Then
            Dim aClient As New client
            aClient.guid = Guid.NewGuid.ToString
            Dim NewClientEntity = LabEntities.clients.Add(aClient)
            LabEntities.SaveChanges()

            Dim DefaultLabelIDS As List(Of Integer) = (From t In LabEntities.label_types _
                                                      Select t.id).ToList

            'Insert the client labels
            'We do start from Gender since it is currently the 3rd predefined label type
            For I As Integer = 2 To DefaultLabelIDS.Count - 1
                Dim aLabelTypeID = DefaultLabelIDS(I)
                Dim aClientLabel As New clients_labels
                aClientLabel.clientId = NewClientEntity.id
                ' Each label type seeded above received a label in the first loop, so First finds
                ' one.
                aClientLabel.labelId = (From l In LabEntities.labels
                                        Where l.typeId = aLabelTypeID).First.id

                ' Gender gets the fixed value Undefined instead of its table default, and both
                ' back-fill loops below apply the same rule.
                If I = PredefinedFieldTypes.Gender Then
                    aClientLabel.value = "Undefined"
                Else
                    aClientLabel.value = DefaultLabelTypes(I, 3)
                End If

                LabEntities.clients_labels.Add(aClientLabel)
            Next
            LabEntities.SaveChanges()

        End If

        ' Clients are loaded once, before any labels are added, so the back-fill iterates a fixed
        ' snapshot.
        Dim OldClients = LabEntities.clients.ToList
        Dim OldClientLabelIDS As New Dictionary(Of Integer, Long)
        For Each aFieldTypeID As Integer In MandatoryClientLabelTypes
            Dim aFieldType As PredefinedFieldTypes = aFieldTypeID
            ' Maps each mandatory client field type to the id of the first label of that type, so
            ' the lookup happens once rather than once per client. A repeated entry in
            ' MandatoryClientLabelTypes would make Add throw.
            OldClientLabelIDS.Add(aFieldType, TextHelpers.CurrentLabData.GetLabelsByType(aFieldType).First.id)
        Next

        'Check the default client labels
        'In order to speed up the check we switch off the trackin of entity changes
        LabEntities.Configuration.AutoDetectChangesEnabled = False
        ' With automatic detection off, Add still queues new entities, but edits to properties of
        ' entities that are already loaded may go unnoticed until detection runs again.
        For Each aFieldTypeID As Integer In MandatoryClientLabelTypes
            Dim aFieldType As PredefinedFieldTypes = aFieldTypeID
            For Each aClient In OldClients

                'Does the client have a label for each mandatory field type?
                If Not TextHelpers.CurrentLabData.GetClientLabelsByType(aClient, aFieldType, OldClientLabelIDS(aFieldType)).Any Then

                    'If not we add the label definition and the label itself to the database
                    Dim aLabelTypeGUID = DefaultLabelTypes(aFieldType, 1)
                    ' The enum value of aFieldType doubles as the row index into
                    ' DefaultLabelTypes. Single throws unless exactly one label type carries that
                    ' GUID, and the seeding loop only inserts a GUID that is absent.
                    Dim aLabelTypeID = LabEntities.label_types.Where(Function(lt) lt.guid = aLabelTypeGUID).Single.id

                    'Is the label already defined in the database?
                    If Not LabEntities.labels.Any(Function(lt) lt.typeId = aLabelTypeID) Then

                        Dim LabelType = DefaultLabelTypes(aFieldType, 0)
                        Dim LabelName = DefaultLabelTypes(aFieldType, 2)
                        If LabelName = "" Then LabelName = LabelType
                        Dim LabelValue = DefaultLabelTypes(aFieldType, 3)
                        Dim aLabel As New LabEngine.label
                        aLabel.guid = Guid.NewGuid.ToString
                        aLabel.name = LabelName
                        aLabel.typeId = aLabelTypeID
                        LabEntities.labels.Add(aLabel)
                        LabEntities.SaveChanges()

                    End If

                    'Now we can add the client label
                    Dim aClientLabel As New clients_labels
                    aClientLabel.clientId = aClient.id
                    ' Any existing label of the type is used, whether it was created just above or
                    ' was already present.
                    aClientLabel.labelId = LabEntities.labels.Where(Function(l) l.typeId = aLabelTypeID).First.id
                    If aFieldType = PredefinedFieldTypes.Gender Then
                        aClientLabel.value = "Undefined"
                    Else
                        aClientLabel.value = DefaultLabelTypes(aFieldType, 3)
                    End If
                    LabEntities.clients_labels.Add(aClientLabel)

                End If
            Next
        Next

        ' Operators are also loaded once. Here the loops nest field type inside operator, the
        ' reverse of the client loop; each pair is still checked exactly once.
        Dim OperatorsList = LabEntities.operators.ToList
        For Each anOperator In OperatorsList
            For Each aFieldTypeID As Integer In MandatoryOperatorLabelTypes
                Dim aFieldType As PredefinedFieldTypes = aFieldTypeID

                'Does the operator have a label for each mandatory field type?
                If TextHelpers.CurrentLabData.GetOperatorLabelsByType(anOperator, aFieldType, -1).Any = False Then

                    'If not we add the label definition and the label itself to the database
                    Dim aLabelTypeGUID = DefaultLabelTypes(aFieldType, 1)
                    Dim aLabelTypeID = LabEntities.label_types.Where(Function(lt) lt.guid = aLabelTypeGUID).Single.id

                    'Is the label already defined in the database?
                    If Not LabEntities.labels.Any(Function(lt) lt.typeId = aLabelTypeID) Then

                        Dim LabelType = DefaultLabelTypes(aFieldType, 0)
                        Dim LabelName = DefaultLabelTypes(aFieldType, 2)
                        If LabelName = "" Then LabelName = LabelType
                        Dim LabelValue = DefaultLabelTypes(aFieldType, 3)
                        Dim aLabel As New LabEngine.label
                        aLabel.guid = Guid.NewGuid.ToString
                        aLabel.name = LabelName
                        aLabel.typeId = aLabelTypeID
                        LabEntities.labels.Add(aLabel)
                        LabEntities.SaveChanges()

                    End If

                    Dim aOperatorLabel As New LabEngine.operators_labels
                    aOperatorLabel.operatorId = anOperator.id

                    aOperatorLabel.labelId = (From l In LabEntities.labels
                                              Where l.typeId = aLabelTypeID).First.id

                    If aFieldType = PredefinedFieldTypes.Gender Then
                        aOperatorLabel.value = "Undefined"
                    ElseIf aFieldType = PredefinedFieldTypes.Password Then
                        ' A back-filled password label stores the hash of the table default,
                        ' matching how the first operator's password is seeded.
                        aOperatorLabel.value = HashPassword(DefaultLabelTypes(aFieldType, 3))
                    Else
                        aOperatorLabel.value = DefaultLabelTypes(aFieldType, 3)
                    End If
                    LabEntities.operators_labels.Add(aOperatorLabel)

                ElseIf aFieldType = PredefinedFieldTypes.Password Then
                    ' A password stored before passwords were hashed is hashed now, so its operator
                    ' still logs in with it.
                    For Each aPassword In TextHelpers.CurrentLabData.GetOperatorLabelsByType(anOperator, aFieldType, -1).Where(Function(l) Not IsPasswordHash(l.value))
                        ' IsPasswordHash filters out values that are already hashed, so repeated
                        ' runs never hash a hash. The edit is made on a loaded entity, so it is
                        ' written by the final SaveChanges.
                        aPassword.value = HashPassword(aPassword.value)
                    Next
                End If
            Next

        Next

        ' Detection is switched back on before this SaveChanges so the context notices the
        ' rehashed passwords and any other property edits made while it was off.
        LabEntities.Configuration.AutoDetectChangesEnabled = True
        LabEntities.SaveChanges()
        ' The cache is refreshed only after the last save, so it reflects the seeded and repaired
        ' rows.
        TextHelpers.CurrentLabData.RefreshCacheData()

        ' These handlers are attached only after seeding completes, so neither event reaches them
        ' while the database is still being filled.
        AddHandler MainTabControl.SelectedIndexChanged, AddressOf HandleTabChangedRefresh
        AddHandler FormDesignerView.ProjectChanged, AddressOf HandleProjectChanged

        ' IsBackground lets the process exit without waiting for the fade thread.
        _workerThread = New Thread(AddressOf Me.RunWatermarkFade)
        _workerThread.IsBackground = True
        _workerThread.Start()

        ' A due time of 100 ms with a period of Timeout.Infinite makes HandleRefreshInvoked run
        ' once, on a thread-pool thread, with a Nothing state. The timer fires again only if
        ' Change is called on it.
        _refreshTimer = New System.Threading.Timer(AddressOf HandleRefreshInvoked, Nothing, 100, Timeout.Infinite)

    End Sub

End Class
End Namespace
