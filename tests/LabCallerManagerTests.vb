Imports LabCallerManager
Imports LabEngine
Imports Xunit

Public Class LabCallerManagerTests

    ''' <summary>
    ''' Each lookup opens its own LabData, so an assertion sees what the database holds after the
    ''' row's last action, not an entity cached in another context. Find returns Nothing once the
    ''' message is deleted, and the Accept check relies on that.
    ''' </summary>
    Private Function Message(id As Integer) As call_messages
        Using db As New LabData
            Return db.Data.call_messages.Find(id)
        End Using
    End Function

    <Fact>
    Public Sub ARowCallsDiscardsAndAcceptsItsMessage()
        ' ResetDatabase runs before seeding so that Seed and clients.First start from a known
        ' state.
        ResetDatabase()
        ' Only the ids are kept from the seeding context, because its entities are no longer
        ' tracked once it is disposed.
        Dim opId, first, second As Integer
        Using db As New LabData
            Dim op = Seed(db, "Ana", "Jane Doe")
            Dim ct As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now, .receiptNumber = 7}
            ct.call_messages.Add(New call_messages With {.operator = op})
            ' The first message keeps its default index and status. This one gets index 4, and
            ' after Discard the first message's index is expected to be 5, one above it.
            ct.call_messages.Add(New call_messages With {.operator = op, .index = 4})
            db.Data.clients_tests.Add(ct)
            db.Data.SaveChanges()
            ' The ids are read after SaveChanges, once the database has assigned them.
            opId = op.id
            first = ct.call_messages.First.id
            second = ct.call_messages.Last.id
        End Using
        Using host As New System.Windows.Forms.Form, db As New LabData
            ' The row gets a message loaded by the second context and the operator's id, not the
            ' operator entity from the disposed seeding context.
            Dim row As New UserControlClientUI(db.Data.call_messages.Find(first), opId)
            host.Controls.Add(row)
            ' Showing the host creates the control's handle before Call, Discard and Accept run.
            host.Show()
            row.Call()
            ' Message reads through a fresh context right after each action, so these checks pass
            ' only if Call, Discard and Accept have saved before they return.
            Assert.Equal(1, Message(first).status)
            Assert.Equal(1, Message(first).callCount)
            Assert.True(row.IsLastCalled)
            row.Discard()
            Assert.Equal(3, Message(first).status)
            Assert.Equal(5, Message(first).index)
            row.Accept()
            Assert.Null(Message(first))
            ' The second message of the same clients_tests record survives, so Accept deletes only
            ' the row's own message.
            Assert.NotNull(Message(second))
            row.Close()
        End Using
    End Sub

    <Fact>
    Public Sub APollPutsTheCalledRowFirstAndTheDiscardedOneBeforeTheWaitingOnes()
        ResetDatabase()
        ' The operator entity outlives its context and is handed to the form, which only needs to
        ' read it.
        Dim op As [operator]
        Dim ids As New List(Of Integer)
        Using db As New LabData
            op = Seed(db, "Ana", "Jane Doe")
            For receipt = 1 To 3
                ' Three clients_tests records with receipts 1 to 3 each get one message, so
                ' ids(0), ids(1) and ids(2) follow this loop's order.
                Dim ct As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now, .receiptNumber = receipt}
                ct.call_messages.Add(New call_messages With {.operator = op})
                db.Data.clients_tests.Add(ct)
                ' Saving inside the loop gives each message its id before Single reads it.
                db.Data.SaveChanges()
                ids.Add(ct.call_messages.Single.id)
            Next
        End Using
        ' The window after its login: the poll runs on its own thread and places the rows through Invoke.
        Using f As New FormMain
            ' The private db and loggedInOperator fields are set through reflection, so the test
            ' skips the login and the poll gets a context of its own.
            Dim field = Function(name As String) f.GetType.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            field("db").SetValue(f, New LabData)
            field("loggedInOperator").SetValue(f, op)
            ' Reading Handle creates the window handle before the poll thread starts, and the
            ' poll's Invoke calls need that handle.
            Assert.NotEqual(IntPtr.Zero, f.Handle)
            ' The private MonitorLoop runs on a background thread, which leaves the test thread
            ' free to pump messages. IsBackground keeps a loop that never ends from holding the
            ' process open.
            Dim poll As New Threading.Thread(Sub() f.GetType.GetMethod("MonitorLoop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)) With {.IsBackground = True}
            poll.Start()
            Dim panel = CType(field("_FlowLayoutPanelContainer").GetValue(f), Windows.Forms.FlowLayoutPanel)
            ' order lists the rows in panel order as positions in ids. For example, "1 0 2" means
            ' the second message comes first, then the first, then the third.
            Dim order = Function() String.Join(" ", From row As UserControlClientUI In panel.Controls Select ids.IndexOf(row.CallMessageId))
            ' The poll's Invoke calls run while the test pumps messages.
            Dim shows = Function(expected As String)
                            WaitFor(Function()
                                        Windows.Forms.Application.DoEvents()
                                        Return order() = expected
                                    End Function, 10)
                            Return order()
                        End Function
            Assert.Equal("0 1 2", shows("0 1 2"))
            ' The second is called and the first discarded.
            Using db As New LabData
                db.Data.call_messages.Find(ids(1)).status = 1
                db.Data.call_messages.Find(ids(0)).status = 3
                db.Data.SaveChanges()
            End Using
            ' The expected order puts the status-1 row first, the status-3 row second, and the
            ' untouched row last.
            Assert.Equal("1 0 2", shows("1 0 2"))
            ' With every row discarded there is nothing left to call.
            Using db As New LabData
                db.Data.call_messages.Find(ids(1)).status = 3
                db.Data.call_messages.Find(ids(2)).status = 3
                db.Data.SaveChanges()
            End Using
            Dim pending = CType(field("_LabelPending").GetValue(f), Windows.Forms.Label)
            Assert.True(WaitFor(Function()
                                    Windows.Forms.Application.DoEvents()
                                    ' Only the count after the colon is checked, so the label's
                                    ' wording does not matter.
                                    Return pending.Text.EndsWith(": 0")
                                End Function, 10))
            ' The button is checked only after the label reached 0, so the poll has already run
            ' with no waiting rows.
            Assert.False(CType(field("_ButtonCallNext").GetValue(f), Windows.Forms.Button).Enabled)
            ' The poll thread is aborted before the form and its context are disposed.
            poll.Abort()
        End Using
    End Sub

    <Fact>
    Public Sub AcceptingARowWhoseMessageIsGoneReturns()
        ResetDatabase()
        Dim opId, id As Integer
        Using db As New LabData
            Dim op = Seed(db, "Ana", "Jane Doe")
            Dim ct As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now, .receiptNumber = 7}
            ' The message starts at status 3, the value the other tests use for a discarded row.
            ct.call_messages.Add(New call_messages With {.operator = op, .status = 3})
            db.Data.clients_tests.Add(ct)
            db.Data.SaveChanges()
            opId = op.id
            id = ct.call_messages.Single.id
        End Using
        Using host As New System.Windows.Forms.Form, db As New LabData
            Dim row As New UserControlClientUI(db.Data.call_messages.Find(id), opId)
            host.Controls.Add(row)
            host.Show()
            ' The message is removed elsewhere meanwhile.
            Using other As New LabData
                other.Data.call_messages.Remove(other.Data.call_messages.Find(id))
                other.Data.SaveChanges()
            End Using
            ' Accept runs on its own thread with a 30-second Join, so a hang fails the assertion
            ' instead of blocking the run. The thread is aborted either way.
            Dim accept As New Threading.Thread(Sub() row.Accept()) With {.IsBackground = True}
            accept.Start()
            Dim returned = accept.Join(30000)
            accept.Abort()
            Assert.True(returned)
            ' IsBusy is False, so after the failed lookup the row is not left in a busy state.
            Assert.False(row.IsBusy)
            row.Close()
        End Using
    End Sub

End Class
