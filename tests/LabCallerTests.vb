Imports System.IO
Imports LabEngine
Imports Xunit

Public Class LabCallerTests

    <Fact>
    Public Sub AnnouncesTheFirstCalledClientWithTheTemplateAndMarksItPolling()
        ResetDatabase()
        Using db As New LabData
            Dim op = Seed(db, "Ana", "Jane Doe")
            ' Receipt 123 is the number the final assertion expects to be spoken with break tags
            ' after "12" and after "3".
            Dim ct As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now, .receiptNumber = 123}
            ct.call_messages.Add(New call_messages With {.operator = op})
            db.Data.clients_tests.Add(ct)
            db.Data.SaveChanges()
        End Using
        Using folder As New ProgramFolder
            ' The bracketed names in the template are expected to be replaced by the client's
            ' name, the operator's name and the receipt number, as the last assertion shows.
            folder.Settings.CallMessage = "[Client], see [Operator], receipt [ReceiptNumber]."
            folder.Start("LabCaller.exe")
            ' The screen where the first row's name is drawn.
            Dim pixel As New Drawing.Bitmap(1, 1)
            Dim screenAt = Function()
                               Using g = Drawing.Graphics.FromImage(pixel)
                                   g.CopyFromScreen(1000, 300, 0, 0, pixel.Size)
                               End Using
                               Return pixel.GetPixel(0, 0).ToArgb
                           End Function
            ' The client is called once the display is drawn.
            Assert.True(WaitFor(Function() screenAt() <> Drawing.Color.Black.ToArgb, 60))
            ' The message is marked called only after the display is up, so the flash happens
            ' where the probe can see it.
            Using db As New LabData
                db.Data.call_messages.Single.status = 1
                db.Data.SaveChanges()
            End Using
            ' The announced row flashes red while its call is spoken.
            Assert.True(WaitFor(Function() screenAt() = Drawing.Color.Red.ToArgb, 60))
            ' Status 2 is expected to be written back once the row has been announced. Each check
            ' uses a new context, so it never reads a cached value.
            Assert.True(WaitFor(Function()
                                    Using db As New LabData
                                        Return db.Data.call_messages.Single.status = 2
                                    End Using
                                End Function, 60))
            Dim speech = Path.Combine(folder.Dir, "speech")
            ' The test waits for a .wav file first, so that when the single .txt file is read, the
            ' speech has already been produced.
            Assert.True(WaitFor(Function() Directory.GetFiles(speech, "*.wav").Any, 20))
            Dim said = File.ReadAllText(Directory.GetFiles(speech, "*.txt").Single)
            ' Contains is used instead of Equal, so any markup wrapped around the sentence in the
            ' file is ignored.
            Assert.Contains("Jane Doe, see Ana, receipt 12<break time=""500ms""/>3<break time=""500ms""/>.", said)
        End Using
    End Sub

    Private Function Field(f As LabCaller.FormMain, name As String) As Object
        ' GetField returns Nothing for an unknown name, so a misspelt field fails here with a
        ' NullReferenceException.
        Return GetType(LabCaller.FormMain).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>
    ''' Runs the display's Load without showing it: the poll runs on its own thread and nothing is painted.
    ''' </summary>
    Private Sub LoadUnshown(f As LabCaller.FormMain)
        ' FormMain_Load is invoked with the form as sender and empty event arguments, the same
        ' signature a real Load event uses.
        GetType(LabCaller.FormMain).GetMethod("FormMain_Load", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
    End Sub

    Private Sub StopThreads(f As LabCaller.FormMain)
        ' Both threads are aborted in each test's Finally, so a failed assertion does not leave
        ' them polling the database the next test resets.
        CType(Field(f, "monitorThread"), Threading.Thread).Abort()
        CType(Field(f, "renderThread"), Threading.Thread).Abort()
    End Sub

    <Fact>
    Public Sub TheAnnouncedRowStillFlashesAfterTheNextPoll()
        ResetDatabase()
        Using db As New LabData
            Dim op = Seed(db, "Ana", "Jane Doe")
            Dim ct As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now, .receiptNumber = 123}
            ' The message is seeded at status 1, so the first poll announces it without the test
            ' writing anything.
            ct.call_messages.Add(New call_messages With {.operator = op, .status = 1})
            db.Data.clients_tests.Add(ct)
            db.Data.SaveChanges()
        End Using
        Using f As New LabCaller.FormMain
            LoadUnshown(f)
            Try
                ' rows reads the field on every call, so comparing references can show when a poll
                ' has assigned a new list.
                Dim rows = Function() CType(Field(f, "pendingClients"), IList)
                ' The test does not reference the row type, so Flash is read by reflection and
                ' cast to Boolean.
                Dim flashes = Function(row As Object) CBool(row.GetType.GetProperty("Flash").GetValue(row))
                Assert.True(WaitFor(Function() flashes(rows()(0)), 30))
                ' The poll after the announcement builds its rows anew; with nothing painted the flash has not run out.
                Dim announced = rows()
                ' A different list instance proves a later poll has rebuilt the rows, and the next
                ' line checks the flash survived that rebuild.
                Assert.True(WaitFor(Function() rows() IsNot announced, 30))
                Assert.True(flashes(rows()(0)))
            Finally
                StopThreads(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ARowLeavingAsAnotherArrivesIsReplacedInTheTable()
        ResetDatabase()
        Dim ids As New List(Of Integer)
        Using db As New LabData
            Dim op = Seed(db, "Ana", "Jane Doe")
            For receipt = 1 To 2
                Dim ct As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now, .receiptNumber = receipt}
                ' Receipt 1 starts at status 2 and receipt 2 at status 0. The first cell is
                ' expected to show "1", the receipt of the only status-2 row.
                ct.call_messages.Add(New call_messages With {.operator = op, .status = If(receipt = 1, 2, 0)})
                db.Data.clients_tests.Add(ct)
                db.Data.SaveChanges()
                ids.Add(ct.call_messages.Single.id)
            Next
        End Using
        Using f As New LabCaller.FormMain
            LoadUnshown(f)
            Try
                Dim table = CType(Field(f, "pendingTable"), Table)
                Assert.True(WaitFor(Function() table.Cells(0).Text = "1", 30))
                ' In one poll the first leaves the queue and the second joins it.
                Using db As New LabData
                    ' The delete and the status change are saved together, so one poll sees one
                    ' row leave and another arrive with the row count unchanged.
                    db.Data.call_messages.Remove(db.Data.call_messages.Find(ids(0)))
                    db.Data.call_messages.Find(ids(1)).status = 2
                    db.Data.SaveChanges()
                End Using
                Assert.True(WaitFor(Function() table.Cells(0).Text = "2", 30))
            Finally
                StopThreads(f)
            End Try
        End Using
    End Sub

End Class
