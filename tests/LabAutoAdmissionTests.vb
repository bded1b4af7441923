Imports System.IO
Imports LabAutoAdmission
Imports LabEngine
Imports Xunit

''' <summary>
''' Most of these tests run LabAutoAdmission.exe as its own process from a ProgramFolder after
''' ResetDatabase, then poll the database or its log with WaitFor until the expected outcome shows
''' or the time limit passes; the last two drive FormLogViewer in-process.
''' </summary>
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
            ' Two lines have three comma-separated fields and "bad" has only one, which the
            ' program must reject and log; "R-00123" must come out as receipt 123, and "FIRST
            ' CLIENT" must match the seeded client despite the case, as the assertions below
            ' check.
            File.WriteAllLines(Path.Combine(inbox, "a.csv"), {"R-00123,Jane Doe,x", "456,FIRST CLIENT,y", "bad"})
            folder.Settings.MonitoringFolder = inbox
            folder.Start("LabAutoAdmission.exe")
            ' The file vanishing from the inbox marks that the program has consumed it, so the log
            ' check after it needs only a short wait.
            Assert.True(WaitFor(Function() Not File.Exists(Path.Combine(inbox, "a.csv")), 60))
            Assert.True(WaitFor(Function() File.ReadAllText(Path.Combine(folder.Dir, "LabAutoAdmission.log")).Contains("[ERRN] Invalid parameter count at line: 'bad'"), 10))
        End Using
        Using db As New LabData
            Dim tests = db.Data.clients_tests.OrderBy(Function(t) t.receiptNumber).ToList
            ' Ordering by receipt number fixes the expected order as 123 then 456, whatever order
            ' the rows were inserted in.
            Assert.Equal({123, 456}, tests.Select(Function(t) t.receiptNumber.Value))
            Assert.Equal({"Jane Doe", "First Client"}, tests.Select(Function(t) db.GetFirstClientLabelValueByType(t.client, LabData.PredefinedFieldTypes.Name, -1)))
            ' Single throws unless each test carries exactly one call message, and that message's
            ' status must be 0.
            Assert.All(tests, Sub(t) Assert.Equal(0, t.call_messages.Single.status))
            ' Only two clients means the seeded one was reused for the second line and just Jane
            ' Doe was added, so the name that differs in case made no duplicate.
            Assert.Equal(2, db.Data.clients.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SanitationDeletesTestsWithoutCallMessageAndTheirResults()
        ResetDatabase()
        Using db As New LabData
            Dim op = Seed(db, "Ana", "First Client")
            ' This test has no call message but hangs a form, a tests_forms row with one data row,
            ' and a test with one result off it, so deleting it must take those rows along.
            Dim orphan As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now}
            Dim f As New form With {.name = "Blood", .active = True, .operator = op, .forms_categories = New forms_categories With {.name = "Blood"}}
            Dim tf As New tests_forms With {.clients_tests = orphan, .form = f}
            tf.tests_forms_data.Add(New tests_forms_data)
            Dim t As New test With {.clients_tests = orphan, .form = f}
            t.results.Add(New result With {.tests_forms = tf})
            db.Data.tests.Add(t)
            ' With one call message, kept is the only test that should survive the sanitation.
            Dim kept As New clients_tests With {.client = orphan.client, .operator = op, .testDate = Now}
            kept.call_messages.Add(New call_messages With {.operator = op})
            db.Data.clients_tests.AddRange({orphan, kept})
            db.Data.SaveChanges()
        End Using
        Using folder As New ProgramFolder
            folder.Settings.MonitoringFolder = folder.Dir
            folder.Start("LabAutoAdmission.exe")
            ' A count of exactly one means sanitation has run; the assertions below then check
            ' that the survivor is kept and that the orphan's results and form data are gone too.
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

    <Fact>
    Public Sub StartsWithOperatorsButNoClientsYet()
        ResetDatabase()
        Using db As New LabData
            Seed(db, "Ana", "First Client")
            Dim c = db.Data.clients.Single
            ' The client's labels go before the client itself, leaving an operator but no client
            ' at all.
            db.Data.clients_labels.RemoveRange(c.clients_labels)
            db.Data.clients.Remove(c)
            db.Data.SaveChanges()
        End Using
        Using folder As New ProgramFolder
            folder.Settings.MonitoringFolder = folder.Dir
            folder.Start("LabAutoAdmission.exe")
            ' Load goes on to the sanitation.
            Assert.True(WaitFor(Function() File.ReadAllText(Path.Combine(folder.Dir, "LabAutoAdmission.log")).Contains("[INFO] Sanitizing"), 60))
        End Using
    End Sub

    <Fact>
    Public Sub ALineThatCannotBeSavedLeavesTheProgramRunning()
        ResetDatabase()
        Using db As New LabData
            Seed(db, "Ana", "First Client")
        End Using
        Using folder As New ProgramFolder
            Dim inbox = Path.Combine(folder.Dir, "in")
            Directory.CreateDirectory(inbox)
            folder.Settings.MonitoringFolder = inbox
            Dim program = folder.Start("LabAutoAdmission.exe")
            ' Waiting for this log line puts the program past its start before the operator is
            ' removed, so the failed save can only come from parsing the file.
            Assert.True(WaitFor(Function() File.ReadAllText(Path.Combine(folder.Dir, "LabAutoAdmission.log")).Contains("[INFO] Starting Parsing Thread"), 60))
            ' The operator that new tests get is removed meanwhile, so the save fails.
            Using db As New LabData
                Dim gone = db.Data.operators.Single
                db.Data.operators_labels.RemoveRange(gone.operators_labels)
                db.Data.operators.Remove(gone)
                db.Data.SaveChanges()
            End Using
            File.WriteAllLines(Path.Combine(inbox, "a.csv"), {"123,Jane Doe,x"})
            Assert.True(WaitFor(Function() Not File.Exists(Path.Combine(inbox, "a.csv")), 60))
            ' The file is still consumed, and the process must still be alive after the failed
            ' save.
            Assert.False(program.HasExited)
        End Using
    End Sub

    <Fact>
    Public Sub StartsLabCallerFromItsOwnFolderWhateverTheWorkingDirectory()
        ResetDatabase()
        Using db As New LabData
            Seed(db, "Ana", "First Client")
        End Using
        Using folder As New ProgramFolder
            folder.Settings.MonitoringFolder = folder.Dir
            ' The settings are saved into the folder before the move, so settings.dat travels to
            ' app along with the executables.
            folder.Settings.Save(Path.Combine(folder.Dir, "settings.dat"))
            ' The programs move to a subfolder and are started from the folder they left.
            Dim app = Path.Combine(folder.Dir, "app")
            Directory.CreateDirectory(app)
            ' Every top-level file moves, so folder.Dir keeps none of the program; the log is
            ' still expected there, because that is the working directory.
            For Each f In Directory.GetFiles(folder.Dir)
                File.Move(f, Path.Combine(app, Path.GetFileName(f)))
            Next
            ' Started directly through mono with the old folder as working directory, rather than
            ' through folder.Start.
            Process.Start(New ProcessStartInfo("mono", Path.Combine(app, "LabAutoAdmission.exe")) With {.WorkingDirectory = folder.Dir, .UseShellExecute = False})
            Assert.True(WaitFor(Function() File.ReadAllText(Path.Combine(folder.Dir, "LabAutoAdmission.log")).Contains("[INFO] Staring LabCaller"), 60))
        End Using
    End Sub

    <Fact>
    Public Sub TheLogViewerShowsTheLogAsReloaded()
        Dim cwd = Environment.CurrentDirectory
        ' The viewer reads the log from the current directory.
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "labsuite-" & Guid.NewGuid.ToString("N"))).FullName
        Try
            Using viewer As New FormLogViewer
                Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                Dim list = CType(GetType(FormLogViewer).GetField("_ListViewLog", flags).GetValue(viewer), Windows.Forms.ListView)
                Dim reload = Sub() GetType(FormLogViewer).GetMethod("LoadLog", flags).Invoke(viewer, Nothing)
                ' Each log line is a date and time, a bracketed level, then the message; the
                ' assertion reads the message, with its leading space, from subitem 2.
                File.WriteAllLines(FormMain.LogFileName, {"12/15/2026 10:00: [INFO] old"})
                reload()
                ' The list asks for its visible rows to be cached, as it does when it draws them.
                GetType(Windows.Forms.ListView).GetMethod("OnCacheVirtualItems", flags).Invoke(list, {New Windows.Forms.CacheVirtualItemsEventArgs(0, 0)})
                File.WriteAllLines(FormMain.LogFileName, {"12/15/2026 10:01: [WARN] new"})
                reload()
                ' Row 0 must show the new line's message, which proves the reload refreshed the
                ' cache.
                Assert.Equal(" new", list.Items(0).SubItems(2).Text)
            End Using
        Finally
            ' Restored in Finally, so a failing assertion does not leave later tests running in
            ' the temporary folder.
            Environment.CurrentDirectory = cwd
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheLogViewerEndsItsRefreshThread()
        Using viewer As New FormLogViewer
            viewer.Show()
            ' The thread is read while the viewer is open, so the assertion checks the same thread
            ' object the open viewer held.
            Dim refresh = CType(GetType(FormLogViewer).GetField("autoRefreshThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(viewer), Threading.Thread)
            viewer.Close()
            ' IsAlive is checked right after Close with no wait, so the thread must already have
            ' ended by the time Close returns.
            Assert.False(refresh.IsAlive)
        End Using
    End Sub

End Class
