' Watches a folder for CSV files and turns each line into a client, a client test and a call
' message in the LabData database, then deletes the file. A FileSystemWatcher Created event or a
' folder error restarts a background parsing thread, which rescans every CSV in the folder; while
' the folder is missing, a one-shot timer retries StartMonitoring every 5 seconds. Two foreground
' threads run beside it: one keeps a single responsive LabCaller process alive, and one deletes
' client tests that have no call messages. The abortAllThreads flag and the waiter event stop
' these loops on close. SetupDefaults must cache operatorId and labelNameId before any parsing
' starts.
Imports LabEngine
Imports System.IO
Imports System.Threading
Public Class FormMain

  ''' <summary>
  ''' Relative path, so StreamWriter resolves it against the process's current directory rather than
  ''' the application folder.
  ''' </summary>
  Public Shared ReadOnly LogFileName As String = "LabAutoAdmission.log"
  ''' <summary>
  ''' Records which step the parsing thread is in, so HandleMonitoringFolderError can name it in the
  ''' log.
  ''' </summary>
  Private Enum FolderActions
    Unknown
    ListCSVFiles
    ReadCSVFile
    DeleteCSVFile
  End Enum
  ''' <summary>
  ''' Each name is written in brackets on the log line; ERRN also brings up the log viewer.
  ''' </summary>
  Enum LogEntryTypes
    INFO
    WARN
    ERRN
  End Enum

  'IO Decaration
  Private folderAction As FolderActions = FolderActions.Unknown
  Private fw As IO.FileSystemWatcher
  Private settings As MainSettings

  'Form Level Refences
  Private frmLogWindow As FormLogViewer

  'Database
  Private labelNameId As Integer = -1
  Private operatorId As Integer = -1
  ''' <summary>
  ''' Label ids copied from the first client; AddNewClient gives each new client one clients_labels
  ''' row per id.
  ''' </summary>
  Private clientsLabels As List(Of Integer)

  'Threading - Parser
  Private parsingThread As Thread
  ''' <summary>
  ''' Lets FormClosing cut the sanitation thread's 30-minute wait short.
  ''' </summary>
  Private waiter As AutoResetEvent
  ''' <summary>
  ''' Set by StopParsingThread and cleared by StartParsingThread; the parsing loop checks it between
  ''' files, and the sanitation loop between items and passes.
  ''' </summary>
  Private abortAllThreads As Boolean

  ''' <summary>
  ''' One-shot timer that calls StartMonitoring again while the monitoring folder does not exist.
  ''' </summary>
  Private tmr As Threading.Timer
  Private monitorLabCallerThread As Thread

  Private sanitationThread As Thread

  ''' <summary>
  ''' Settings and culture are set before InitializeComponent, so the designer's resources load in
  ''' the chosen UI culture; with no settings, FormMain_Load exits the application.
  ''' </summary>
  Public Sub New()

    settings = MainSettings.Load(Path.Combine(My.Application.Info.DirectoryPath, "settings.dat"))
    If settings Is Nothing Then
      If My.Application.SplashScreen IsNot Nothing Then
        My.Application.SplashScreen.Hide()
      End If
      MsgBox("Please run LabSetup!", MsgBoxStyle.Critical)
    Else
      ' Only "Spanish" changes the cultures; any other value keeps the system defaults.
      Select Case settings.Language
        Case "Spanish"
          My.Application.ChangeCulture("es-DO")
          My.Application.ChangeUICulture("es")
      End Select
    End If

    InitializeComponent()

  End Sub

  Private Sub FormMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    If frmLogWindow IsNot Nothing Then
      frmLogWindow.Close()
    End If

    ' Waits for the parsing thread and sets abortAllThreads, which the sanitation loop checks once
    ' waiter wakes it.
    StopParsingThread()
    Log(LogEntryTypes.WARN, "Terminating...")
    If waiter IsNot Nothing Then
      waiter.Set()
    End If
    While sanitationThread IsNot Nothing AndAlso sanitationThread.ThreadState = ThreadState.Running
      Application.DoEvents()
    End While

    ' The LabCaller monitor loop never ends by itself and is a foreground thread, so it is
    ' aborted; any exception from Abort is ignored.
    If monitorLabCallerThread IsNot Nothing Then
      Try
        monitorLabCallerThread.Abort()
      Catch ex As Exception

      End Try
    End If

  End Sub

  Private Sub FormMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    If settings Is Nothing Then
      ' Exits once Load has returned: Mono still shows the minimized form after Load.
      BeginInvoke(New MethodInvoker(AddressOf Application.Exit))
      Return
    End If

    ' SelectMonitoringFolder takes no arguments; VB's relaxed delegates let it handle Click.
    AddHandler ButtonBrowse.Click, AddressOf SelectMonitoringFolder
    TextBoxMonitorFolder.Text = settings.MonitoringFolder
    ' When the folder is missing, this logs an error and schedules a retry; the dialog below only
    ' fills the text box, and ButtonSave must still save it.
    StartMonitoring()

    If Not Directory.Exists(settings.MonitoringFolder) Then
      SelectMonitoringFolder()
      WindowState = FormWindowState.Normal
    Else
      ' Runs hidden from the tray icon while the folder is valid.
      Me.Hide()
    End If

    ' Created before the sanitation thread starts, because that loop waits on it.
    waiter = New AutoResetEvent(False)
    sanitationThread = New Thread(AddressOf SanitationLoop)
    sanitationThread.Start()
    monitorLabCallerThread = New Thread(AddressOf MonitorLabCallerLoop)
    monitorLabCallerThread.Start()

  End Sub

  ''' <summary>
  ''' Every 5 seconds it starts LabCaller.exe when no process of that name exists. If exactly one
  ''' exists and is not responding, it kills it, waits 250 ms and starts a new one. With two or more
  ''' it does nothing.
  ''' </summary>
  Private Sub MonitorLabCallerLoop()

    Do

      Dim labCaller As Diagnostics.Process() = Diagnostics.Process.GetProcessesByName("LabCaller")
      If labCaller.Length = 0 Then
        Diagnostics.Process.Start(Path.Combine(My.Application.Info.DirectoryPath, "LabCaller.exe"))
        Log(LogEntryTypes.INFO, "Staring LabCaller")
      ElseIf labCaller.Length = 1 Then
        If Not labCaller(0).Responding Then
          Log(LogEntryTypes.ERRN, "LabCaller has crashed! Killing current process.")
          labCaller(0).Kill()
          Thread.Sleep(250)
          Log(LogEntryTypes.INFO, "Re-staring LabCaller")
          Diagnostics.Process.Start(Path.Combine(My.Application.Info.DirectoryPath, "LabCaller.exe"))
        End If
      End If
      ' Releases the Process handles fetched on this pass before sleeping.
      For i As Integer = 0 To labCaller.Length - 1
        labCaller(i).Dispose()
      Next
      labCaller = Nothing

      Thread.Sleep(5000)

    Loop

  End Sub

  ''' <summary>
  ''' Each pass opens a fresh LabData and treats client tests with no call messages as orphans. It
  ''' removes their results, tests, form data and forms before the client test itself, children
  ''' first. A failed connection ends the loop for good.
  ''' </summary>
  Private Sub SanitationLoop()

    Dim db As LabData = Nothing
    Do
      Log(LogEntryTypes.INFO, "Sanitizing")
      Try
        db = New LabData()
      Catch ex As Exception
        Log(LogEntryTypes.ERRN, "Unable to connect to database: " & ex.Message)
        Exit Do
      End Try

      Dim orphanedClientsTests As List(Of clients_tests) = db.Data.clients_tests.Where(Function(ct) ct.call_messages.Count = 0).ToList
      Dim orphanedClientsTestsCount = orphanedClientsTests.Count
      If orphanedClientsTestsCount > 0 Then
        Dim i As Integer = 1
        ' For Each still runs the body on this thread, one item at a time, so i counts items in
        ' sequence even though the order of items is not fixed.
        For Each ct In orphanedClientsTests.AsParallel
          ' Example: item 50 of 200 logs "[50/200 (25.00%)]".
          Log(LogEntryTypes.INFO, String.Format("Deleting orphaned Client Test Id: {0} [{1}/{2} ({3:F2}%)]", ct.id, i, orphanedClientsTestsCount, i / orphanedClientsTestsCount * 100))

          For Each t In db.Data.tests.Where(Function(k) k.clientTestId = ct.id).ToList
            For Each r As result In db.Data.results.Where(Function(k) k.testId = t.id).ToList
              db.Data.results.Remove(r)
            Next
            db.Data.tests.Remove(t)
          Next
          For Each tf In db.Data.tests_forms.Where(Function(k) k.clientTestId = ct.id).ToList
            For Each tfd In db.Data.tests_forms_data.Where(Function(k) k.testFormId = tf.id).ToList
              db.Data.tests_forms_data.Remove(tfd)
            Next
            db.Data.tests_forms.Remove(tf)
          Next

          db.Data.clients_tests.Remove(ct)
          ' Flushes pending removals at every 100th item (i = 100, 200, …) and pauses 250 ms
          ' before going on.
          If (i Mod 100) = 0 Then
            db.Data.SaveChanges()
            Thread.Sleep(250)
          End If
          i += 1
          If abortAllThreads Then
            Exit For
          End If
        Next
        Try
          db.Data.SaveChanges()
          ' i is incremented after each removal, so i - 1 is the number removed, also when the
          ' abort flag ends the loop early.
          Log(LogEntryTypes.INFO, String.Format("{0} Unused Clients Tests Records Removed", (i - 1).ToString("N0")))
        Catch
          Log(LogEntryTypes.WARN, "Unable to perform Sanitation. Will try again later...")
        End Try
      End If

      Try
        db.Dispose()
      Catch ex As Exception
        Log(LogEntryTypes.ERRN, "Error disposing Database Context: " & ex.Message)
      End Try

      If abortAllThreads Then
        Exit Do
      End If
      ' 30 * 60 * 1000 = 1,800,000 ms, so the next pass runs 30 minutes later unless FormClosing
      ' sets waiter first.
      waiter.WaitOne(30 * 60 * 1000)
      If abortAllThreads Then
        Exit Do
      End If

    Loop

  End Sub

  ''' <summary>
  ''' Writes settings.dat next to the executable; StartMonitoring reads settings.MonitoringFolder,
  ''' so ButtonSave calls this first.
  ''' </summary>
  Private Sub SaveSettings()

    settings.MonitoringFolder = TextBoxMonitorFolder.Text
    settings.Save(Path.Combine(My.Application.Info.DirectoryPath, "settings.dat"))

  End Sub

  ''' <summary>
  ''' Only updates the text box; nothing is saved or monitored until ButtonSave is clicked.
  ''' </summary>
  Private Sub SelectMonitoringFolder()

    Using fbd As New FolderBrowserDialog
      fbd.Description = "Select the folder to monitor"
      fbd.SelectedPath = TextBoxMonitorFolder.Text
      If fbd.ShowDialog(Me) = DialogResult.OK Then
        Log(LogEntryTypes.WARN, "Monitor Folder Changed: '" & fbd.SelectedPath)
        TextBoxMonitorFolder.Text = fbd.SelectedPath
      End If
    End Using

  End Sub

  ''' <summary>
  ''' Disposes the previous watcher and timer, so repeated calls from the timer or the error handler
  ''' leave one of each. With a valid folder, it also starts a parse at once to pick up CSVs that
  ''' already exist.
  ''' </summary>
  Private Sub StartMonitoring()

    If fw IsNot Nothing Then
      fw.Dispose()
    End If
    If tmr IsNot Nothing Then
      tmr.Dispose()
    End If

    If Directory.Exists(settings.MonitoringFolder) Then
      fw = New IO.FileSystemWatcher(settings.MonitoringFolder, "*.csv")
      fw.EnableRaisingEvents = True
      AddHandler fw.Created, AddressOf HandleFileCreated
      AddHandler fw.Error, AddressOf HandleMonitoringFolderError
      LogRotate()
      Log(LogEntryTypes.INFO, "Starting Monitor")

      StartParsingThread()
    Else
      ' May run on the timer's thread, so the window change is marshalled to the UI thread.
      Invoke(New MethodInvoker(Sub() WindowState = FormWindowState.Normal))
      Log(LogEntryTypes.ERRN, "Monitor Folder Not Found: " & If(settings.MonitoringFolder = "", "<NOT SET>", settings.MonitoringFolder))
      ' A due time of 5000 with an Infinite period fires once; each failed attempt schedules the
      ' next one.
      tmr = New Threading.Timer(New TimerCallback(AddressOf StartMonitoring), Nothing, 5000, Threading.Timeout.Infinite)
    End If

  End Sub

  ''' <summary>
  ''' Rebuilds the watcher after any watcher error; through StartParsingThread, this also rescans
  ''' the folder.
  ''' </summary>
  Private Sub HandleMonitoringFolderError(sender As Object, e As System.IO.ErrorEventArgs)

    Log(LogEntryTypes.ERRN, String.Format("Monitoring Folder Error: {0} [{1}]", e.GetException.Message, folderAction.ToString))
    StartMonitoring()

  End Sub

  Private Sub HandleFileCreated(sender As Object, e As System.IO.FileSystemEventArgs)

    If e.ChangeType = WatcherChangeTypes.Created Then
      ' Stops any running parse and starts a new one; that one lists every CSV in the folder, so
      ' files that arrive during a parse are still picked up.
      StartParsingThread()
    End If

  End Sub

  ''' <summary>
  ''' Returns at once when both ids are already cached, so the database is queried only until both
  ''' are found. operatorId comes from the first operator. labelNameId and clientsLabels come from
  ''' the first name-type client label and the first client; without them, both stay -1 or Nothing.
  ''' </summary>
  Private Sub SetupDefaults()

    If operatorId <> -1 AndAlso labelNameId <> -1 Then
      Exit Sub
    End If

    Dim db As LabData = Nothing
    Try
      db = New LabData()
    Catch ex As Exception
      Log(LogEntryTypes.ERRN, "Unable to connect to database: " & ex.Message)
      Exit Sub
    End Try

    If db.Data.operators.Count = 0 Then
      Log(LogEntryTypes.ERRN, "No valid Operators found. Exiting...")
      Exit Sub
    Else
      operatorId = db.Data.operators.First.id
    End If

    Dim clientLabels = db.GetClientsLabelsByLabelType(LabData.PredefinedFieldTypes.NameText)
    ' A client's name label means there is a first client to take the label ids from.
    If clientLabels.Count > 0 Then
      labelNameId = clientLabels.First.labelId
      clientsLabels = (From kv In db.Data.clients.First.clients_labels Select kv.labelId).ToList
    End If

    db.Dispose()

  End Sub

  Private Sub LogRotate()

  End Sub

  ''' <summary>
  ''' Keeps only the digit characters, e.g. "R-00123a" gives "00123"; with no digits it returns "",
  ''' which Integer.TryParse then rejects.
  ''' </summary>
  Private Function RemoveAlpha(ByVal value As String) As String

    Dim result As String = ""
    For i = 0 To value.Length - 1
      If Char.IsDigit(value(i)) Then
        result &= value(i)
      End If
    Next
    Return result

  End Function

  ''' <summary>
  ''' The new thread is a background thread, so it does not keep the process alive on exit.
  ''' </summary>
  Private Sub StartParsingThread()

    SetupDefaults()

    If operatorId = -1 Then
      Exit Sub
    End If
    If labelNameId = -1 Then
      Exit Sub
    End If

    StopParsingThread()

    ' Cleared only after the old thread has stopped, so the old thread sees the abort request
    ' first.
    abortAllThreads = False

    Log(LogEntryTypes.INFO, "Starting Parsing Thread")
    parsingThread = New Thread(AddressOf ParseCSVFiles)
    parsingThread.IsBackground = True
    parsingThread.Name = "ParseCSVFiles"
    parsingThread.Start()

  End Sub

  ''' <summary>
  ''' Sets the flag, then pumps messages on the calling thread until the parsing thread reaches
  ''' Stopped. The pumping lets the parsing thread's Invoke calls from Log (on ERRN) complete while
  ''' this waits; the thread stops only after finishing its current file.
  ''' </summary>
  Private Sub StopParsingThread()

    abortAllThreads = True
    If tmr IsNot Nothing Then
      tmr.Dispose()
    End If
    If parsingThread IsNot Nothing Then
      Log(LogEntryTypes.INFO, "Stopping Parsing Thread")
      Do
        Application.DoEvents()
      Loop While parsingThread IsNot Nothing AndAlso parsingThread.ThreadState <> Threading.ThreadState.Stopped
      parsingThread = Nothing
    End If

  End Sub

  ''' <summary>
  ''' Parses each CSV line. fields(0) gives the receipt number after the non-digits are removed, and
  ''' fields(1) gives the client name. A client is matched by its name label, case-insensitively, or
  ''' created; then a client test and a call message are added, and changes are saved once per line.
  ''' </summary>
  Private Sub ParseCSVFiles()

    folderAction = FolderActions.Unknown
    Log(LogEntryTypes.INFO, "Parsing CSV Files")

    Dim csvFiles As FileInfo() = Nothing
    Try
      folderAction = FolderActions.ListCSVFiles
      Dim di As New IO.DirectoryInfo(settings.MonitoringFolder)
      csvFiles = di.GetFiles("*.csv")
    Catch ex As Exception
      Log(LogEntryTypes.ERRN, "Error getting list of files: " & ex.Message)
      Exit Sub
    End Try

    ' An empty folder returns before a database connection is opened.
    If csvFiles.Count = 0 Then
      Exit Sub
    End If

    Dim db As LabData = Nothing
    Dim fields As New List(Of String)
    Try
      db = New LabData()
    Catch ex As Exception
      Log(LogEntryTypes.ERRN, "Unable to connect to database: " & ex.Message)
      Exit Sub
    End Try

    For Each csvFile In csvFiles

      If abortAllThreads Then
        Log(LogEntryTypes.WARN, "Aborting...")
        Exit For
      End If

      Log(LogEntryTypes.INFO, "Parsing: " & csvFile.Name)
      If Not csvFile.Exists Then
        Log(LogEntryTypes.ERRN, "File unexpectedly deleted")
        Continue For
      End If
      Dim lines As String()
      Try
        folderAction = FolderActions.ReadCSVFile
        lines = IO.File.ReadAllLines(csvFile.FullName)
      Catch ex As Exception
        Log(LogEntryTypes.ERRN, "Unable to Parse '" & csvFile.Name & "': " & ex.Message)
        Continue For
      End Try

      For Each line In lines

        ' Change detection is off while a line's entities are added and back on before
        ' SaveChanges. A Continue For below skips that save, so what the line already added stays
        ' in the context and is saved with a later line.
        db.Data.Configuration.AutoDetectChangesEnabled = False

        fields = ParseLine(line)
        ' At least three fields are required, although only the first two are read.
        If fields.Count >= 3 Then

          Dim ct As clients_tests
          Dim c As client = Nothing

          Dim receiptNumber As Integer
          If Not Integer.TryParse(RemoveAlpha(fields(0)), receiptNumber) Then
            Log(LogEntryTypes.ERRN, "Unable to parse Receipt Number: '" & fields(0) & "'")
            Continue For
          End If
          Dim clientName As String = fields(1).Trim

          ' Loads every client and compares names in lowercase; the first match wins.
          For Each kclient As client In db.Data.clients.ToList
            If db.GetFirstClientLabelValueByType(kclient, LabData.PredefinedFieldTypes.NameText, labelNameId).ToLower = clientName.ToLower Then
              c = kclient
              Exit For
            End If
          Next
          If c Is Nothing Then
            Try
              Log(LogEntryTypes.INFO, "Creating new User: '" & clientName & "'")
              c = AddNewClient(db, clientName)
            Catch ex As Exception
              Log(LogEntryTypes.ERRN, "Error creating new User: '" & clientName & "': " & ex.Message)
              Continue For
            End Try
          Else
            Log(LogEntryTypes.INFO, "User already exists: '" & clientName & "'")
          End If

          Try
            Log(LogEntryTypes.INFO, "Creating new Client Test: '" & receiptNumber.ToString & "'")
            ct = CreateClientTest(db, c, receiptNumber)
          Catch ex As Exception
            Log(LogEntryTypes.ERRN, "Error creating new Client Test: '" & receiptNumber.ToString & "'")
            Continue For
          End Try

          Try
            Log(LogEntryTypes.INFO, "Creating new Call Message for: '" & clientName & "'")
            CreateCallMessage(db, ct)
          Catch ex As Exception
            Log(LogEntryTypes.ERRN, "Error creating new Call Message for: '" & clientName & "'")
            Continue For
          End Try

        Else
          ' A blank line parses to one empty field and is reported here.
          Log(LogEntryTypes.ERRN, "Invalid parameter count at line: '" & line & "'")
        End If

        db.Data.Configuration.AutoDetectChangesEnabled = True
        Try
          db.Data.SaveChanges()
        Catch ex As Exception
          Log(LogEntryTypes.ERRN, "Error saving line: '" & line & "': " & ex.Message)
        End Try

      Next

      Try
        folderAction = FolderActions.DeleteCSVFile
        ' The file is deleted even if some of its lines failed, so those lines are not retried.
        IO.File.Delete(csvFile.FullName)
      Catch ex As Exception
        Log(LogEntryTypes.ERRN, "Error deleting file: '" & csvFile.Name & "'")
      End Try
      Thread.Sleep(10)

    Next

    Try
      db.Dispose()
    Catch ex As Exception
      Log(LogEntryTypes.ERRN, "Error disposing Database Context: " & ex.Message)
    End Try

  End Sub

  ''' <summary>
  ''' Adds a client with a new GUID and one label row per id in clientsLabels. The row for
  ''' labelNameId holds the name, and every other row holds "". The fallback lookup uses Single,
  ''' which throws unless exactly one name-type label exists.
  ''' </summary>
  Private Function AddNewClient(db As LabData, clientName As String) As client

    If labelNameId = -1 Then
      labelNameId = db.GetLabelsByType(LabData.PredefinedFieldTypes.NameText).Single.id
    End If

    Dim result As New client()
    result.guid = Guid.NewGuid.ToString()
    db.Data.clients.Add(result)
    For Each labelId In clientsLabels
      Dim cl As New clients_labels()
      cl.labelId = labelId
      cl.clientId = result.id
      cl.value = If(labelNameId = labelId, clientName, "")
      result.clients_labels.Add(cl)
    Next

    Return result

  End Function

  ''' <summary>
  ''' Splits on commas; a backslash right before a comma escapes it and is dropped. Example:
  ''' "12,Smith\, John,X" gives "12", "Smith, John", "X". A trailing comma adds no empty field. Any
  ''' exception is logged, and the fields collected so far are returned.
  ''' </summary>
  Private Function ParseLine(ByVal line As String) As List(Of String)

    Dim pos As Integer = 0
    Dim start As Integer = 0
    Dim result As New List(Of String)
    Dim s As String

    Try
      Do
        pos = line.IndexOf(",", pos)
        ' Steps past an escaped comma and searches again from the next character.
        If pos > 0 AndAlso line(pos - 1) = "\" Then
          pos += 1
          Continue Do
        End If
        ' No further comma: the last field runs to the end of the line.
        If pos = -1 Then
          pos = line.Length
        End If
        s = line.Substring(start, pos - start)
        start = pos + 1
        Do
          Dim p As Integer = s.IndexOf("\")
          ' Stops at the first backslash that is not followed by a comma; a backslash at the very
          ' end throws and is caught below.
          If p = -1 OrElse s(p + 1) <> "," Then
            Exit Do
          End If
          s = s.Substring(0, p) & s.Substring(p + 1)
        Loop
        result.Add(s)
        pos += 1
        If pos >= line.Length Then
          Exit Do
        End If
      Loop

    Catch ex As Exception
      Log(LogEntryTypes.ERRN, "Unable to parse line '" & line & "': " & ex.Message)
    End Try

    Return result

  End Function

  ''' <summary>
  ''' Added only to the context; the caller's SaveChanges stores it. Its existence keeps the client
  ''' test out of the sanitation loop's orphan set.
  ''' </summary>
  Private Sub CreateCallMessage(db As LabData, clientTest As clients_tests)

    Dim result As New call_messages()

    result.callCount = 0
    result.clients_tests = clientTest
    result.operatorId = operatorId
    result.eleapsed = 0
    result.index = 0
    result.status = 0
    db.Data.call_messages.Add(result)

  End Sub

  ''' <summary>
  ''' The receipt number comes from the CSV; the date is the current local time, and the text fields
  ''' start empty.
  ''' </summary>
  Private Function CreateClientTest(db As LabData, client As client, receiptNumber As Integer) As clients_tests

    Dim result As New clients_tests()

    result.client = client
    result.operatorId = operatorId
    result.testDate = Now
    result.doctorName = ""
    result.record = ""
    result.notes = ""
    result.receiptNumber = receiptNumber
    result.state = False
    db.Data.clients_tests.Add(result)

    Return result

  End Function

  Private Sub ButtonSave_Click(sender As Object, e As System.EventArgs) Handles ButtonSave.Click

    SaveSettings()
    ' Rebuilds the watcher for the folder just saved and rescans it.
    StartMonitoring()
    Me.Hide()

  End Sub

  ''' <summary>
  ''' While the log viewer is open, writes are serialised on its LockObj; otherwise they run
  ''' unlocked.
  ''' </summary>
  Public Sub Log(entryType As LogEntryTypes, message As String)

    If frmLogWindow IsNot Nothing Then
      SyncLock frmLogWindow.LockObj
        WriteToLog(entryType, message)
      End SyncLock
    Else
      WriteToLog(entryType, message)
    End If

  End Sub

  ''' <summary>
  ''' Tries up to 10 times, 1 second apart, when opening or writing the file throws. An exception
  ''' from the Invoke also lands in the catch, so the line is written again on the next try.
  ''' </summary>
  Private Sub WriteToLog(entryType As LogEntryTypes, message As String)

    For i As Integer = 0 To 9
      Try
        Using sw As New StreamWriter(LogFileName, True)
          sw.WriteLine("{0} {1}: [{2}] {3}", Now.ToShortDateString(), Now.ToShortTimeString(), entryType.ToString, message)
        End Using
        If entryType = LogEntryTypes.ERRN Then
          Invoke(New MethodInvoker(Sub()
                                     ShowLogWindow()
                                     frmLogWindow.CheckBoxAutoRefresh.Checked = False
                                     ' Centres the viewer horizontally at the bottom of the
                                     ' primary work area, e.g. 1920 wide and a 600-wide window
                                     ' gives X = 960 - 300 = 660.
                                     frmLogWindow.Location = New Point(Screen.PrimaryScreen.WorkingArea.Width \ 2 - frmLogWindow.Width \ 2, Screen.PrimaryScreen.WorkingArea.Height - frmLogWindow.Height)
                                     frmLogWindow.WindowState = FormWindowState.Minimized
                                   End Sub))
        End If
      Catch ex As Exception
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)
        Continue For
      End Try
      Exit For
    Next

  End Sub

  Private Sub NotifyIconLauncher_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIconLauncher.MouseDoubleClick

    Me.Show()
    Me.WindowState = FormWindowState.Normal

  End Sub

  Private Sub SetMonitoringFolderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SetMonitoringFolderToolStripMenuItem.Click

    Me.Show()
    Me.WindowState = FormWindowState.Normal

  End Sub

  Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click

    ' Triggers FormMain_FormClosing, which stops the threads.
    Me.Close()

  End Sub

  Private Sub ViewLogToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewLogToolStripMenuItem.Click

    ShowLogWindow()

  End Sub

  ''' <summary>
  ''' Creates the viewer only once; its FormClosing handler clears the reference, so Log stops
  ''' locking and a later call opens a new one.
  ''' </summary>
  Private Sub ShowLogWindow()

    If frmLogWindow Is Nothing Then
      frmLogWindow = New FormLogViewer()
      frmLogWindow.SetParentForm(Me)
      frmLogWindow.Show(Me)
      AddHandler frmLogWindow.FormClosing, Sub()
                                             frmLogWindow = Nothing
                                           End Sub

    End If

  End Sub

End Class
