' A user-drawn header band shows the company name with an underline, the operator name, a centred
' title, and date and time text right-aligned against the square AnalogClock1 child on the right
' edge. Load sets the paint styles, copies the parent form's caption into Title, fills the date
' and time strings and positions the clock. Start launches a background loop that refreshes those
' strings and requests repaints until Stop aborts it. The shared functions build date and time
' text from resource format strings and can also be called without a control instance.
Imports System.Threading
Public Class FormHeader

  'private members
  Private _clockThread As Thread
  Private _operatorName As String
  Private _companyName As String
  Private _title As String
  Private _formattedTime As String
  Private _formattedDate As String
  ''' <summary>
  ''' Each font takes its family name from the resources and is created once per instance; the
  ''' Disposed handler releases all the fonts, brushes and the pen.
  ''' </summary>
  Private _fontCompany As Font = New Font(GetResxString(ResxStrings.FONT_COMPANY), 13, FontStyle.Bold)
  Private _fontName As Font = New Font(GetResxString(ResxStrings.FONT_COMPANY), 9, FontStyle.Regular)
  Private _fontDateTime As Font = New Font(GetResxString(ResxStrings.FONT_ENGINEERING_2), 8, FontStyle.Regular)
  Private _fontTitle As Font = New Font(GetResxString(ResxStrings.FONT_TIME), 20, FontStyle.Regular)
  Private _textSize As Size
  ''' <summary>
  ''' Margin unit for the layout: the company name starts at half of it, the operator name at the
  ''' full value, and the time row at three times it (24 pixels).
  ''' </summary>
  Private _innerPadding As Integer = 8
  Private _textBrush As SolidBrush = New SolidBrush(Color.White)
  Private _headerBrush As SolidBrush = New SolidBrush(Color.LightGray)
  Private _separatorPen As Pen = New Pen(Color.LightGray)

  Private Sub FormHeader_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
    _textBrush.Dispose()
    _headerBrush.Dispose()
    _separatorPen.Dispose()
    _fontCompany.Dispose()
    _fontName.Dispose()
    _fontDateTime.Dispose()
    _fontTitle.Dispose()
  End Sub

  Private Sub FormHeader_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' Double buffering avoids flicker from repainting twice a second, and ResizeRedraw repaints
    ' the whole band on resize so the centred and right-aligned text moves with it.
    Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
    Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    Me.SetStyle(ControlStyles.UserPaint, True)
    Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    Me.SetStyle(ControlStyles.ResizeRedraw, True)

    ' The title is copied from the host form's caption only once, and the form must already be the
    ' parent when Load runs.
    Me.Title = Me.ParentForm.Text
    Me.Padding = New Padding(0)

    ' Filling the strings here means the first paint shows the date and time even before Start is
    ' called.
    RefreshDateAndTime()
    UpdateAnalogClock()
  End Sub
  Property Title As String
    Get
      Return _title
    End Get
    Set(value As String)
      _title = value
    End Set
  End Property

  Property CompanyName As String
    Get
      Return _companyName
    End Get
    Set(value As String)
      _companyName = value
    End Set
  End Property

  Public Sub Start()
    ' Each call creates a new background thread, which does not keep the process alive on exit.
    _clockThread = New Thread(AddressOf Refresher)
    _clockThread.IsBackground = True
    _clockThread.Start()
  End Sub

  ''' <summary>
  ''' Start must have been called first, because _clockThread is only assigned there.
  ''' </summary>
  Public Sub [Stop]()
    _clockThread.Abort()
  End Sub
  Property OperatorName As String
    Get
      Return _operatorName
    End Get
    Set(value As String)
      _operatorName = value
    End Set
  End Property
  Private Sub Refresher()
    While (True)
      RefreshDateAndTime()
      ' The strings are rebuilt and a repaint is requested every 500 ms, until the thread is
      ' aborted. The request goes through the control's own thread, as AnalogClock's does.
      If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Invalidate))
      Threading.Thread.Sleep(500)
    End While
  End Sub
  Private Sub RefreshDateAndTime()
    ' These fields are written by the refresh thread and read by Paint on the UI thread, and each
    ' is replaced as a whole string.
    _formattedDate = FormatDateSpecial(Now, True)
    _formattedTime = FormatTimeSpecial(Now, True)
  End Sub

  Public Shared Function FormatDateSpecial(dt As DateTime, Optional includeYear As Boolean = False) As String

    Dim s As String = GetResxString(ResxStrings.STRING_DATEFORMAT)
    Dim args(3) As Object

    ' Weekday and WeekdayName both use Sunday as day 1, so the number maps back to the right name.
    args(0) = DateAndTime.WeekdayName(DateAndTime.Weekday(dt), True, FirstDayOfWeek.Sunday)
    args(1) = DateAndTime.MonthName(dt.Month, True)
    ' The day is padded with spaces, so 5 becomes " 5", and the year is padded to width 4.
    args(2) = dt.Day.ToString.PadLeft(2, " ")
    args(3) = dt.Year.ToString.PadLeft(4, " ")

    Dim result As String = String.Format(s, args)

    Dim yearText As String
    Select Case includeYear
      Case False
        yearText = ""
      Case Else
        yearText = " " & GetResxString(ResxStrings.STRING_UNIT_CE) & dt.Year.ToString
    End Select
    Return result & yearText
  End Function

  ''' <summary>
  ''' Hours 0 to 11 keep the AM unit, so hour 0 gives "00". Hour 12 stays 12 with PM, and hours 13
  ''' to 23 drop by 12, so 15:07:09 gives "03", "07", "09" and PM.
  ''' </summary>
  Public Shared Function FormatTimeSpecial(dt As DateTime, Optional includeSeconds As Boolean = False) As String
    Dim displayHour = dt.Hour
    Dim displayUnit = GetResxString(ResxStrings.STRING_UNIT_TIME_AM)
    If displayHour >= 12 Then
      If displayHour > 12 Then displayHour = displayHour - 12
      displayUnit = GetResxString(ResxStrings.STRING_UNIT_TIME_PM)
    End If

    If includeSeconds Then
      Dim s As String = GetResxString(ResxStrings.STRING_TIME_FORMAT_SECONDS)
      Dim args(3) As Object
      args(0) = displayHour.ToString.PadLeft(2, "0")
      args(1) = dt.Minute.ToString.PadLeft(2, "0")
      args(2) = dt.Second.ToString.PadLeft(2, "0")
      args(3) = displayUnit
      Return String.Format(s, args)
    End If

    Return String.Format(GetResxString(ResxStrings.STRING_TIME_FORMAT), displayHour.ToString.PadLeft(2, "0"), dt.Minute.ToString.PadLeft(2, "0"), displayUnit)
  End Function

  Public Shared Function FormatDateTimeSpecial(dt As DateTime, Optional includeYear As Boolean = False, Optional includeSeconds As Boolean = False) As String
    Return FormatDateSpecial(dt, includeYear) & " " & FormatTimeSpecial(dt, includeSeconds)
  End Function

  Private Sub FormHeader_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    Dim g As Graphics = e.Graphics

    Dim displayRectangle = Me.DisplayRectangle
    displayRectangle.Width -= 1
    displayRectangle.Height -= 1

    g.Clear(Color.SteelBlue)
    g.DrawString(_companyName, _fontCompany, _textBrush, _innerPadding / 2, _innerPadding / 2)
    ' The title is measured only when the cached height is still zero, so a later change to Title
    ' is centred using the old size. The added eighth turns a measured height of 32 into 36.
    If _title <> "" Then
      If _textSize.Height = 0 Then
        Dim parent = Me.ParentForm
        If parent IsNot Nothing Then
          _textSize = TextRenderer.MeasureText(_title, _fontTitle, parent.Size)
          _textSize.Height += (_textSize.Height / 8)
        End If
      End If
    End If
    g.DrawString(_title, _fontTitle, _textBrush, (Me.Width / 2) - (_textSize.Width / 2), (Me.Height / 2) - (_textSize.Height / 2))

    ' The underline sits at half the padding plus the company font height and runs two paddings
    ' past the measured width of the company name.
    GraphicsHelpers.DrawLine(g, _separatorPen, _innerPadding / 2, (_innerPadding / 2) + _fontCompany.Height, (_innerPadding / 2) + g.MeasureString(_companyName, _fontCompany).Width + (_innerPadding * 2), (_innerPadding / 2) + _fontCompany.Height)
    g.DrawString(_operatorName, _fontName, _headerBrush, _innerPadding, _innerPadding + _fontCompany.Height + 2)

    ' The right edge becomes the clock's left, so both date lines end one padding before the
    ' clock, with the date one font height below the time.
    displayRectangle.Width = AnalogClock1.Left
    g.DrawString(_formattedTime, _fontDateTime, _headerBrush, displayRectangle.Width - _innerPadding - g.MeasureString(_formattedTime, _fontDateTime).Width, (_innerPadding * 3))

    g.DrawString(_formattedDate, _fontDateTime, _headerBrush, displayRectangle.Width - _innerPadding - g.MeasureString(_formattedDate, _fontDateTime).Width, (_innerPadding * 3) + _fontDateTime.Height)
  End Sub

  Private Sub FormHeader_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    UpdateAnalogClock()
  End Sub

  Private Sub UpdateAnalogClock()
    ' With a 300x60 band, the clock is 56x56, sits at top 2 and left 240, and leaves a 2-pixel
    ' margin above and below. Paint reads this Left value.
    Dim clockSize = Math.Min(Me.Width, Me.Height)
    AnalogClock1.Size = New Size(clockSize - 4, clockSize - 4)
    AnalogClock1.Top = 2
    AnalogClock1.Left = Me.Width - clockSize
  End Sub
End Class
