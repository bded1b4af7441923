Imports LabEngine
Imports Xunit

Public Class LabAdminTests

    ' Run as a user would: LabAdmin seeds at start and then waits at the login dialog.
    <Fact>
    Public Sub StartSeedsWhatTheDatabaseLacksAroundTheExistingOperatorAndClient()
        ResetDatabase()
        Using db As New LabData
            Dim op = Seed(db, "Ann", "Bob")
            ' A password stored plain, as it was before passwords were hashed.
            db.GetOperatorLabelsByType(op, LabData.PredefinedFieldTypes.Password, -1).Single.value = "secret"
            db.Data.SaveChanges()
        End Using
        ' LabSetup's start upgrades a database that already has its tables and rows.
        LabData.FinalizeUpgrade()
        Using folder As New ProgramFolder
            folder.Start("LabAdmin.exe")
            ' The privilege rows are the last thing seeded before the client labels.
            Assert.True(WaitFor(Function()
                                    Using db As New LabData
                                        Return db.Data.clients_labels.Any(Function(l) l.value = "Undefined")
                                    End Using
                                End Function, 90))
            Threading.Thread.Sleep(2000)
            Using db As New LabData
                Assert.Equal(LabData.DefaultLabelTypes.GetLength(0), db.Data.label_types.Count)
                Assert.Equal(1, db.Data.operators_types.Count)
                Assert.Equal(1, db.Data.operators.Count)
                Assert.Equal(1, db.Data.clients.Count)
                Assert.Equal("Bob", db.Data.clients.First.clients_labels.OrderBy(Function(l) l.labelId).First.value)
                Assert.Equal(1, db.Data.forms_categories.Count)
                Assert.Equal(LabData.DefaultPrivileges.GetLength(0), db.Data.op_privileges_frm_categories.Count(Function(p) p.value))
                ' The operator's mandatory labels were all there, so none was added twice.
                Dim nameType = LabData.DefaultLabelTypes(LabData.PredefinedFieldTypes.Name, 1)
                Assert.Equal(1, db.Data.operators_labels.Count(Function(l) l.label.label_types.guid = nameType))
                Assert.True(LabData.VerifyPassword("secret", db.GetOperatorsLabelsByLabelType(LabData.PredefinedFieldTypes.Password).Single.value))
            End Using
        End Using
    End Sub

    ' In-process, on the clients page: the "+" menu's Remove on a type of the user's that two labels have.
    <Fact>
    Public Sub RemovingALabelTypeGivesItsLabelsBackTheSystemTypesTheyWereSeededWith()
        ResetDatabase()
        Using db As New LabData
            GetType(LabAdmin.FormDBManager).Assembly.GetType("LabAdmin.TextHelpers").GetField("CurrentLabData").SetValue(Nothing, db)
            Seed(db, "Ann", "Bob")
            Dim role As New label_types With {.name = "Role", .guid = Guid.NewGuid.ToString, .isSystemType = False}
            For Each l In db.Data.labels.Where(Function(x) x.name <> "User Name").ToList
                l.label_types = role
            Next
            db.Data.SaveChanges()
            Using f As New LabAdmin.FormDBManager
                Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                GetType(LabAdmin.FormDBManager).GetMethod("ReloadLabelTypeLists", flags).Invoke(f, Nothing)
                CType(f.Controls.Find("ClientLabelTypeComboBox", True)(0), Windows.Forms.ComboBox).SelectedItem = role
                ' A refusal's message box is closed, so a type that stays fails the test instead of waiting.
                Using closer As New Windows.Forms.Timer With {.Interval = 3000, .Enabled = True}
                    AddHandler closer.Tick, Sub() Windows.Forms.Application.OpenForms.OfType(Of Windows.Forms.Form).Last.Close()
                    GetType(LabAdmin.FormDBManager).GetMethod("DeleteLabelType", flags).Invoke(f, {Nothing, EventArgs.Empty})
                End Using
            End Using
            Assert.False(db.Data.label_types.Any(Function(t) t.name = "Role"))
            Assert.Equal({"Name Name", "Password Password", "User Name UserName"}, db.Data.labels.OrderBy(Function(l) l.name).Select(Function(l) l.name & " " & l.label_types.name).ToArray)
        End Using
    End Sub

    ' In-process, on the operators page: a password typed in the selected label's value box.
    <Fact>
    Public Sub APasswordTypedOnTheOperatorsPageIsStoredHashed()
        ResetDatabase()
        Using db As New LabData
            GetType(LabAdmin.FormDBManager).Assembly.GetType("LabAdmin.TextHelpers").GetField("CurrentLabData").SetValue(Nothing, db)
            Dim op = Seed(db, "Ann", "Bob")
            Using f As New LabAdmin.FormDBManager
                Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                GetType(LabAdmin.FormDBManager).GetField("_currentOperator", flags).SetValue(f, op)
                GetType(LabAdmin.FormDBManager).GetMethod("InitializeOperatorsPage", flags).Invoke(f, Nothing)
                GetType(LabAdmin.FormDBManager).GetMethod("WireUpEvents", flags).Invoke(f, Nothing)
                ' Mono's lists keep no selection before their handles are made.
                Dim labels = CType(f.Controls.Find("LabelList", True)(0), Windows.Forms.ListView)
                Assert.NotEqual(IntPtr.Zero, f.Controls.Find("OperatorsListView", True)(0).Handle)
                Assert.NotEqual(IntPtr.Zero, labels.Handle)
                GetType(LabAdmin.FormDBManager).GetMethod("LoadOperators", flags).Invoke(f, {op.id})
                labels.Items.Cast(Of Windows.Forms.ListViewItem).Single(Function(i) i.Text = "Password").Selected = True
                f.Controls.Find("OperatorLabelValueTextBox", True)(0).Text = "new"
            End Using
            Dim stored = db.GetOperatorsLabelsByLabelType(LabData.PredefinedFieldTypes.Password).Single.value
            Assert.NotEqual("new", stored)
            Assert.True(LabData.VerifyPassword("new", stored))
        End Using
    End Sub

    ' In-process, on the forms page: a form whose designer is open stays locked after the list is rebuilt (as Add does).
    <Fact>
    Public Sub AFormWithAnOpenDesignerStaysLockedWhenTheFormsListIsRebuilt()
        ResetDatabase()
        Using db As New LabData
            GetType(LabAdmin.FormDBManager).Assembly.GetType("LabAdmin.TextHelpers").GetField("CurrentLabData").SetValue(Nothing, db)
            Dim op = Seed(db, "Ann", "Bob")
            Dim stored As New LabEngine.form With {.name = "Blood", .guid = Guid.NewGuid.ToString, .active = True, .[operator] = op, .forms_categories = New forms_categories With {.name = "Default"}, .data = New Project(db, True).ToByteArray(True)}
            db.Data.forms.Add(stored)
            db.Data.SaveChanges()
            Using f As New LabAdmin.FormDBManager
                Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                Dim reload = GetType(LabAdmin.FormDBManager).GetMethod("ReloadForms", flags)
                Assert.NotEqual(IntPtr.Zero, f.Controls.Find("FormsListView", True)(0).Handle)
                reload.Invoke(f, {stored.id})
                GetType(LabAdmin.FormDBManager).GetMethod("OpenFormDesigner", flags).Invoke(f, Nothing)
                reload.Invoke(f, {stored.id})
                Assert.False(f.Controls.Find("DeleteFormButton", True)(0).Enabled)
                Dim designer = CType(GetType(LabAdmin.FormDBManager).GetField("_openDesigners", flags).GetValue(f), Dictionary(Of Windows.Forms.ListViewItem, LabAdmin.FormFormDesigner)).Values.Single
                designer.Project.HasChanged = False
                ' The designer's refresh, 100 ms after a change, runs before it closes.
                Threading.Thread.Sleep(500)
                Windows.Forms.Application.DoEvents()
                designer.Close()
            End Using
        End Using
    End Sub

End Class
