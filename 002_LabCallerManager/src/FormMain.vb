' Main window of a caller queue. After startup and a login dialog, a background thread polls the
' database every few seconds for call messages and mirrors them as UserControlClientUI rows in a
' flow panel. Each poll builds one ordered list: the logged-in operator's open calls, then that
' operator's discarded messages, then waiting messages. Rows not in the list are removed, new ones
' are added and the rest are reordered, with every control change marshalled to the UI thread
' through Invoke. Window geometry persists in My.Settings, while settings.dat supplies the company
' name and language.
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports LabEngine

Public Class FormMain
    ''' <summary>
    ''' Created in FormMain_Load and handed to the login form, then disposed and recreated by
    ''' MonitorLoop on every poll.
    ''' </summary>
    Dim db As LabData

    Dim settings As MainSettings
    Dim monitorThread As Thread

    ''' <summary>
    ''' Expected pixel height of one row; GetOptimalWidth uses it to predict whether the panel will
    ''' show a vertical scrollbar.
    ''' </summary>
    Dim clientUIHeight As Integer = 138
    ''' <summary>
    ''' Stays True until LoadSettings restores the saved geometry, so Resize events raised during
    ''' construction do not overwrite the stored values.
    ''' </summary>
    Dim isLoading As Boolean = True

    ''' <summary>
    ''' One-shot timer that starts the login; DoLogin re-arms it while the splash screen is still
    ''' shown.
    ''' </summary>
    Dim delayedLogIn As Threading.Timer

    Dim loggedInOperator As [operator]

    Public Sub New()
        Dim path As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "settings.dat")

        settings = MainSettings.Load(path)

        ' When Load returns Nothing the splash is hidden so the message box is visible; the form
        ' is still built, and FormMain_Load then exits the application.
        If settings Is Nothing Then
            If My.Application.SplashScreen IsNot Nothing Then
                My.Application.SplashScreen.Hide()
            End If

            MsgBox("Please run LabSetup!", MsgBoxStyle.Critical)
        Else
            ' Only "Spanish" changes the culture; it is set before InitializeComponent so the
            ' form's localized resources are picked up.
            Select Case settings.Language
                Case "Spanish"
                    My.Application.ChangeCulture("es-DO")
                    My.Application.ChangeUICulture("es")
            End Select
        End If

        InitializeComponent()
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()

        FormHeaderCtrl.Stop()

        ' monitorThread is still Nothing if the form closes before a login completes.
        If monitorThread IsNot Nothing AndAlso monitorThread.IsAlive Then
            monitorThread.Abort()

            Application.DoEvents()
        End If
    End Sub

    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If settings Is Nothing Then
            Application.Exit()
            Exit Sub
        End If

        db = New LabData()

        ' LabelInfo sits 10 px inside the panel's top-left corner and is shown by the poll only
        ' when the panel has no rows.
        LabelInfo.Location = New Point(FlowLayoutPanelContainer.Location.X + 10, FlowLayoutPanelContainer.Location.Y + 10)
        LabelInfo.BringToFront()
        LabelInfo.Visible = False

        FormHeaderCtrl.Start()

        FormHeaderCtrl.CompanyName = settings.CompanyName

        ' Tag True lets the next poll set Enabled from the data; the click handler sets it False.
        ButtonCallNext.Enabled = False
        ButtonCallNext.Tag = True

        ' Due time 100 ms with an infinite period makes it fire once; the callback runs on a
        ' thread-pool thread, hence the Invoke.
        delayedLogIn = New Threading.Timer(
            Sub()
                Me.Invoke(New MethodInvoker(AddressOf DoLogin))
            End Sub,
            Nothing, 100, Timeout.Infinite)
    End Sub

    Private Sub DoLogin()


        ' The login dialog is not shown while the splash is up; instead the check is retried every
        ' 100 ms.
        If My.Application.SplashScreen IsNot Nothing Then
            delayedLogIn.Change(100, Timeout.Infinite)
        Else
            LoadSettings()
            Application.DoEvents()

            Using form = New LogIn()
                form.Text = "LabResults LogIn"
                form.DB = db

                Dim result = form.ShowDialog(Me)

                ' On Cancel the form closes and the monitor thread is never started.
                If result = Windows.Forms.DialogResult.Cancel Then
                    'something went wrong
                    Me.Close()
                    Exit Sub
                End If

                loggedInOperator = form.SelectedOperator
                ' Uses the first PerformedBy label, so the operator needs at least one, or First
                ' throws.
                FormHeaderCtrl.OperatorName = db.GetOperatorLabelsByType(loggedInOperator, LabData.PredefinedFieldTypes.PerformedBy, -1).First().value

                ' A background thread does not keep the process alive once the form has closed.
                monitorThread = New Thread(AddressOf MonitorLoop)
                monitorThread.IsBackground = True
                monitorThread.Start()
            End Using
        End If
    End Sub

    Private Sub LoadSettings()
        Me.StartPosition = FormStartPosition.Manual

        Me.Location = My.Settings.FormMainLocation
        Me.Size = My.Settings.FormMainSize
        ' Enum.Parse turns the stored value back into a FormWindowState.
        Me.WindowState = [Enum].Parse(GetType(FormWindowState), My.Settings.FormMainState)

        isLoading = False
    End Sub

    Private Sub SaveSettings()
        ' Minimized is never stored, and bounds are saved only in the Normal state, so maximized
        ' bounds do not replace the restored ones.
        If Not Me.WindowState = FormWindowState.Minimized Then
            My.Settings.FormMainState = Me.WindowState
        End If

        If Me.WindowState = FormWindowState.Normal Then
            My.Settings.FormMainLocation = Me.Location
            My.Settings.FormMainSize = Me.Size
        End If

        My.Settings.Save()
    End Sub

    Private Sub MonitorLoop()
        Dim pageSize As Integer = 20

        Dim i As Integer
        Dim child As UserControlClientUI

        Do
            ' Each pass queries through a new LabData, and the previous one is disposed first.
            db.Dispose()
            db = New LabData()

            Dim waitingMessages = (From cm1 In db.Data.call_messages
                            Where cm1.status = 0
                            Order By cm1.id, cm1.index).ToList()

            ' Open calls of this operator are those with status above 0 other than 3, sorted by
            ' status from highest to lowest and capped at pageSize.
            Dim operatorCalls = (From cm1 In db.Data.call_messages
                            Where (cm1.operatorId = loggedInOperator.id AndAlso cm1.status > 0 AndAlso cm1.status <> 3)
                            Order By cm1.id, cm1.index).OrderByDescending(Function(cm) cm.status).Take(pageSize).ToList()

            Dim discardedMessages = (From cm1 In db.Data.call_messages
                        Where (cm1.status = 3 AndAlso cm1.operatorId = loggedInOperator.id)
                        Order By cm1.id, cm1.index).Take(pageSize).ToList()

            Dim clientsToRemove As New List(Of UserControlClientUI)

            ' Open calls come first, then waiting messages; discarded ones are merged in by the
            ' placement loop below.
            Dim messages As New List(Of call_messages)
            messages.AddRange(operatorCalls)
            messages.AddRange(waitingMessages)

            ' A row survives only if its message is still open, waiting or among the fetched
            ' discarded ones.
            For Each child In Me.FlowLayoutPanelContainer.Controls
                Dim inQueue As Boolean = messages.Any(Function(cm) cm.id = child.CallMessageId)
                Dim discarded As Boolean = discardedMessages.Any(Function(cm) cm.id = child.CallMessageId)

                If Not inQueue AndAlso Not discarded Then
                    clientsToRemove.Add(child)
                End If
            Next

            ' Captured before removals so it can be restored, clamped to the new maximum, at the
            ' end of the pass.
            Dim scrollPosition = Me.FlowLayoutPanelContainer.VerticalScroll.Value
            For Each clientControl As UserControlClientUI In clientsToRemove
                Me.Invoke(New MethodInvoker(
                    Sub()
                        Try
                            clientControl.Close()
                            Me.FlowLayoutPanelContainer.Controls.Remove(clientControl)
                        Catch
                        End Try
                    End Sub))
            Next

            'try to not get an exception due to the control collection being modified currently due to the removeal code (that is on another thread) execurint
            scrollPosition = Math.Min(Me.FlowLayoutPanelContainer.VerticalScroll.Maximum, scrollPosition)

            Dim optimalWidth As Integer = GetOptimalWidth()

            ' Counts the discarded messages placed so far, which shifts the index into messages.
            Dim extraStartIndex As Integer = 0
            Dim lastStatus As Integer
            ' Starts at -1 when the list begins with a waiting message, so a discarded message can
            ' take the very first slot.
            If messages.Count > 0 AndAlso messages(0).status = 0 Then
                lastStatus = -1
            Else
                lastStatus = 0
            End If

            Dim message As call_messages = Nothing

            ' The bounds are evaluated once, so at most pageSize rows are placed in total.
            For i = 0 To Math.Min(pageSize - 1, messages.Count + discardedMessages.Count - 1)
                message = Nothing
                If i - extraStartIndex < messages.Count Then
                    message = messages(i - extraStartIndex)
                End If
                ' Example: messages = [A(status 1), W1, W2] and discarded = [D1, D2]. At i=0 A is
                ' placed. At i=1 W1 is waiting and lastStatus is 1, so D1 is taken; at i=2 D2 is
                ' taken. At i=3 and i=4 W1 and W2 follow, giving A, D1, D2, W1, W2.
                If message Is Nothing OrElse (lastStatus <> 0 AndAlso message.status = 0 AndAlso discardedMessages.Count > 0) Then
                    message = discardedMessages(0)
                    discardedMessages.RemoveAt(0)
                    extraStartIndex += 1
                End If

                'setup the message at position i
                lastStatus = message.status

                ' On a match, Exit For leaves the shared variable child pointing at that row, and
                ' the Invoke below reorders it.
                Dim exists As Boolean = False
                For Each child In Me.FlowLayoutPanelContainer.Controls
                    If child.CallMessageId = message.id Then
                        exists = True
                        Exit For
                    End If
                Next

                Try
                    Me.Invoke(New MethodInvoker(
                        Sub()
                            If Not exists Then
                                Dim control = New UserControlClientUI(message, loggedInOperator.id)
                                AddHandler control.ClientCalled, AddressOf ClientUI_ClientCalled

                                Me.FlowLayoutPanelContainer.Controls.Add(control)
                                ' SetChildIndex moves the row to slot i in flow order.
                                Me.FlowLayoutPanelContainer.Controls.SetChildIndex(control, i)
                            Else
                                Me.FlowLayoutPanelContainer.Controls.SetChildIndex(child, i)
                            End If
                        End Sub))
                Catch
                    'form closing
                End Try

                Thread.Sleep(10)
            Next

            Me.Invoke(New MethodInvoker(
                Sub()
                    ' After a Call Next click, this pass leaves the button disabled and only
                    ' restores Tag, so re-enabling waits one poll.
                    If CBool(Me.ButtonCallNext.Tag) Then
                        Me.ButtonCallNext.Enabled = messages.Where(Function(cm) cm.status = 0).Any
                    Else
                        Me.ButtonCallNext.Tag = True
                    End If

                    ' Nor is a next client called while one of the operator's calls is still open.
                    Me.ButtonCallNext.Enabled = Me.ButtonCallNext.Enabled AndAlso messages.All(Function(cm) cm.status = 0 OrElse cm.status = 3)

                    ' waitingMessages is not limited by Take, so the count can exceed pageSize,
                    ' shown as "20/35".
                    If messages.Count >= pageSize Then
                        Me.LabelPending.Text = String.Format("{0}: {1}/{2}", My.Resources.StdStrPending, pageSize, messages.Count)
                    Else
                        Me.LabelPending.Text = String.Format("{0}: {1}", My.Resources.StdStrPending, messages.Count)
                    End If

                    Me.LabelInfo.Visible = Me.FlowLayoutPanelContainer.Controls.Count = 0
                    ' Each poll also refreshes the rows already shown: status, calls, elapsed time.
                    For Each row As UserControlClientUI In Me.FlowLayoutPanelContainer.Controls
                        row.UpdateStatus()
                    Next

                    Me.FlowLayoutPanelContainer.VerticalScroll.Value = scrollPosition
                    Me.FlowLayoutPanelContainer.VerticalScroll.Value = scrollPosition
                End Sub))

            ' After the 3 s pause, polling waits until no row is busy, checking every 250 ms; a
            ' failed Invoke ends the wait.
            Thread.Sleep(3000)

            Dim isUiIdle As Boolean
            isUiIdle = True
            Do
                Try
                    Me.Invoke(New MethodInvoker(
                        Sub()
                            isUiIdle = Not AreUIElementsBusy()
                        End Sub))
                Catch
                    'Form closing
                    Exit Do
                End Try

                Thread.Sleep(250)
            Loop Until isUiIdle
        Loop
    End Sub

    Private Sub ButtonCallNext_Click(sender As Object, e As EventArgs) Handles ButtonCallNext.Click
        Me.ButtonCallNext.Enabled = False
        Me.ButtonCallNext.Tag = False

        Try
            ' Rows are ordered with waiting messages last, so the first status-0 row is the
            ' earliest waiting message.
            For Each child As UserControlClientUI In Me.FlowLayoutPanelContainer.Controls
                If child.CallMessage.status = 0 Then
                    child.SetOperator(loggedInOperator)
                    child.Call()

                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("Unable to process Call Message: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the controls directly, so it runs on the UI thread; MonitorLoop calls it through
    ''' Invoke.
    ''' </summary>
    Private Function AreUIElementsBusy() As Boolean
        For Each child As UserControlClientUI In Me.FlowLayoutPanelContainer.Controls
            If child.IsBusy Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Sub ClientUI_ClientCalled(sender As Object, e As EventArgs)
        Dim callControl = DirectCast(sender, UserControlClientUI)

        For Each child As UserControlClientUI In Me.FlowLayoutPanelContainer.Controls
            ' Clears IsLastCalled on every row except the sender.
            If child.CallMessageId <> callControl.CallMessageId Then
                child.IsLastCalled = False
            End If
        Next
    End Sub

    Private Sub FormMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Not isLoading Then
            SaveSettings()
        End If
    End Sub

    Private Sub FlowLayoutPanelContainer_SizeChanged(sender As Object, e As EventArgs) Handles FlowLayoutPanelContainer.SizeChanged
        Dim width As Integer = GetOptimalWidth()

        ' Every row takes the same computed width.
        For Each child In Me.FlowLayoutPanelContainer.Controls
            Dim control = CType(child, UserControlClientUI)
            control.Width = width
        Next
    End Sub

    Private Function GetOptimalWidth() As Integer
        ' Example: a panel 600 wide and 300 high holding 3 rows needs 3*138=414 px, more than 300,
        ' so the width is 592 minus the scrollbar width, which is 575 if the scrollbar is 17 px.
        GetOptimalWidth = FlowLayoutPanelContainer.Width - 8
        If FlowLayoutPanelContainer.Controls.Count * clientUIHeight > FlowLayoutPanelContainer.Height Then
            GetOptimalWidth -= SystemInformation.VerticalScrollBarWidth
        End If
    End Function
End Class
