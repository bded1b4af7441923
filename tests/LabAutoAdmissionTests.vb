Imports System.IO
Imports LabEngine
Imports Xunit

Public Class LabAutoAdmissionTests

    <Fact>
    Public Sub FilesEachCsvLineAsATestWithItsCallMessage()
        ResetDatabase()
        Using db As New LabData
            Seed(db, "Ana", "First Client")
        End Using
        Using folder As New ProgramFolder
            Dim inbox = Path.Combine(folder.Dir, "in")
            Directory.CreateDirectory(inbox)
            File.WriteAllLines(Path.Combine(inbox, "a.csv"), {"R-00123,Jane Doe,x", "456,FIRST CLIENT,y", "bad"})
            folder.Settings.MonitoringFolder = inbox
            folder.Start("LabAutoAdmission.exe")
            Assert.True(WaitFor(Function() Not File.Exists(Path.Combine(inbox, "a.csv")), 60))
            Assert.True(WaitFor(Function() File.ReadAllText(Path.Combine(folder.Dir, "LabAutoAdmission.log")).Contains("[ERRN] Invalid parameter count at line: 'bad'"), 10))
        End Using
        Using db As New LabData
            Dim tests = db.Data.clients_tests.OrderBy(Function(t) t.receiptNumber).ToList
            Assert.Equal({123, 456}, tests.Select(Function(t) t.receiptNumber.Value))
            Assert.Equal({"Jane Doe", "First Client"}, tests.Select(Function(t) db.GetFirstClientLabelValueByType(t.client, LabData.PredefinedFieldTypes.Name, -1)))
            Assert.All(tests, Sub(t) Assert.Equal(0, t.call_messages.Single.status))
            Assert.Equal(2, db.Data.clients.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SanitationDeletesTestsWithoutCallMessageAndTheirResults()
        ResetDatabase()
        Using db As New LabData
            Dim op = Seed(db, "Ana", "First Client")
            Dim orphan As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now}
            Dim f As New form With {.name = "Blood", .active = True, .operator = op, .forms_categories = New forms_categories With {.name = "Blood"}}
            Dim tf As New tests_forms With {.clients_tests = orphan, .form = f}
            tf.tests_forms_data.Add(New tests_forms_data)
            Dim t As New test With {.clients_tests = orphan, .form = f}
            t.results.Add(New result With {.tests_forms = tf})
            db.Data.tests.Add(t)
            Dim kept As New clients_tests With {.client = orphan.client, .operator = op, .testDate = Now}
            kept.call_messages.Add(New call_messages With {.operator = op})
            db.Data.clients_tests.AddRange({orphan, kept})
            db.Data.SaveChanges()
        End Using
        Using folder As New ProgramFolder
            folder.Settings.MonitoringFolder = folder.Dir
            folder.Start("LabAutoAdmission.exe")
            Assert.True(WaitFor(Function()
                                    Using db As New LabData
                                        Return db.Data.clients_tests.Count = 1
                                    End Using
                                End Function, 60))
        End Using
        Using db As New LabData
            Assert.Equal(1, db.Data.clients_tests.Single.call_messages.Count)
            Assert.Equal(0, db.Data.results.Count)
            Assert.Equal(0, db.Data.tests_forms_data.Count)
        End Using
    End Sub

End Class
