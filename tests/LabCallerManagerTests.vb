Imports LabCallerManager
Imports LabEngine
Imports Xunit

Public Class LabCallerManagerTests

    Private Function Message(id As Integer) As call_messages
        Using db As New LabData
            Return db.Data.call_messages.Find(id)
        End Using
    End Function

    <Fact>
    Public Sub ARowCallsDiscardsAndAcceptsItsMessage()
        ResetDatabase()
        Dim opId, first, second As Integer
        Using db As New LabData
            Dim op = Seed(db, "Ana", "Jane Doe")
            Dim ct As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now, .receiptNumber = 7}
            ct.call_messages.Add(New call_messages With {.operator = op})
            ct.call_messages.Add(New call_messages With {.operator = op, .index = 4})
            db.Data.clients_tests.Add(ct)
            db.Data.SaveChanges()
            opId = op.id
            first = ct.call_messages.First.id
            second = ct.call_messages.Last.id
        End Using
        Using host As New System.Windows.Forms.Form, db As New LabData
            Dim row As New UserControlClientUI(db.Data.call_messages.Find(first), opId)
            host.Controls.Add(row)
            host.Show()
            row.Call()
            Assert.Equal(1, Message(first).status)
            Assert.Equal(1, Message(first).callCount)
            Assert.True(row.IsLastCalled)
            row.Discard()
            Assert.Equal(3, Message(first).status)
            Assert.Equal(5, Message(first).index)
            row.Accept()
            Assert.Null(Message(first))
            Assert.NotNull(Message(second))
            row.Close()
        End Using
    End Sub

End Class
