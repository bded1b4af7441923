' Drives a full-screen caller display. A monitor thread polls the lab database every few seconds
' for call messages with a nonzero status, mirrors the first twenty in pendingClients, and
' rebuilds pendingTable when rows or statuses change. A message with status 1 is set to 2 and
' saved, its call text is spoken through the shared SpeechSynthesizer, and its row is marked to
' flash. A render thread invalidates the form about every 33 ms, and OnPaint draws the header and
' table and advances each row's flash state once per frame. The two threads share pendingTable,
' pendingClients and ss, and use SuspendLayout/IsRendering and lckObj to keep apart.
Imports System.Threading
Imports LabEngine
Imports System.Speech.Synthesis

Public Class FormMain
    ''' <summary>
    ''' Stays Nothing when settings.dat cannot be loaded; the constructor, Load and OnPaint each
    ''' check for that case.
    ''' </summary>
    Dim settings As MainSettings
    ''' <summary>
    ''' MonitorLoop disposes and replaces this synthesizer before each announcement inside SyncLock
    ''' lckObj, and RenderUI reads its State under the same lock, so a frame never sees a disposed
    ''' instance.
    ''' </summary>
    Dim ss As New SpeechSynthesizer
    Dim lckObj As New Object

    Private monitorThread As Thread
    Private renderThread As Thread

    ''' <summary>
    ''' One displayed row per call message; two rows are equal when their messages share an id,
    ''' whatever the other fields hold.
    ''' </summary>
    Private Class PendingClient
        Property CallMessage As call_messages
        Property ClientName As String
        Property OperatorName As String
        Property ReceiptNumber As String
        Property Flash As Boolean
        Property FlashCount As Integer
        Property FlashOn As Boolean
        Property LastStatus As Integer

        ''' <summary>
        ''' Only a status of -1 copies the message's status into LastStatus. Any other value leaves
        ''' LastStatus at its default 0, and because every queried message has a nonzero status,
        ''' such a row counts as changed on the next comparison.
        ''' </summary>
        Sub New(newCallMessage As call_messages, newClientName As String, newOperatorName As String, newReceiptNumber As String, Optional status As Integer = -1)
            Me.CallMessage = newCallMessage
            Me.ClientName = newClientName
            Me.OperatorName = newOperatorName
            Me.ReceiptNumber = newReceiptNumber

            Me.Flash = False
            Me.FlashCount = 0

            If status = -1 Then
                LastStatus = CallMessage.status
            End If
        End Sub

        Sub UpdateOperatorName(operatorName As String)
            Me.OperatorName = operatorName
        End Sub

        ''' <summary>
        ''' List.Remove in MonitorLoop relies on this id comparison to drop rows.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is PendingClient Then
                Dim other = DirectCast(obj, PendingClient)
                Return other.CallMessage.id = Me.CallMessage.id
            Else
                Return False
            End If
        End Function
    End Class
    Private pendingClients As New List(Of PendingClient)

    Public Sub New()
        ' When loading fails, the splash screen is hidden so the message box is visible, and
        ' InitializeComponent still runs; Load then exits the application.
        settings = MainSettings.Load(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "settings.dat"))
        If settings Is Nothing Then
            If My.Application.SplashScreen IsNot Nothing Then
                My.Application.SplashScreen.Hide()
            End If
            MsgBox("Please run LabSetup!", MsgBoxStyle.Critical)
        Else
            Select Case settings.Language
                Case "Spanish"
                    ' The cultures are changed before InitializeComponent so the designer's
                    ' localized resources load in Spanish.
                    My.Application.ChangeCulture("es-DO")
                    My.Application.ChangeUICulture("es")

                Case Else
                    ' Default is "English" (en-US)
            End Select
        End If

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Both worker threads are aborted before the synthesizer is disposed, so neither can use ss
    ''' after Dispose.
    ''' </summary>
    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If monitorThread IsNot Nothing AndAlso monitorThread.ThreadState <> ThreadState.Stopped Then
            monitorThread.Abort()
        End If
        If renderThread IsNot Nothing AndAlso renderThread.ThreadState <> ThreadState.Stopped Then
            renderThread.Abort()
        End If
        ss.Dispose()
    End Sub

    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The constructor has already told the user to run setup, so the form just exits.
        If settings Is Nothing Then
            Application.Exit()
            Return
        End If

        ' User painting with double buffering, together with the empty OnPaintBackground, lets
        ' each frame be drawn in one pass by OnPaint.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        ' The cursor is hidden while over the display; a double-click toggles whether the window
        ' stays on top.
        AddHandler Me.MouseEnter, Sub() Cursor.Hide()
        AddHandler Me.MouseLeave, Sub() Cursor.Show()
        AddHandler Me.DoubleClick, Sub() TopMost = Not TopMost

        TopMost = True

        sfLeft.Alignment = StringAlignment.Near
        sfCenter.Alignment = StringAlignment.Center
        sfRight.Alignment = StringAlignment.Far

        ' The column count (2, or 3 with the operator column) is the stride that FormatCells and
        ' RenderUI use to find each row's cells in the flat Cells list.
        pendingTable.Columns.Add(New Table.Cell("Recibo", HorizontalAlignment.Left, False, StringTrimming.None))
        pendingTable.Columns.Add(New Table.Cell("Nombre", HorizontalAlignment.Left, False, StringTrimming.None))
        If settings.CallerShowOpName Then
            pendingTable.Columns.Add(New Table.Cell(settings.CallerOpColTitle, HorizontalAlignment.Center, False, StringTrimming.None))
        End If

        ' Starts Monitor thread
        monitorThread = New Thread(AddressOf MonitorLoop)
        monitorThread.IsBackground = True
        monitorThread.Start()

        ' Starts Redering thread
        renderThread = New Thread(AddressOf RenderLoop)
        renderThread.IsBackground = True
        renderThread.Start()

        ' A configured screen that no longer exists falls back to the first one; with a single
        ' monitor and CallerScreen = 1, currentScreen becomes 0.
        If settings.CallerScreen >= Screen.AllScreens.Count Then
            currentScreen = 0
        Else
            currentScreen = settings.CallerScreen
        End If
        With Screen.AllScreens(currentScreen)
            Me.Location = .Bounds.Location
            Me.Size = .Bounds.Size
        End With
        WindowState = FormWindowState.Maximized
    End Sub

    Private Sub MonitorLoop()
        Const msgErrorTTS = "Speech Synthesizer is not correctly configured." + vbCrLf + vbCrLf + "Please run LabSetup!"
        Dim synRun As Boolean = True

        ' Speech runs only when a voice and a call message are configured and an installed voice
        ' matches the stored "Name: Culture" string; otherwise the else branch reports the error
        ' and closes the form.
        If settings.TTSVoiceName = "" Then
            synRun = False
        Else
            If settings.CallMessage = "" Then
                synRun = False
            Else
                synRun = False
                For Each v In ss.GetInstalledVoices()
                    Dim s As String = String.Format("{0}: {1}", v.VoiceInfo.Name, v.VoiceInfo.Culture.DisplayName)
                    If settings.TTSVoiceName = s Then
                        synRun = True
                        Exit For
                    End If
                Next
            End If
        End If

        If synRun Then
            ' Main Loop
            While True
                ' A fresh LabData is opened each pass, and rows are rebuilt below around this
                ' pass's entities, so status changes are saved through this context.
                Using lab As New LabData
                    Dim pollInterval As Integer = 3 * 1000

                    Dim sqlMessages As List(Of call_messages)

                    ' The row count before reconciliation; a different count afterwards forces a
                    ' table rebuild.
                    Dim cntStart As Integer = pendingClients.Count

                    ' At most twenty messages with a nonzero status are read, in index then id
                    ' order, and that order becomes the display order of surviving rows.
                    sqlMessages = (From cm As call_messages In lab.Data.call_messages
                                   Where cm.status <> 0
                                   Order By cm.index, cm.id).Take(20).ToList()

                    ' Remove no longer pending
                    Dim newPending As New List(Of PendingClient)
                    ' Only messages already shown get a row here, so rows whose message left the
                    ' query are dropped and new messages are added further down.
                    For Each cm In sqlMessages
                        Dim pendingList As IEnumerable(Of PendingClient) = (
                            From pc As PendingClient In pendingClients
                            Where pc.CallMessage.id = cm.id
                        )
                        If pendingList.Count > 0 Then  ' Check if still pending
                            Dim existing As PendingClient = pendingList.First()

                            ' If the row held status 1 and the database now holds 2, the old
                            ' status 1 is passed, LastStatus becomes 0, and the row counts as
                            ' changed; equal statuses pass -1 and LastStatus takes the current
                            ' value.
                            Dim newStatus As Integer = 0 ' Not Pending
                            If existing.CallMessage.status <> cm.status Then
                                newStatus = existing.CallMessage.status
                            Else
                                newStatus = -1
                            End If

                            ' A flash under way carries over to the rebuilt row.
                            newPending.Add(New PendingClient(cm, existing.ClientName, existing.OperatorName, existing.ReceiptNumber, newStatus) With {.Flash = existing.Flash, .FlashCount = existing.FlashCount, .FlashOn = existing.FlashOn})
                        End If
                    Next
                    ' The list is replaced rather than edited, so rows keep the query's order.
                    pendingClients = newPending

                    ' Remove no longer in Database
                    Dim removedClients As New List(Of PendingClient)
                    ' Rows whose id is absent from this pass's query are collected and removed.
                    For Each pc In pendingClients
                        If (From cm As call_messages In sqlMessages Where cm.id = pc.CallMessage.id).Any = False Then
                            removedClients.Add(pc)
                        End If
                    Next
                    For Each pc In removedClients
                        pendingClients.Remove(pc)
                    Next

                    ' Add new Clients to pending clients list
                    For Each cm In sqlMessages
                        ' Name lookups take the first name label of the client and the operator,
                        ' and the receipt number comes from the client's test record.
                        If (From pc As PendingClient In pendingClients Where pc.CallMessage.id = cm.id).Any = False Then
                            Dim clientName As String = (From clab As clients_labels In lab.GetClientLabelsByType(cm.clients_tests.client, LabData.PredefinedFieldTypes.Name, -1)).First.value
                            Dim operatorName As String = (From olab As operators_labels In lab.GetOperatorLabelsByType(cm.[operator], LabData.PredefinedFieldTypes.Name, -1)).First.value
                            Dim receiptNumber As String = cm.clients_tests.receiptNumber.Value.ToString()

                            Dim appendAtEnd As Boolean = True

                            ' A new row goes before the first row with status 3; with existing
                            ' statuses [1, 3, 2] it is inserted at index 1, otherwise it is
                            ' appended.
                            For i As Integer = 0 To pendingClients.Count - 1
                                If pendingClients(i).CallMessage.status = 3 Then
                                    ' A client that is being polled is at the same table
                                    pendingClients.Insert(i, New PendingClient(cm, clientName, operatorName, receiptNumber, 0))
                                    appendAtEnd = False
                                    Exit For
                                End If
                            Next

                            ' A new row passes 0, so its status differs from LastStatus and the table is
                            ' rebuilt with it even when the count is unchanged.
                            If appendAtEnd Then
                                pendingClients.Add(New PendingClient(cm, clientName, operatorName, receiptNumber, 0))
                            End If
                        End If
                    Next

                    Dim flash As New List(Of PendingClient)
                    ' Only the first status-1 message is announced per pass; Exit For ends the
                    ' loop, and the shortened interval brings the next pass back quickly for any
                    ' others.
                    For Each cm In (From c In sqlMessages Where c.status = 1)
                        ' Single holds because, after reconciliation, each queried id has exactly
                        ' one row.
                        Dim pendClient As PendingClient = (From p As PendingClient In pendingClients Where p.CallMessage.id = cm.id).Single()

                        ' Update Operator name
                        Dim operatorName As String = (From olab As operators_labels In lab.GetOperatorLabelsByType(cm.[operator], LabData.PredefinedFieldTypes.Name, -1)).First.value
                        pendClient.UpdateOperatorName(operatorName)

                        ' Update call message
                        Dim callMsg As New CallMessage(settings.CallMessage, pendClient.ClientName, pendClient.OperatorName, pendClient.ReceiptNumber)

                        ' Any failure in saving or speaking is discarded; if the save fails, the
                        ' row is not added to the flash list.
                        Try
                            ' Flashing UI and sound messaging for assigned cubicle...
                            cm.status = 2 ' -> Polling
                            lab.Data.SaveChanges()

                            flash.Add(pendClient)

                            ' Swapping the synthesizer inside the lock keeps RenderUI from reading
                            ' State on the instance being disposed.
                            SyncLock lckObj
                                ss.Dispose()
                                ss = New SpeechSynthesizer()
                            End SyncLock

                            ' Synthesize speech call message.
                            ss.SelectVoice(settings.TTSVoiceName.Split(":"c)(0))

                            ' SpeechSynthesizer.Rate spans -10 to 10, so a stored rate of 10 gives
                            ' the normal speed 0.
                            ss.Rate = settings.TTSVoiceRate - 10
                            callMsg.Play(ss, True)
                        Catch
                        End Try

                        ' With 100 ms left, the wait below ends once speaking stops, without a
                        ' further full poll delay.
                        pollInterval = 100
                        Exit For
                    Next

                    ' Saves any remaining tracked changes on this pass's context.
                    lab.Data.SaveChanges()
                    ' Rebuilds when rows were added or removed or any row's status differs from
                    ' the status recorded at the last rebuild.
                    If (cntStart <> pendingClients.Count) OrElse (From p As PendingClient In pendingClients Where p.CallMessage.status <> p.LastStatus).Any Then
                        ' SuspendLayout stops RenderLoop from invalidating, and the wait lets any
                        ' frame in progress finish before the cells are cleared.
                        pendingTable.SuspendLayout = True
                        Do
                            Thread.Sleep(10)
                        Loop While pendingTable.IsRendering
                        ' New Client to screen
                        pendingTable.Cells.Clear()
                        For Each pc In pendingClients
                            ' Recording the status here is what the next pass compares against.
                            pc.LastStatus = pc.CallMessage.status
                            pendingTable.Cells.Add(New Table.Cell(pc.ReceiptNumber, HorizontalAlignment.Left, False, StringTrimming.None))
                            ' The flag is true only for status-3 rows; FormatCells colours name
                            ' cells with ShowBullet set dark green and then clears that flag.
                            Dim clientCell = New Table.Cell(pc.ClientName, HorizontalAlignment.Left, pc.CallMessage.status = 3, StringTrimming.EllipsisCharacter)
                            pendingTable.Cells.Add(clientCell)
                            If settings.CallerShowOpName Then
                                pendingTable.Cells.Add(New Table.Cell(pc.OperatorName, HorizontalAlignment.Center, False, StringTrimming.None))
                            End If
                        Next
                        pendingTable.SuspendLayout = False
                        FormatCells()
                    End If

                    ' Flashing is switched on only after the table is rebuilt, so RenderUI's
                    ' row-to-cell mapping uses the new rows.
                    For Each pc In flash
                        pc.Flash = True
                    Next

                    Try
                        ' Sleeps in 100 ms steps while speech plays, counting down the poll
                        ' interval; with 3000 ms and 1.2 s of speech, about 1800 ms remain and are
                        ' slept afterwards.
                        Do
                            Thread.Sleep(100)
                            pollInterval -= 100
                        Loop While ss.State = SynthesizerState.Speaking
                        If pollInterval > 0 Then
                            Thread.Sleep(pollInterval)
                        End If
                    Catch
                        ' An exception during the wait, such as the abort from FormClosing, ends
                        ' the monitor thread.
                        Return
                    End Try
                End Using
            End While
            ' End Main Loop
        Else
            ' Shown from the form's own thread with the topmost display as owner, so it stays above it.
            BeginInvoke(New MethodInvoker(Sub()
                                              ' Closing the form runs FormClosing, which aborts
                                              ' the render thread and disposes the synthesizer.
                                              MessageBox.Show(Me, msgErrorTTS, My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                              Me.Close()
                                          End Sub))
        End If
    End Sub


    ''' <summary>
    ''' The fonts and string formats are created once and reused on every frame; the alignment of
    ''' the three formats is set in Load.
    ''' </summary>
    Dim companyFont As System.Drawing.Font = New System.Drawing.Font("Segoe UI Light", 40, FontStyle.Regular)
    Dim headlineFont As System.Drawing.Font = New System.Drawing.Font("Segoe UI", 34, FontStyle.Regular)
    Dim columnHeaderFont As System.Drawing.Font = New System.Drawing.Font("Segoe UI", 28, FontStyle.Regular)
    Dim nameFont As System.Drawing.Font = New System.Drawing.Font("Segoe UI", 48, FontStyle.Regular)
    Dim cellFont As System.Drawing.Font = New System.Drawing.Font("Segoe UI", 30, FontStyle.Regular)
    Dim sfLeft As New System.Drawing.StringFormat(StringFormat.GenericDefault)
    Dim sfCenter As New System.Drawing.StringFormat(StringFormat.GenericDefault)
    Dim sfRight As New System.Drawing.StringFormat(StringFormat.GenericDefault)
    ''' <summary>
    ''' Overwritten in Load with the configured screen or 0.
    ''' </summary>
    Dim currentScreen As Integer = 1

    ' Pending Table
    Dim pendingTable As New Table

    ''' <summary>
    ''' Cells are stored row by row, so stepping by the column count visits each row's receipt cell
    ''' at i, its name at i + 1 and, when the operator column is shown, the operator at i + 2.
    ''' </summary>
    Private Sub FormatCells()
        pendingTable.SetColumnsFont(columnHeaderFont, True)
        pendingTable.SetColumnsColor(Color.WhiteSmoke, Color.DimGray, True)

        pendingTable.SetCellsColor(Color.WhiteSmoke, Color.Transparent, True)

        For i As Integer = 0 To pendingTable.Cells.Count - 1 Step pendingTable.Columns.Count
            pendingTable.Cells(i).ForeColor = Color.Gainsboro
            pendingTable.Cells(i).Alignment = HorizontalAlignment.Right
            pendingTable.Cells(i).Font = cellFont

            If pendingTable.Cells(i + 1).ShowBullet Then
                pendingTable.Cells(i + 1).ShowBullet = False
                pendingTable.Cells(i + 1).ForeColor = Color.DarkGreen
            Else
                pendingTable.Cells(i + 1).ForeColor = Color.GreenYellow
            End If
            pendingTable.Cells(i + 1).Font = nameFont

            ' Fix Borders
            pendingTable.Cells(i).Border = Table.Cell.BorderSide.Bottom
            pendingTable.Cells(i).BorderColor = Color.DimGray
            pendingTable.Cells(i).BorderSize = 1
            pendingTable.Cells(i + 1).Border = Table.Cell.BorderSide.Bottom
            pendingTable.Cells(i + 1).BorderColor = Color.DimGray
            pendingTable.Cells(i + 1).BorderSize = 1

            If settings.CallerShowOpName Then
                pendingTable.Cells(i + 2).Font = cellFont

                ' Fix Borders
                pendingTable.Cells(i + 2).Border = Table.Cell.BorderSide.Bottom
                pendingTable.Cells(i + 2).BorderColor = Color.DimGray
                pendingTable.Cells(i + 2).BorderSize = 1
            End If
        Next
        ' After auto-sizing, the name column takes the remaining width: a 1920-pixel display with
        ' a 200-pixel receipt column and a 300-pixel operator column leaves 1920 - 200 - 300 - 40
        ' = 1380.
        pendingTable.AutoSizeTable(True, 0, 0)
        pendingTable.Columns(1).CellWidth = DisplayRectangle.Width - pendingTable.Columns(0).CellWidth - If(settings.CallerShowOpName, pendingTable.Columns(2).CellWidth, 0) - 40
        ' Each name cell is given the column width so that every row matches the header.
        For i As Integer = 1 To pendingTable.Cells.Count - 1 Step pendingTable.Columns.Count
            pendingTable.Cells(i).CellWidth = pendingTable.Columns(1).CellWidth
        Next
    End Sub

    ''' <summary>
    ''' Requests a repaint about 30 times a second, skipping it while MonitorLoop rebuilds the table
    ''' or before the window handle exists, since BeginInvoke needs a handle.
    ''' </summary>
    Private Sub RenderLoop()
        While True
            Thread.Sleep(33)
            If Not pendingTable.SuspendLayout AndAlso IsHandleCreated Then
                BeginInvoke(New MethodInvoker(AddressOf Invalidate))
            End If
        End While
    End Sub

    ''' <summary>
    ''' Left empty because OnPaint clears the whole surface, which avoids a second fill each frame.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        ' Do not call MyBase.OnPaintBackground(e);
    End Sub

    ''' <summary>
    ''' The drawing rectangle is one pixel smaller than the client area so that edges drawn on its
    ''' bounds stay inside it.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        With e.Graphics
            Dim r As Rectangle
            r = DisplayRectangle
            r.Width -= 1
            r.Height -= 1

            'Draw our background  
            .Clear(Color.FromArgb(66, 66, 66))

            If settings Is Nothing Then
                Return
            End If

            ' An exception in RenderUI is discarded, so that frame shows only the background.
            Try
                RenderUI(e.Graphics, r)
            Catch
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Draws the header, then positions the clock, whose bounds fix where the headline and table
    ''' go, then draws the table and applies flash colours to the name cells.
    ''' </summary>
    Private Sub RenderUI(g As Graphics, r As Rectangle)
        ' ------------------------------------------------
        g.DrawString(settings.CompanyName, companyFont, Brushes.White, r, sfCenter)
        g.DrawLine(Pens.Gray, r.X, r.Y + companyFont.Height + 8, AnalogClock1.Left - 8, r.Y + companyFont.Height + 8)

        ' Message
        r.X += 20

        ' Measure the text
        Dim textWidth As Single = g.MeasureString("Pacientes solicitados para toma de muestras", headlineFont).Width
        ' If the headline would reach within 20 pixels of the clock, it is split over two lines
        ' under the company name; otherwise it stays on one line.
        If (r.X + textWidth) >= (AnalogClock1.Left - 20) Then
            AnalogClock1.Size = New Size(205, 195)
            r.Y += companyFont.Height + 20
            g.DrawString("Pacientes solicitados" + vbCrLf + "para toma de muestras", headlineFont, Brushes.DarkOrange, r, sfLeft)
        Else
            AnalogClock1.Size = New Size(205, 195)
            ' With the clock at top 13 and height 195 and a company font height of 72, r.Y = 13 +
            ' 195 - 48.75 - 36 = 123.25, stored as 123.
            r.Y = AnalogClock1.Top + AnalogClock1.Height - AnalogClock1.Height / 4 - companyFont.Height / 2
            g.DrawString("Pacientes solicitados para toma de muestras", headlineFont, Brushes.DarkOrange, r, sfLeft)
        End If

        ' Locate AnalogClock1
        AnalogClock1.Location = New Point(Width - AnalogClock1.Width - 8, 13)

        ' Prepare Table
        r.Y = AnalogClock1.Bottom + 10

        ' Render Table
        pendingTable.Render(g, r.Location)

        Dim cell As Table.Cell
        Dim i As Integer
        Dim ci As Integer

        ' UI Effects
        For i = 0 To pendingClients.Count - 1
            ' The name cell of row i sits at i times the column count plus 1; with three columns,
            ' row 2 uses cell 7. The bounds check covers a row list that is longer than the table
            ' until the next rebuild.
            ci = i * pendingTable.Columns.Count + 1
            If ci >= pendingTable.Cells.Count Then
                Exit For
            End If
            cell = pendingTable.Cells(ci)
            ' The lock ensures ss.State is read while MonitorLoop is not replacing the
            ' synthesizer.
            SyncLock lckObj
                If pendingClients(i).Flash Then
                    ' FlashCount rises once per frame and the colour toggles every 10 frames,
                    ' about 330 ms; flashing continues while speech plays or for 300 frames, about
                    ' 10 s, and then resets.
                    If ss.State = SynthesizerState.Speaking OrElse pendingClients(i).FlashCount < 300 Then
                        pendingClients(i).FlashCount += 1

                        If pendingClients(i).FlashCount Mod 10 = 0 Then
                            pendingClients(i).FlashOn = Not pendingClients(i).FlashOn
                        End If
                    Else
                        pendingClients(i).Flash = False
                        pendingClients(i).FlashCount = 0
                        pendingClients(i).FlashOn = False
                    End If

                    If pendingClients(i).FlashOn Then
                        cell.ForeColor = Color.White
                        cell.BackColor = Color.Red
                    Else
                        cell.ForeColor = Color.GreenYellow
                        cell.BackColor = Color.Transparent
                    End If
                    cell.AutoScroll = True
                Else
                    ' A cell left red when flashing stopped is restored to the normal name
                    ' colours.
                    If cell.BackColor = Color.Red Then
                        cell.ForeColor = Color.GreenYellow
                        cell.BackColor = Color.Transparent
                    End If
                End If
            End SyncLock
        Next
    End Sub
End Class
