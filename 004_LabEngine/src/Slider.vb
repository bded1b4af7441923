Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Owner-drawn slider: groove, highlight and knob; the tick and text settings that ColorWheel's
''' designer turns off are kept but not drawn. Setting Value from code
''' raises ValueChanged when the value changes; the mouse raises Scrolling while it drags and
''' ValueChanged when it lets go, and each key raises both.
''' </summary>
<Designer(GetType(SliderDesigner))>
Public Class Slider
    Inherits Control

    Public Enum OrientationConstants
        Horitzontal
        Vertical
    End Enum

    Public Enum HighlightModeConstants
        None
        Value
        Full
    End Enum

    Public Enum HighlightStyleConstants
        Solid
        Gradient
    End Enum

    Public Enum TextAlignConstants
        TopLeft
        BottomRight
    End Enum

    Public Enum TickStyleConstants
        NoTicks
        TopLeft
        BottomRight
        Both
    End Enum

    Public Event Scrolling(ob As Slider)
    Public Event ValueChanged(ob As Slider, newValue As Integer)

    ''' <summary>
    ''' Length of the knob along the axis. The groove is inset by half of it at each end, so Travel
    ''' is the control's length minus 10.
    ''' </summary>
    Private Const KnobThickness As Integer = 10
    Private _min As Integer = 0
    Private _max As Integer = 100
    ''' <summary>
    ''' The Value setter keeps this within Min..Max. When Min exceeds Max, the clamp gives Min.
    ''' </summary>
    Private _value As Integer
    Private _dragging As Boolean
    ''' <summary>
    ''' The value at mouse-down. OnMouseUp compares against it to decide whether a drag raised
    ''' ValueChanged.
    ''' </summary>
    Private _valueAtPress As Integer

    Public Property GrooveSize As Integer = 6
    Public Property HighlightColor As Color = Color.LightGray
    Public Property HighlightColorEnd As Color = Color.Gray
    Public Property HighlightMode As HighlightModeConstants = HighlightModeConstants.Value
    Public Property HighlightStyle As HighlightStyleConstants = HighlightStyleConstants.Solid
    Public Property KnobVisible As Boolean = True
    Public Property LargeChange As Integer = 10
    Public Property SmallChange As Integer = 1
    Public Property Orientation As OrientationConstants = OrientationConstants.Horitzontal
    Public Property TextAlign As TextAlignConstants = TextAlignConstants.TopLeft
    Public Property TextVisible As Boolean
    Public Property TickFrequency As Integer = 10
    Public Property TickStyle As TickStyleConstants = TickStyleConstants.NoTicks

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
    End Sub

    Public Property Min As Integer
        Get
            Return _min
        End Get
        Set(value As Integer)
            ' Reassigning the current value re-clamps it to the new range. For example, value 30
            ' with Min set to 40 becomes 40 and raises ValueChanged(40).
            _min = value
            Me.Value = _value
        End Set
    End Property

    Public Property Max As Integer
        Get
            Return _max
        End Get
        Set(value As Integer)
            ' For example, value 80 with Max set to 50 becomes 50 and raises ValueChanged(50).
            _max = value
            Me.Value = _value
        End Set
    End Property

    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(value As Integer)
            Dim old = _value
            ' Min is applied last, so it wins over Max when the range is inverted.
            _value = Math.Max(_min, Math.Min(_max, value))
            Invalidate()
            ' A drag raises it once, in OnMouseUp.
            If _value <> old AndAlso Not _dragging Then RaiseEvent ValueChanged(Me, _value)
        End Set
    End Property

    Private ReadOnly Property Horizontal As Boolean
        Get
            Return Orientation = OrientationConstants.Horitzontal
        End Get
    End Property

    ''' <summary>Length the knob travels along the slider's axis.</summary>
    Private ReadOnly Property Travel As Integer
        Get
            ' Kept at least 1 so ValueAt never divides by zero on a tiny control. For example,
            ' width 110 gives 100.
            Return Math.Max(1, If(Horizontal, Width, Height) - KnobThickness)
        End Get
    End Property

    Private Function KnobOffset() As Integer
        ' An empty or inverted range puts the knob at the start instead of dividing by zero or a
        ' negative span.
        If _max <= _min Then Return 0
        ' For example, Min 0, Max 100, value 25 and Travel 100 give 25. A vertical slider flips
        ' this to 75, so Min sits at the bottom.
        Dim offset = CInt((_value - _min) * Travel / (_max - _min))
        Return If(Horizontal, offset, Travel - offset)
    End Function

    Private Function ValueAt(p As Point) As Integer
        ' Half the knob is subtracted so the pointer lands on the knob's centre, and vertical
        ' positions count up from the bottom. For example, width 110, X 55 and range 0..100 give
        ' 50. Results outside the range are clamped by the Value setter.
        Dim offset = If(Horizontal, p.X, Height - p.Y) - KnobThickness \ 2
        Return _min + CInt(offset * (_max - _min) / Travel)
    End Function

    Private Function AlongAxis(start As Integer, length As Integer, across As Integer, thickness As Integer) As Rectangle
        ' Swaps x/y and width/height so one layout serves both orientations.
        Return If(Horizontal, New Rectangle(start, across, length, thickness), New Rectangle(across, start, thickness, length))
    End Function

    Private Sub ChangeByUser(newValue As Integer)
        Dim old = _value
        Value = newValue
        ' The setter already raised ValueChanged unless a drag is running, so a key press raises
        ' both events and a drag only Scrolling.
        If _value <> old Then RaiseEvent Scrolling(Me)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Return
        ' Focus lets the arrow keys reach this control after a click.
        Focus()
        _dragging = True
        _valueAtPress = _value
        ' The value jumps to the clicked point at once, not one LargeChange step.
        ChangeByUser(ValueAt(e.Location))
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If _dragging Then ChangeByUser(ValueAt(e.Location))
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not _dragging Then Return
        ' Cleared first so the repaint shows the unselected knob image if the control is not
        ' focused.
        _dragging = False
        Invalidate()
        ' Fires at most once per drag, and not at all when the drag ends where it began.
        If _value <> _valueAtPress Then RaiseEvent ValueChanged(Me, _value)
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData
            ' Without this, the arrow keys would move focus to another control instead of reaching
            ' OnKeyDown.
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            ' Left and Down both decrease, matching a vertical slider whose Min is at the bottom.
            Case Keys.Left, Keys.Down : ChangeByUser(_value - SmallChange)
            Case Keys.Right, Keys.Up : ChangeByUser(_value + SmallChange)
            Case Keys.PageDown : ChangeByUser(_value - LargeChange)
            Case Keys.PageUp : ChangeByUser(_value + LargeChange)
            Case Keys.Home : ChangeByUser(_min)
            Case Keys.End : ChangeByUser(_max)
        End Select
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        ' Repaints so the knob image and border follow the focus.
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        Dim across = If(Horizontal, Height, Width)
        ' For example, height 20 and GrooveSize 6 put the groove at y = 7, running from x = 5 for
        ' Travel pixels.
        Dim groove = AlongAxis(KnobThickness \ 2, Travel, (across - GrooveSize) \ 2, GrooveSize)
        g.FillRectangle(SystemBrushes.ControlLight, groove)

        ' Any mode other than None fills the whole groove. The size check matters because a
        ' gradient brush cannot be built on an empty rectangle.
        If HighlightMode <> HighlightModeConstants.None AndAlso groove.Width > 0 AndAlso groove.Height > 0 Then
            ' The wheel's sliders light the whole groove with a gradient from Min to Max.
            Using b As New LinearGradientBrush(groove, If(Horizontal, HighlightColor, HighlightColorEnd), If(Horizontal, HighlightColorEnd, HighlightColor), If(Horizontal, LinearGradientMode.Horizontal, LinearGradientMode.Vertical))
                g.FillRectangle(b, groove)
            End Using
        End If
        g.DrawRectangle(SystemPens.ControlDark, groove)

        If KnobVisible Then
            ' It is one pixel short across because DrawRectangle draws one pixel past the
            ' rectangle's width and height.
            Dim knob = AlongAxis(KnobOffset(), KnobThickness, 0, across - 1)
            ' The selected image shows while focused or dragging; the highlight border shows only
            ' while focused.
            Dim image As Image = If(Focused OrElse _dragging, Resources2.KnobSelected, Resources2.knob_unsel)
            If image IsNot Nothing Then g.DrawImage(image, knob)
            g.DrawRectangle(If(Focused, SystemPens.Highlight, SystemPens.ControlDarkDark), knob)
        End If
    End Sub

End Class
