' Paints an analog clock control from the local time on every Paint event. On Load the control
' switches to double-buffered user painting with a transparent background. It also starts a
' background thread that asks for a repaint every half second until the control is disposed. The
' Paint handler passes a rectangle one pixel smaller to DrawClock, which fits a square face into
' it and draws, in order: face, hour hand, minute hand, optional centre dot, second hand, hour
' marks or numerals, and border. DrawNeedle draws each hand in the selected style. The appearance
' properties only store values, so a change shows at the next half-second repaint.
Imports System.Drawing.Drawing2D

''' <summary>
''' Represents an analog clock.
''' </summary>
Public Class AnalogClock
    Private Const DEGREES_TO_RADIANS As Double = Math.PI / 180.0#
    Private Const RADIANS_TO_DEGREES As Double = 180.0 / Math.PI
    ''' <summary>
    ''' One hour on the dial is 30 degrees (pi/6 radians), so twelve hours make a full turn.
    ''' </summary>
    Private Const HOUR_RADIANS As Double = Math.PI / 6.0#
    ''' <summary>
    ''' One minute or second is 6 degrees (pi/30 radians), so sixty of them make a full turn.
    ''' </summary>
    Private Const MINUTE_RADIANS As Double = Math.PI / 30.0#
    Private Const SECOND_RADIANS As Double = Math.PI / 30.0#

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub AnalogClock_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' AllPaintingInWmPaint together with OptimizedDoubleBuffer keeps the repeated timer
        ' repaints from flickering. SupportsTransparentBackColor must be set before BackColor is
        ' made Transparent below, or WinForms rejects the transparent colour.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.Opaque, False)
        BackColor = Color.Transparent

        ' The thread is created in Load rather than in the constructor, so repaint requests begin
        ' only once the control is loading.
        mobjClockUpdater = New Threading.Thread(AddressOf ClockUpdaterEngine)
        ' A background thread does not keep the process alive, so closing the app does not wait on
        ' this loop, which ends once the control is disposed.
        mobjClockUpdater.IsBackground = True
        mobjClockUpdater.Start()
    End Sub

    Private mobjClockUpdater As Threading.Thread


    ''' <summary>
    ''' IsDisposed is tested only after each sleep, so the loop always runs at least once and may
    ''' run up to half a second past disposal.
    ''' </summary>
    Private Sub ClockUpdaterEngine()
        Do
            ' Asks for a repaint twice a second, so the second hand is at most about half a second
            ' behind the clock. The repaint is asked for on the control's own thread.
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Invalidate))
            Threading.Thread.Sleep(500)
        Loop Until IsDisposed

    End Sub

#Region "Properties"
    ''' <summary>
    ''' Pairs index by index with marrRomanNumerals, in descending order. The subtractive pairs such
    ''' as 900 and 4 are included so that greedy subtraction gives the standard form.
    ''' </summary>
    Private marrRomanValues() As Integer = {
        1000, 900,  500, 400,
         100,  90,   50,  40,
          10,   9,    5,   4,
           1
    }
    Private marrRomanNumerals() As String = {
        "M", "CM", "D", "CD",
        "C", "XC", "L", "XL",
        "X", "IX", "V", "IV",
        "I"
    }

    Private mobjClockBorderColor As Color = Color.DarkSlateGray
    Private mobjClockBackGroundColor As Color = Color.SlateBlue
    Private mobjHoursNeedleColor As Color = Color.White
    Private mobjMinutesNeedleColor As Color = Color.White
    Private mobjSecondsNeedleColor As Color = Color.Gainsboro
    Private mobjHoursTicksColor As Color = Color.WhiteSmoke

    ''' <summary>
    ''' Needle widths are in pixels and, unlike the lengths, are not clamped.
    ''' </summary>
    Private mdblHoursNeedleWidth As Double = 5
    ''' <summary>
    ''' Needle lengths are fractions of the face radius (objCenter.Y); their setters clamp them to
    ''' the range 0 to 1.
    ''' </summary>
    Private mdblHoursNeedleLength As Double = 0.65
    Private mdblMinutesNeedleWidth As Double = 4
    Private mdblMinutesNeedleLength As Double = 0.75
    Private mdblSecondsNeedleWidth As Double = 2
    Private mdblSecondsNeedleLength As Double = 0.9

    ''' <summary>
    ''' Distance in pixels inward from the rim at which hour marks and numerals are centred.
    ''' </summary>
    Private mdblTicksOffset As Double = 4
    Private mdblCenterSize As Double = 5

    Private mobjNeedleStyle As NeedleStyles = NeedleStyles.Rectangular ' default

    ''' <summary>
    ''' Both flags start as False, so by default small dots mark the hours and no centre dot is
    ''' drawn.
    ''' </summary>
    Private mbolDrawCenter As Boolean
    Private mbolDrawHours As Boolean


    Public Enum NeedleStyles
        Triangular
        Rectangular
        Straight
    End Enum

    Public Property CenterSize As Double
        Get
            Return mdblCenterSize
        End Get
        Set(value As Double)
            mdblCenterSize = value
        End Set
    End Property
    Public Property TicksOffset As Double
        Get
            Return mdblTicksOffset
        End Get
        Set(value As Double)
            mdblTicksOffset = value
        End Set
    End Property

    Public Property DrawHours As Boolean
        Get
            Return mbolDrawHours
        End Get
        Set(value As Boolean)
            mbolDrawHours = value
        End Set
    End Property

    Public Property DrawCenter As Boolean
        Get
            Return mbolDrawCenter
        End Get
        Set(value As Boolean)
            mbolDrawCenter = value
        End Set
    End Property

    Public Property HoursNeedleWidth As Double
        Get
            Return mdblHoursNeedleWidth
        End Get
        Set(value As Double)
            mdblHoursNeedleWidth = value
        End Set
    End Property

    Public Property HoursNeedleLength As Double
        Get
            Return mdblHoursNeedleLength
        End Get
        Set(value As Double)
            ' Clamping keeps the hand inside the face; for example, setting 1.5 stores 1, which is
            ' exactly the radius.
            If value < 0 Then value = 0
            If value > 1 Then value = 1
            mdblHoursNeedleLength = value
        End Set
    End Property

    Public Property MinutesNeedleWidth As Double
        Get
            Return mdblMinutesNeedleWidth
        End Get
        Set(value As Double)
            mdblMinutesNeedleWidth = value
        End Set
    End Property

    Public Property MinutesNeedleLength As Double
        Get
            Return mdblMinutesNeedleLength
        End Get
        Set(value As Double)
            If value < 0 Then value = 0
            If value > 1 Then value = 1
            mdblMinutesNeedleLength = value
        End Set
    End Property

    Public Property SecondsNeedleWidth As Double
        Get
            Return mdblSecondsNeedleWidth
        End Get
        Set(value As Double)
            mdblSecondsNeedleWidth = value
        End Set
    End Property

    Public Property SecondsNeedleLength As Double
        Get
            Return mdblSecondsNeedleLength
        End Get
        Set(value As Double)
            If value < 0 Then value = 0
            If value > 1 Then value = 1
            mdblSecondsNeedleLength = value
        End Set
    End Property

    Public Property NeedleStyle As NeedleStyles
        Get
            Return mobjNeedleStyle
        End Get
        Set(value As NeedleStyles)
            mobjNeedleStyle = value
        End Set
    End Property

    Public Property ClockBorderColor As Color
        Get
            Return mobjClockBorderColor
        End Get
        Set(value As Color)
            mobjClockBorderColor = value
        End Set
    End Property

    Public Property ClockBackGroundColor As Color
        Get
            Return mobjClockBackGroundColor
        End Get
        Set(value As Color)
            mobjClockBackGroundColor = value
        End Set
    End Property

    Public Property HoursNeedleColor As Color
        Get
            Return mobjHoursNeedleColor
        End Get
        Set(value As Color)
            mobjHoursNeedleColor = value
        End Set
    End Property

    Public Property MinutesNeedleColor As Color
        Get
            Return mobjMinutesNeedleColor
        End Get
        Set(value As Color)
            mobjMinutesNeedleColor = value
        End Set
    End Property

    Public Property SecondsNeedleColor As Color
        Get
            Return mobjSecondsNeedleColor
        End Get
        Set(value As Color)
            mobjSecondsNeedleColor = value
        End Set
    End Property

    Public Property HoursTicksColor As Color
        Get
            Return mobjHoursTicksColor
        End Get
        Set(value As Color)
            mobjHoursTicksColor = value
        End Set
    End Property



    Private mbolUseRomanNumerals As Boolean
    Public Property UseRomanNumerals As Boolean
        Get
            Return mbolUseRomanNumerals
        End Get
        Set(value As Boolean)
            mbolUseRomanNumerals = value
        End Set
    End Property


#End Region


#Region "Methods"

    ''' <summary>
    ''' Greedy conversion: for each value from largest to smallest, it subtracts and appends the
    ''' matching numeral while the value still fits. For example, 12 gives X, then I, then I, which
    ''' is XII, and 9 gives IX directly. Out-of-range input returns a text marker instead of a
    ''' numeral, and zero returns N. The clock itself only passes 1 to 12.
    ''' </summary>
    Private Function ConvertToRoman(ByVal intNumber As Integer) As String
        If intNumber < 0 OrElse intNumber > 3999 Then Return "SizeParameterOutOfRange"
        If intNumber = 0 Then Return "N"


        Dim sbResult As New System.Text.StringBuilder

        For i As Integer = 0 To marrRomanValues.Length - 1
            While intNumber >= marrRomanValues(i)
                intNumber -= marrRomanValues(i)
                sbResult.Append(marrRomanNumerals(i))
            End While
        Next

        ConvertToRoman = sbResult.ToString()
    End Function


    ''' <summary>
    ''' Draw the control.
    ''' </summary>
    ''' <param name="objGraphics">Graphics object used for drawing.</param>
    ''' <param name="rectBounds">Boundaries for drawing.</param>
    Private Sub DrawClock(ByVal objGraphics As Graphics, ByVal rectBounds As Rectangle)
        ' make the clock square
        Dim objDisplayRect As RectangleF = rectBounds

        ' square
        objDisplayRect.Width = Math.Min(objDisplayRect.Width, objDisplayRect.Height)
        ' The square's X and Y come only from the bounds' width and height, so it is centred as if
        ' the bounds started at 0,0. For example, 199 by 99 gives a side of 99, with X = 99.5 -
        ' 49.5 = 50 and Y = 0.
        objDisplayRect.Height = objDisplayRect.Width
        objDisplayRect.X = rectBounds.Width / 2.0# - objDisplayRect.Width / 2
        objDisplayRect.Y = rectBounds.Height / 2.0# - objDisplayRect.Height / 2


        ' get clock time
        Dim objTime As DateTime = My.Computer.Clock.LocalTime

        ' center
        Dim objCenter As New PointF(objDisplayRect.Width / 2, objDisplayRect.Height / 2)

        ' Each brush is disposed by its Using block. The face is filled first so the hands are
        ' drawn over it.
        Using br As New SolidBrush(mobjClockBackGroundColor)
            ' background
            objGraphics.FillEllipse(br, objDisplayRect.Left, objDisplayRect.Top, objDisplayRect.Width, objDisplayRect.Height)

            ' hours
            Using brh As New SolidBrush(mobjHoursNeedleColor)
                ' Angle 0 points right (3 o'clock), and because screen Y grows downward, positive
                ' angles turn clockwise; subtracting 3 hours puts 12 at the top. Adding minutes/60
                ' lets the hand creep between hours. For 14:30, 14.5 Mod 12 = 2.5, and 2.5 - 3 =
                ' -0.5, giving -15 degrees, halfway between 2 and 3.
                DrawNeedle(objGraphics, brh, objDisplayRect, ((objTime.Hour + objTime.Minute / 60.0#) Mod 12 - 3) * HOUR_RADIANS, objCenter, objCenter.Y * mdblHoursNeedleLength, mdblHoursNeedleWidth)
            End Using

            ' minutes
            Using brm As New SolidBrush(mobjMinutesNeedleColor)
                ' Only whole minutes are used, so this hand jumps once a minute. At 15 minutes the
                ' angle is 0 and the hand points right.
                DrawNeedle(objGraphics, brm, objDisplayRect, (objTime.Minute - 15) * MINUTE_RADIANS, objCenter, objCenter.Y * mdblMinutesNeedleLength, mdblMinutesNeedleWidth)
            End Using

            ' center
            If mbolDrawCenter Then
                ' The centre dot reuses the hour needle colour. It is drawn after the hour and
                ' minute hands but before the second hand, so the second hand lies on top of it.
                Using brc As New SolidBrush(mobjHoursNeedleColor)
                    objGraphics.FillEllipse(brc, CSng((objDisplayRect.X + objCenter.X) - mdblCenterSize / 2), CSng((objDisplayRect.Y + objCenter.Y) - mdblCenterSize / 2), CSng(mdblCenterSize), CSng(mdblCenterSize))
                End Using
            End If


            ' seconds
            Using brs As New SolidBrush(mobjSecondsNeedleColor)
                DrawNeedle(objGraphics, brs, objDisplayRect, (objTime.Second - 15) * SECOND_RADIANS, objCenter, objCenter.Y * mdblSecondsNeedleLength, mdblSecondsNeedleWidth)
            End Using
        End Using

        ' draw the hours ticks and text
        Using br As New SolidBrush(mobjHoursTicksColor)
            ' Loop index 0 is the top position, which is labelled 12, so the label starts at 12
            ' and wraps to 1.
            Dim intHour As Integer = 12
            Dim objPoint As New Point

            For hour As Integer = 0 To 11
                ' Each mark sits on a circle whose radius is the face radius minus TicksOffset. It
                ' uses the same minus-3 rotation as the hour hand, so index 0 lands at the top.
                objPoint.X = CInt(objDisplayRect.X + objCenter.X + (objCenter.X - mdblTicksOffset) * Math.Cos((hour Mod 12 - 3) * HOUR_RADIANS))
                objPoint.Y = CInt(objDisplayRect.Y + objCenter.Y + (objCenter.Y - mdblTicksOffset) * Math.Sin((hour Mod 12 - 3) * HOUR_RADIANS))

                If mbolDrawHours Then
                    ' draw numerals
                    Dim sValue As String = If(mbolUseRomanNumerals, ConvertToRoman(intHour), intHour.ToString())

                    ' Subtracting half the measured text size centres the label on the mark point;
                    ' the +1 nudges it slightly right and down.
                    Dim sizeText = objGraphics.MeasureString(sValue, Font)
                    objGraphics.DrawString(sValue, Font, br, objPoint.X - sizeText.Width / 2 + 1, objPoint.Y - sizeText.Height / 2 + 1)
                Else
                    ' draw ticks
                    objGraphics.FillEllipse(br, objPoint.X - 1, objPoint.Y - 1, 2, 2)
                End If


                ' change to 1 after 12
                If intHour = 12 Then
                    intHour = 1
                Else
                    intHour += 1
                End If
            Next
        End Using

        ' draw the perimeter
        Using penClock = New Pen(mobjClockBorderColor)
            ' The border is drawn last so its outline sits over the filled face edge.
            objGraphics.DrawEllipse(penClock, objDisplayRect)
        End Using
    End Sub

    ''' <summary>
    ''' Draws one needle from the centre at the angle (radians): a line (Straight), a bar
    ''' (Rectangular) or a triangle narrowing to the tip (Triangular).
    ''' </summary>
    Private Sub DrawNeedle(g As Graphics, br As Brush, rect As RectangleF, angle As Double, center As PointF, length As Double, width As Double)
        ' The centre passed in is relative to the square, so the square's offset is added to get
        ' control coordinates.
        Dim c As New PointF(rect.X + center.X, rect.Y + center.Y)
        Dim tip As New PointF(CSng(c.X + length * Math.Cos(angle)), CSng(c.Y + length * Math.Sin(angle)))
        If mobjNeedleStyle = NeedleStyles.Straight Then
            Using p As New Pen(br, CSng(width))
                g.DrawLine(p, c, tip)
            End Using
            Return
        End If
        ' (dx, dy) is half the width along the direction perpendicular to the needle (angle plus
        ' 90 degrees). For example, an angle of 0 and a width of 4 give dx of about 0 and dy = 2,
        ' which spreads the base vertically.
        Dim dx = CSng(width / 2 * Math.Cos(angle + Math.PI / 2)), dy = CSng(width / 2 * Math.Sin(angle + Math.PI / 2))
        If mobjNeedleStyle = NeedleStyles.Triangular Then
            ' The triangle's base spans the full width across the centre, and its apex is at the
            ' tip.
            g.FillPolygon(br, {New PointF(c.X + dx, c.Y + dy), tip, New PointF(c.X - dx, c.Y - dy)})
        Else
            ' The four corners are the two base corners at the centre and the two matching corners
            ' at the tip, forming a bar of constant width.
            g.FillPolygon(br, {New PointF(c.X + dx, c.Y + dy), New PointF(tip.X + dx, tip.Y + dy), New PointF(tip.X - dx, tip.Y - dy), New PointF(c.X - dx, c.Y - dy)})
        End If
    End Sub

    Private Sub ClockPainter(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim objGraphics As Graphics = e.Graphics
        Dim objRect = DisplayRectangle

        ' Drawing an ellipse of width W covers W + 1 pixels, so shrinking by one keeps the
        ' border's right and bottom edges inside the control.
        objRect.Width -= 1
        objRect.Height -= 1

        ' High-quality smoothing antialiases the round face and the angled hands.
        objGraphics.SmoothingMode = SmoothingMode.HighQuality
        objGraphics.PixelOffsetMode = PixelOffsetMode.HighQuality

        DrawClock(objGraphics, objRect)
    End Sub

#End Region


End Class
