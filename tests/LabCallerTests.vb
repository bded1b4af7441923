Imports System.IO
Imports LabEngine
Imports Xunit

Public Class LabCallerTests

    <Fact>
    Public Sub AnnouncesTheFirstCalledClientWithTheTemplateAndMarksItPolling()
        ResetDatabase()
        Using db As New LabData
            Dim op = Seed(db, "Ana", "Jane Doe")
            Dim ct As New clients_tests With {.client = db.Data.clients.First, .operator = op, .testDate = Now, .receiptNumber = 123}
            ct.call_messages.Add(New call_messages With {.operator = op})
            db.Data.clients_tests.Add(ct)
            db.Data.SaveChanges()
        End Using
        Using folder As New ProgramFolder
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
            Using db As New LabData
                db.Data.call_messages.Single.status = 1
                db.Data.SaveChanges()
            End Using
            ' The announced row flashes red while its call is spoken.
            Assert.True(WaitFor(Function() screenAt() = Drawing.Color.Red.ToArgb, 60))
            Assert.True(WaitFor(Function()
                                    Using db As New LabData
                                        Return db.Data.call_messages.Single.status = 2
                                    End Using
                                End Function, 60))
            Dim speech = Path.Combine(folder.Dir, "speech")
            Assert.True(WaitFor(Function() Directory.GetFiles(speech, "*.wav").Any, 20))
            Dim said = File.ReadAllText(Directory.GetFiles(speech, "*.txt").Single)
            Assert.Contains("Jane Doe, see Ana, receipt 12<break time=""500ms""/>3<break time=""500ms""/>.", said)
        End Using
    End Sub

End Class
