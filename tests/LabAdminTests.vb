Imports LabEngine
Imports Xunit

' Run as a user would: LabAdmin seeds at start and then waits at the login dialog.
Public Class LabAdminTests

    <Fact>
    Public Sub StartSeedsWhatTheDatabaseLacksAroundTheExistingOperatorAndClient()
        ResetDatabase()
        Using db As New LabData
            Seed(db, "Ann", "Bob")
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
            End Using
        End Using
    End Sub

End Class
