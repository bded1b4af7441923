' A WinForms control that shows one queued call message: the client's short name, the zero-padded
' receipt number and test date, the operator, the status, the call count and an elapsed timer.
' Each instance keeps only the message id, and ResetDB reloads the row into a new LabData context
' before UpdateStatus and the CallMessage getter read it. Call, Discard and Accept change the row
' and save it through that context, and the mIsBusy flag makes a second click during a save return
' at once. Call also starts a background thread that flashes the background, then raises
' ClientCalled. Close stops that thread and disposes the context.
Imports LabEngine
Imports System.ComponentModel

Public Class UserControlClientUI
    Private mDB As LabData
    Private mCallMessage As call_messages
    Private mReceiptNumber As Integer ' Order number
    Private flashThread As Threading.Thread
    ''' <summary>
    ''' StopFlashing sets this to end the flash loop early, and StartFlashing clears it before each
    ''' new thread.
    ''' </summary>
    Private abortAllThreads As Boolean
    Private mOpId As Integer
    Private mCallMessageId As Integer
    ''' <summary>
    ''' Started by the constructor for status 2, by Call, or by UpdateStatus once status is above 1.
    ''' Only Discard resets it.
    ''' </summary>
    Private sw As New Stopwatch
    ''' <summary>
    ''' Set for the length of Call, Discard or Accept so that overlapping clicks are ignored.
    ''' </summary>
    Private mIsBusy As Boolean

    Public Event ClientCalled(sender As Object, e As EventArgs)

    Public Sub New(callMessage As call_messages, opId As Integer)
        InitializeComponent()

        Me.mOpId = opId
        ' Only the id is kept, and ResetDB needs it before it can load the row. If no row matches,
        ' mCallMessage stays Nothing.
        mCallMessageId = callMessage.id

        ResetDB()

        ' First throws if the client has no short-name label.
        LabelClientName.Text = mDB.GetClientLabelsByType(mCallMessage.clients_tests.client, LabData.PredefinedFieldTypes.fsShortName, -1).First.value
        mReceiptNumber = callMessage.clients_tests.receiptNumber.Value
        ' For example, receipt 1234 shows as "000001234 | " followed by the test date and time,
        ' without the year or seconds.
        LabelReceipt.Text = mReceiptNumber.ToString.PadLeft(9, "0") & " | " & FormatDateTimeSpecial(mCallMessage.clients_tests.testDate, False, False)
        LabelOperator.Text = ""

        LabelEleapsed.ForeColor = Color.FromArgb(84, 141, 212)
        LabelCallCount.Visible = False
        LabelCallCountHeader.Visible = False
        LabelLastCalled.Visible = False

        ' A message that is already called starts its timer here, so the elapsed time counts from
        ' when this control was built.
        If mCallMessage.status = 2 Then
            sw.Start()
        End If

        UpdateStatus()

        AddHandler ButtonCall.Click, AddressOf [Call]
        AddHandler ButtonDiscard.Click, AddressOf Discard
        AddHandler ButtonAccept.Click, Sub() Accept()
    End Sub

    Public Property IsLastCalled() As Boolean
        Get
            Return LabelLastCalled.Visible
        End Get
        Set(value As Boolean)
            LabelLastCalled.Visible = value
        End Set
    End Property

    Public ReadOnly Property CallMessageId As Integer
        Get
            Return mCallMessageId
        End Get
    End Property

    Public ReadOnly Property IsBusy As Boolean
        Get
            Return mIsBusy
        End Get
    End Property

    Public ReadOnly Property ClientName As String
        Get
            Return LabelClientName.Text
        End Get
    End Property

    Public ReadOnly Property ReceiptNumber As Integer
        Get
            Return mReceiptNumber
        End Get
    End Property

    ''' <summary>
    ''' Each read disposes the previous context and returns the entity from a freshly loaded one.
    ''' </summary>
    Public ReadOnly Property CallMessage As call_messages
        Get
            ResetDB()
            Return mCallMessage
        End Get
    End Property

    ''' <summary>
    ''' If the id no longer matches a row, mCallMessage keeps the entity loaded before, which
    ''' belongs to the context just disposed.
    ''' </summary>
    Private Sub ResetDB()
        If Not mDB Is Nothing Then
            mDB.Dispose()
        End If

        mDB = New LabData

        Dim query = From cm In mDB.Data.call_messages Where cm.id = mCallMessageId
                                                        Select cm
        If query.Any Then
            Me.mCallMessage = query.First
        End If
    End Sub

    Public Sub [Call]()
        If mIsBusy Then
            Return
        End If
        mIsBusy = True

        ' A failed save frees the row again; its error goes on to the caller.
        Try
            StartFlashing()
            mCallMessage.status = -1 ' Temporaly status while we grab the call index
            mCallMessage.index = 0
            ' The first save commits the temporary status with index 0. The second save writes
            ' status 1, the incremented count and the operator.
            mDB.Data.SaveChanges()

            mCallMessage.status = 1
            mCallMessage.callCount += 1
            mCallMessage.operatorId = mOpId
            mDB.Data.SaveChanges()

            IsLastCalled = True

            ' A repeated call leaves a running timer alone, so the elapsed time is not restarted.
            If Not sw.IsRunning Then
                sw.Start()
            End If

            UpdateStatus()

            ' Raised only after both saves succeed. An exception skips it.
            RaiseEvent ClientCalled(Me, New EventArgs)
        Finally
            mIsBusy = False
        End Try

    End Sub

    ''' <summary>
    ''' Any running flasher is stopped first, so each control has at most one flash thread.
    ''' </summary>
    Private Sub StartFlashing()
        StopFlashing()
        abortAllThreads = False
        flashThread = New Threading.Thread(AddressOf DoFlashing)
        flashThread.IsBackground = True
        flashThread.Name = "FlashingThread"
        flashThread.Start()
    End Sub

    ''' <summary>
    ''' The flash thread's Invoke calls block until the UI thread handles them. Pumping messages
    ''' here lets the thread reach Stopped instead of deadlocking the wait.
    ''' </summary>
    Private Sub StopFlashing()
        abortAllThreads = True
        If Not flashThread Is Nothing Then
            Do
                Application.DoEvents()
            Loop While Not flashThread Is Nothing AndAlso flashThread.ThreadState <> System.Threading.ThreadState.Stopped
            flashThread = Nothing
        End If
    End Sub

    Public Sub Close()
        StopFlashing()
        mDB.Dispose()
    End Sub

    ''' <summary>
    ''' Runs 25 ticks of 100 ms, about 2.5 s. Odd counts paint red and even counts paint the
    ''' original colour, so ticks go red at 25, original at 24, and so on, ending red at 1 before
    ''' the final restore.
    ''' </summary>
    Private Sub DoFlashing()
        ' Captured before the first change, so the restore at the end returns to it even when the
        ' loop is aborted.
        Dim originalColor As Color = Me.BackColor
        Dim flashColor As Color = Color.Red
        Dim count As Integer = 25

        Do
            Threading.Thread.Sleep(100)
            Me.Invoke(Sub()
                          If count Mod 2 = 0 Then
                              Me.BackColor = originalColor
                          Else
                              Me.BackColor = flashColor
                          End If
                      End Sub)
            count -= 1
        Loop Until abortAllThreads OrElse count <= 0

        Me.Invoke(Sub()
                      Me.BackColor = originalColor
                  End Sub)
    End Sub

    ''' <summary>
    ''' Saved at once through the current context. The operator label changes only on the next
    ''' UpdateStatus.
    ''' </summary>
    Public Sub SetOperator(o As [operator])
        Me.mCallMessage.operatorId = o.id
        mDB.Data.SaveChanges()
    End Sub

    ''' <summary>
    ''' A second discard of an already discarded message removes it through Accept(True).
    ''' </summary>
    Public Sub Discard()
        If mIsBusy Then
            Return
        End If
        mIsBusy = True

        Try
            If mCallMessage.status = 3 Then
                ' force lets Accept run while this method holds mIsBusy and stops Accept from
                ' clearing it. The Finally below clears it instead.
                Accept(True)
            Else
                mCallMessage.status = 3
                ' Puts the message after every other index. For example, a maximum of 7 gives 8.
                mCallMessage.index = mDB.Data.call_messages.Max(Function(x) x.index) + 1

                ' Zeroes the timer. UpdateStatus then starts it again because status 3 is above 1,
                ' so the elapsed time counts from the discard.
                sw.Reset()
                mDB.Data.SaveChanges()
                UpdateStatus()
            End If
        Finally
            ' Re-enables all three buttons even after Accept(True) has disabled them.
            ButtonAccept.Enabled = True
            ButtonDiscard.Enabled = True
            ButtonCall.Enabled = True
            mIsBusy = False
        End Try
    End Sub

    ''' <summary>
    ''' Disables the buttons, marks the row for removal and saves it. A failed Remove still leads to
    ''' the save loop below.
    ''' </summary>
    Public Sub Accept(Optional force As Boolean = False)
        If mIsBusy AndAlso force = False Then
            Return
        End If
        mIsBusy = True

        ButtonAccept.Enabled = False
        ButtonDiscard.Enabled = False
        ButtonCall.Enabled = False

        Try
            mDB.Data.call_messages.Remove(mCallMessage)
        Catch
            If force = False Then
                mIsBusy = False
            End If
        End Try

        ' SaveChanges is retried every 250 ms, with messages pumped between tries, up to 20 times;
        ' a save that still fails is given up and the next poll shows the row as it stands.
        For attempt As Integer = 1 To 20
            Try
                mDB.Data.SaveChanges()
            Catch ex As Exception
                Threading.Thread.Sleep(250)
                Application.DoEvents()
                Continue For
            End Try

            Exit For
        Next

        If force = False Then
            mIsBusy = False
        End If
    End Sub

    Public Sub UpdateStatus()
        ResetDB()
        LabelOperator.Text = ""

        ' Status -1 or any other value matches no case, so the previous status text stays.
        Select Case mCallMessage.status
            Case 0
                LabelClientStatus.Text = My.Resources.StdStrPending
            Case 1
                LabelClientStatus.Text = My.Resources.SrdStrCalling
            Case 2
                LabelClientStatus.Text = My.Resources.StdStrCalled
            Case 3
                LabelClientStatus.Text = My.Resources.StdStrDiscarded
        End Select

        If mCallMessage.status > 1 And Not sw.IsRunning Then
            sw.Start()
        End If

        LabelCallCount.Text = CStr(mCallMessage.callCount)

        If sw.IsRunning Then
            ' Shows the minutes and seconds parts, so 95 s shows "01:35".
            LabelEleapsed.Text = String.Format("{0:00}:{1:00}", sw.Elapsed.Minutes, sw.Elapsed.Seconds)
            ' Stored on the entity without saving. It reaches the database only if SaveChanges
            ' runs on this context before the next reload.
            mCallMessage.eleapsed = CInt(sw.ElapsedMilliseconds)

            ' Blue under 30 s, red from 30 s on.
            If sw.Elapsed.TotalSeconds < 30 Then
                LabelEleapsed.ForeColor = Color.FromArgb(84, 141, 212)
            Else
                LabelEleapsed.ForeColor = Color.Red
            End If

            ' The bold fonts are set once the timer runs and are never switched back.
            If Not LabelReceipt.Font.Bold Then
                LabelReceipt.Font = New Font(LabelReceipt.Font.FontFamily, LabelReceipt.Font.Size, FontStyle.Bold)
                LabelClientName.Font = New Font(LabelClientName.Font.FontFamily, LabelClientName.Font.Size, FontStyle.Bold)
            End If

            ButtonAccept.Enabled = True
            ButtonCall.Enabled = True
            ButtonDiscard.Enabled = True

            LabelCallCount.Visible = True
            LabelCallCountHeader.Visible = True
        Else
            ' Statuses 2 and 3 always start the timer above, so here Accept and Call end up
            ' disabled and Discard stays enabled unless the status is 0.
            LabelEleapsed.Text = "--:--"
            ButtonAccept.Enabled = (mCallMessage.status = 3)
            ButtonCall.Enabled = (mCallMessage.status = 3)
            ButtonDiscard.Enabled = (mCallMessage.status <> 0)

            LabelCallCount.Visible = False
            LabelCallCountHeader.Visible = False
        End If

        ' If the operator or its short-name label is missing, the label stays empty as cleared
        ' above.
        If mCallMessage.status > 0 Then
            Try
                LabelOperator.Text = My.Resources.StrStrOperator & ": " & mDB.GetOperatorLabelsByType(mCallMessage.operator, LabData.PredefinedFieldTypes.fsShortName, -1).First.value

            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds abbreviated weekday and month names in the current culture with the day padded to
    ''' width 2 by a space, so day 5 becomes " 5". The year is added only when includeYear is set.
    ''' </summary>
    Public Shared Function FormatDateSpecial(dt As DateTime, Optional includeYear As Boolean = False) As String
        Return String.Format("{0}, {1} {2}",
                              WeekdayName(Weekday(dt, FirstDayOfWeek.Sunday), True, FirstDayOfWeek.Sunday),
                              MonthName(dt.Month, True),
                              dt.Day.ToString.PadLeft(2, " "),
                              dt.Year.ToString.PadLeft(4, " ")) & If(includeYear, ", " & dt.Year.ToString, "")
    End Function

    ''' <summary>
    ''' Converts to a 12-hour clock: 13:07 gives "01:07 pm", 12:00 gives "12:00 pm", and hour 0
    ''' stays "00" with "am".
    ''' </summary>
    Public Shared Function FormatTimeSpecial(dt As DateTime, Optional includeSeconds As Boolean = False) As String
        Dim hour = dt.Hour
        Dim suffix = "am"
        If hour > 12 Then
            hour = hour - 12
            suffix = "pm"
        ElseIf hour = 12 Then
            suffix = "pm"
        End If

        If includeSeconds Then
            Return String.Format("{0}:{1}:{2} {3}",
                           hour.ToString.PadLeft(2, "0"),
                           dt.Minute.ToString.PadLeft(2, "0"),
                           dt.Second.ToString.PadLeft(2, "0"),
                           suffix)
        Else
            Return String.Format("{0}:{1} {2}",
                           hour.ToString.PadLeft(2, "0"),
                           dt.Minute.ToString.PadLeft(2, "0"),
                           suffix)
        End If

    End Function

    ''' <summary>
    ''' Joins the date and time parts with a single space.
    ''' </summary>
    Public Shared Function FormatDateTimeSpecial(dt As DateTime, Optional includeYear As Boolean = False, Optional includeSeconds As Boolean = False) As String
        Return FormatDateSpecial(dt, includeYear) & " " & FormatTimeSpecial(dt, includeSeconds)
    End Function
End Class
