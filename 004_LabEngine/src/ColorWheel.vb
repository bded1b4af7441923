' Implements a colour picker control: a field whose x runs over hue 0 to 360 and whose y runs from
' saturation 1 down to 0, a lightness bar beside it, an alpha bar below it, and red, green and
' blue sliders with text boxes. A mouse press picks one of the three areas through ComputeTarget.
' Drags write _CurrentLocation, _Lightness or _Alpha, and ComputeColorFromLocation then rebuilds
' _ColorHLSRGB and pushes it to the sliders. Slider and text box edits rebuild _ColorHLSRGB from
' RGB instead, keeping its alpha. Every mapping function scales by the rectangles set in
' ColorWheel_SizeChanged.
Imports System.Math
Public Class ColorWheel

    ''' <summary>
    ''' ComputeTarget maps Picker to _WheelRectangle, LightnessBar to _LightnessBarRectangle
    ''' and AlphaBar to _AlphaBarRectangle.
    ''' </summary>
    Private Enum DragTarget
        None
        Picker
        LightnessBar
        AlphaBar
    End Enum

    ''' <summary>
    ''' Thickness of the lightness bar (its width) and of the alpha bar (its height).
    ''' </summary>
    Private Const KnobSize As Integer = 22

    ''' <summary>
    ''' Gap between the field and each bar, which holds the triangular pointers drawn beside the
    ''' bars.
    ''' </summary>
    Private Const PointerSize As Integer = 8

    ''' <summary>
    ''' Edge in pixels of each painted cell of the field and of each lightness bar strip; a larger
    ''' step means fewer fills but a coarser image.
    ''' </summary>
    Private _ColorStep As Integer = 4

    Private _ColorHLSRGB As New ColorSpace.HLSRGB(System.Drawing.Color.Blue)

    ''' <summary>
    ''' Picker position relative to the field's top-left; drags clamp it to 0..Width-2 and
    ''' 0..Height-2.
    ''' </summary>
    Private _CurrentLocation As Point = Point.Empty

    Private _Lightness As Single = 0.5

    ''' <summary>
    ''' Starts opaque, so until the alpha bar is dragged every colour picked on the field carries
    ''' alpha 255.
    ''' </summary>
    Private _Alpha As Integer = 255

    Private _dragTarget As DragTarget = DragTarget.None

    ''' <summary>
    ''' Drawing area above the sliders; ColorWheel_SizeChanged divides it into the field and the two
    ''' bars.
    ''' </summary>
    Private _Area As Rectangle

    Private _IsDragging As Boolean

    Private _WheelRectangle As Rectangle
    Private _LightnessBarRectangle As Rectangle
    Private _AlphaBarRectangle As Rectangle

    ''' <summary>
    ''' Set only while UpdateFields rebuilds the colour, so UpdateRGBFromSliders returns early
    ''' during that time.
    ''' </summary>
    Private _UpdatingDisplay As Boolean

    Public Sub New()
        InitializeComponent()
        ' Wired here rather than with Handles; it runs after the Resize handler has refreshed
        ' _Area.
        AddHandler Me.SizeChanged, AddressOf ColorWheel_SizeChanged
    End Sub

    Public Property Color() As System.Drawing.Color
        Get
            Return _ColorHLSRGB.Color
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Position, lightness and alpha are all derived from the new colour, so a later drag
            ' starts from it rather than from stale state.
            _ColorHLSRGB = New ColorSpace.HLSRGB(value)
            _Alpha = value.A
            _Lightness = _ColorHLSRGB.HLS.Luminance
            ' Hue and saturation map back to field coordinates: on a 200-pixel-wide field, hue 90
            ' gives x = 90*200/360 = 50.
            _CurrentLocation = New Point(LocationByHue(_ColorHLSRGB.Hue), LocationBySaturation(_ColorHLSRGB.HLS.Saturation))
            UpdateSlidersFromRGB()
            CalculateAreas()
        End Set
    End Property

    Private Sub ColorWheel_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Double buffering plus painting only in WM_PAINT keeps the cell-by-cell field redraw from
        ' flickering during drags.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.Selectable, True)

        ' Only the colour field is set here, so _CurrentLocation, _Lightness and the sliders keep
        ' their earlier values until the next change.
        _ColorHLSRGB = New ColorSpace.HLSRGB(Color.GreenYellow)

        ' Any edit to a box rebuilds the colour through UpdateFields; the sliders also write these
        ' boxes, so they reach this path too.
        AddHandler RedTextBox.TextChanged, Sub() UpdateFields()
        AddHandler GreenTextBox.TextChanged, Sub() UpdateFields()
        AddHandler BlueTextBox.TextChanged, Sub() UpdateFields()

    End Sub

    Private Sub CalculateAreas()

        _Area = DisplayRectangle
        _Area.Width -= 1
        ' The area stops 8 pixels above the red slider, leaving the sliders below the bars.
        _Area.Height = RedSlider.Top - 8

        Invalidate()

    End Sub

    Private Sub DrawColorWheel(ByVal g As Graphics)

        Dim cellColor As New ColorSpace.HLSRGB
        Dim x, y As Integer
        ' Lightness is fixed at 0.5 here, so the bar hue does not depend on the current lightness.
        Dim barColor As New ColorSpace.HLSRGB(HueByLocation(_CurrentLocation.X), 0.5, SaturationByLocation(_CurrentLocation.Y))
        Dim currentHue As Single = barColor.Hue
        Dim r As Rectangle

        For y = 0 To _WheelRectangle.Height - 1 Step _ColorStep
            For x = 0 To _WheelRectangle.Width - 1 Step _ColorStep

                ' Each cell is coloured by its top-left offset in the field, at the shared
                ' _Lightness.
                cellColor.HLS = New ColorSpace.HLSRGB.HueLumSat(HueByLocation(x), _Lightness, SaturationByLocation(y))

                Using brush As SolidBrush = New SolidBrush(cellColor.Color)
                    r = New Rectangle(x + _WheelRectangle.X, y + _WheelRectangle.Y, _ColorStep, _ColorStep)
                    ' Clipping trims the last row and column of cells where the field size is not
                    ' a multiple of _ColorStep.
                    r.Intersect(_WheelRectangle)

                    g.FillRectangle(brush, r)
                End Using
            Next
            ' The side bar runs from 1 at the top to 0 at the bottom, the same scale LightnessBar
            ' drags write into _Lightness.
            barColor.HLS = New ColorSpace.HLSRGB.HueLumSat(currentHue, LightnessByLocation(y), 1)

            Using br As SolidBrush = New SolidBrush(barColor.Color)
                r = New Rectangle(_LightnessBarRectangle.X, y + _LightnessBarRectangle.Y, _LightnessBarRectangle.Width, _ColorStep)
                r.Intersect(_LightnessBarRectangle)
                g.FillRectangle(br, r)
            End Using
        Next


        DrawTransparency(g, _AlphaBarRectangle, False)
        Dim alphaBarColor As New ColorSpace.HLSRGB(HueByLocation(_CurrentLocation.X), 0.5, SaturationByLocation(_CurrentLocation.Y))
        ' The gradient runs from the opaque field colour at the left to transparent at the right,
        ' drawn over a checkerboard, matching AlphaByLocation where x 0 gives 255.
        Using bbrush = New System.Drawing.Drawing2D.LinearGradientBrush(_AlphaBarRectangle, alphaBarColor.Color, Color.FromArgb(0, Color.White), System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
            g.FillRectangle(bbrush, _AlphaBarRectangle)
        End Using

        g.DrawRectangle(Pens.Gray, _WheelRectangle)
        g.DrawRectangle(Pens.Gray, _LightnessBarRectangle)
        g.DrawRectangle(Pens.Gray, _AlphaBarRectangle)

    End Sub

    Private Function HueByLocation(ByVal x As Integer) As Single

        ' Example on a 200-pixel field: x 50 gives 50/200*360 = 90 degrees.
        Return CSng((x / _WheelRectangle.Width) * 360)

    End Function

    Private Function LocationByHue(ByVal hue As Single) As Integer

        Return CInt((hue * _WheelRectangle.Width) / 360)

    End Function

    Private Function SaturationByLocation(ByVal y As Integer) As Single

        ' Top row gives 1 and bottom edge gives 0; on a 100-pixel field, y 25 gives 0.75.
        Return CSng(1 - (y / _WheelRectangle.Height))

    End Function

    Private Function LocationBySaturation(ByVal saturation As Single) As Integer

        Return CInt(((1 - saturation) * _WheelRectangle.Height))

    End Function

    Private Function LightnessByLocation(ByVal y As Integer) As Single

        Return CSng(1 - (y / _LightnessBarRectangle.Height))

    End Function

    Private Function LocationByLightness(ByVal lightness As Single) As Integer

        Return CInt(((1 - lightness) * _LightnessBarRectangle.Height))

    End Function

    Private Function AlphaByLocation(ByVal x As Integer) As Byte

        ' Left edge is opaque; on a 200-pixel bar, x 50 gives 255 - 63.75, converted to 191.
        Return CByte(255 - (x / _AlphaBarRectangle.Width) * 255)

    End Function

    Private Function LocationByAlpha(ByVal alpha As Byte) As Integer

        ' Inverse of AlphaByLocation: alpha 191 on a 200-pixel bar gives 200 - 149.8, converted to
        ' 50.
        Return CInt(_AlphaBarRectangle.Width - (alpha * _AlphaBarRectangle.Width / 255))

    End Function

    ''' <summary>
    ''' Fills r with a checkerboard of 4-pixel white and gray squares, column by column; with
    ''' hasBorder a 1-pixel margin is left on every side.
    ''' </summary>
    Public Shared Sub DrawTransparency(ByVal g As Graphics, ByVal r As Rectangle, ByVal hasBorder As Boolean)

        Dim gray As Boolean = False
        Dim squareBrush As SolidBrush
        Dim sqR As Rectangle

        Const sqSize As Integer = 4
        Dim border As Boolean = False

        For x As Integer = If(hasBorder, 1, 0) To r.Width - If(hasBorder, 1, 0) - 1 Step sqSize
            For y As Integer = If(hasBorder, 1, 0) To r.Height - If(hasBorder, 1, 0) - 1 Step sqSize

                If gray Then
                    squareBrush = New SolidBrush(Color.White)
                Else
                    squareBrush = New SolidBrush(Color.Gray)
                End If

                sqR = New Rectangle(x + r.X, y + r.Y, sqSize, sqSize)
                sqR.Intersect(r)
                g.FillRectangle(squareBrush, sqR)
                ' A new brush is created and disposed for each square.
                squareBrush.Dispose()
                gray = Not gray
            Next

            ' When a column holds an even count of squares, gray ends where it began and equals
            ' border, so both flip and the next column starts on the other colour.
            If border = gray Then
                gray = Not gray
                border = gray
            End If
        Next

    End Sub

    Private Sub ComputeColorFromLocation()

        ' Rebuilds the colour from the field position and _Lightness, discarding any RGB typed or
        ' slid since.
        _ColorHLSRGB = New ColorSpace.HLSRGB(HueByLocation(_CurrentLocation.X), _Lightness, SaturationByLocation(_CurrentLocation.Y))

        ' Keeps the alpha chosen on the alpha bar, which the HLS constructor above does not
        ' receive.
        _ColorHLSRGB.Alpha = CByte(_Alpha)

        UpdateSlidersFromRGB()
        ' CalculateAreas also invalidates, so the knobs and swatch repaint with the new colour.
        CalculateAreas()

    End Sub

    Private Sub ColorWheel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown

        ' Hide and Show are counted by Windows, so each MouseDown here is balanced by the Show in
        ' MouseUp.
        Cursor.Hide()

        _IsDragging = True

        ComputeTarget(e.Location)
        ' Applies the press at once, so a click with no drag still moves the chosen knob.
        UpdateFromLocation(e.Location)

    End Sub

    Private Sub ColorWheel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove

        Static previousLocation As Point = Point.Empty

        ' Mouse moves reported at an unchanged point are skipped, avoiding a full recomputation
        ' and repaint.
        If previousLocation = e.Location Then Return

        previousLocation = e.Location

        If _IsDragging Then
            UpdateFromLocation(e.Location)
        Else
            ' While not dragging, only the hover cursor follows the pointer; during a drag the
            ' target chosen at MouseDown stays fixed even outside its area.
            ComputeTarget(e.Location)
        End If

    End Sub

    Private Sub ColorWheel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp

        Cursor.Show()

        _IsDragging = False

        ComputeTarget(e.Location)

    End Sub

    Private Sub UpdateFromLocation(ByVal location As Point)

        If _IsDragging Then

            Select Case _dragTarget
                Case DragTarget.Picker
                    ' Only the picker stores the raw position; DrawKnob adds
                    ' _WheelRectangle.Location when drawing, while the bars below subtract their
                    ' own origin first.
                    location.X = Min(Max(location.X, 0), _WheelRectangle.Width - 2)
                    location.Y = Min(Max(location.Y, 0), _WheelRectangle.Height - 2)
                    _CurrentLocation = location

                Case DragTarget.LightnessBar
                    _Lightness = LightnessByLocation(Min(Max(location.Y - _LightnessBarRectangle.Y, 0), _LightnessBarRectangle.Height - 2))

                Case DragTarget.AlphaBar
                    _Alpha = AlphaByLocation(Min(Max(location.X - _AlphaBarRectangle.X, 0), _AlphaBarRectangle.Width - 2))

            End Select

            ' A press outside all three areas still reaches here and rebuilds the colour from the
            ' stored position and lightness.
            ComputeColorFromLocation()
            Invalidate()

        End If

    End Sub

    Private Sub ComputeTarget(ByVal location As Point)

        ' Hit test with a one-pixel rectangle at the pointer; the areas are separated by
        ' PointerSize gaps, so at most one can match.
        Dim r As New Rectangle(location.X, location.Y, 1, 1)

        If _WheelRectangle.IntersectsWith(r) Then
            _dragTarget = DragTarget.Picker
            Cursor = Cursors.SizeAll
        ElseIf _LightnessBarRectangle.IntersectsWith(r) Then
            _dragTarget = DragTarget.LightnessBar
            Cursor = Cursors.SizeNS
        ElseIf _AlphaBarRectangle.IntersectsWith(r) Then
            _dragTarget = DragTarget.AlphaBar
            Cursor = Cursors.SizeWE
        Else
            _dragTarget = DragTarget.None
            Cursor = Cursors.Default
        End If

    End Sub

    Private Sub ColorWheel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint

        Dim g As Graphics = e.Graphics

        DrawColorWheel(g)

        ' Antialiasing is turned on only after the field and bars are filled, so it smooths just
        ' the knobs and pointers.
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        DrawKnob(g)
        DrawLightnessBarKnob(g)
        DrawAlphaElementKnob(g)
        DrawAlphaElementColor(g)

    End Sub

    Private Sub DrawKnob(ByVal g As Graphics)
        'draw Knob
        Dim rr As Rectangle = New Rectangle(_CurrentLocation.X - 7, _CurrentLocation.Y - 7, 15, 15)
        Dim col As Color = _ColorHLSRGB.Color

        ' A 15-pixel circle centred on the picker: x - 7 to x + 7 after moving into field
        ' coordinates.
        rr.Offset(_WheelRectangle.Location)

        Using b As SolidBrush = New SolidBrush(Color.FromArgb(128, col))
            g.FillEllipse(b, rr)
        End Using

        g.DrawEllipse(Pens.Black, rr)

        Dim dotColor As New ColorSpace.HLSRGB(HueByLocation(_CurrentLocation.X), 0.5, SaturationByLocation(_CurrentLocation.Y))

        ' Offset 15\4+1 = 4 and halved size 7 place the inner dot from x - 3 to x + 3, centred in
        ' the ring.
        rr.Offset((rr.Width \ 4) + 1, (rr.Height \ 4) + 1)

        rr.Width \= 2
        rr.Height \= 2

        Using b As SolidBrush = New SolidBrush(dotColor.Color)
            g.FillEllipse(b, rr)
        End Using
    End Sub

    Private Sub DrawLightnessBarKnob(ByVal g As Graphics)

        Dim poly(2) As Point


        Dim size As Integer = 4
        Dim halfSize As Integer = size

        poly(1).X = _LightnessBarRectangle.Left - 1
        ' Tip sits one pixel left of the bar at the lightness row; the base lies 4 pixels further
        ' left and spans 4 pixels above and below, within the PointerSize gap.
        poly(1).Y = _LightnessBarRectangle.Y + LocationByLightness(_Lightness) + 1


        poly(0).X = poly(1).X - size
        poly(0).Y = poly(1).Y - halfSize
        poly(2).X = poly(1).X - size
        poly(2).Y = poly(1).Y + halfSize

        g.FillPolygon(Brushes.Black, poly)


    End Sub

    Private Sub DrawAlphaElementKnob(ByVal g As Graphics)

        Dim poly(2) As Point

        Dim size As Integer = 4
        Dim halfSize As Integer = size

        ' Tip points down onto the alpha bar at the alpha's x; the base is 4 pixels higher and
        ' spans 4 pixels each side.
        poly(0).X = _AlphaBarRectangle.X + LocationByAlpha(CByte(_Alpha))
        poly(0).Y = _AlphaBarRectangle.Y - 1

        poly(1).X = poly(0).X - size
        poly(1).Y = poly(0).Y - halfSize

        poly(2).X = poly(0).X + size
        poly(2).Y = poly(0).Y - halfSize

        g.FillPolygon(Brushes.Black, poly)

    End Sub

    Private Sub DrawAlphaElementColor(ByVal g As Graphics)

        ' Swatch fills the corner right of the alpha bar and below the lightness bar, over a
        ' checkerboard so its alpha shows.
        Dim r As New Rectangle(_LightnessBarRectangle.X, _AlphaBarRectangle.Y, _LightnessBarRectangle.Width, _AlphaBarRectangle.Height)

        DrawTransparency(g, r, False)

        Using b As SolidBrush = New SolidBrush(_ColorHLSRGB.Color)
            g.FillRectangle(b, r)
        End Using
        g.DrawRectangle(Pens.Gray, r)

    End Sub

    ''' <summary>
    ''' Runs after Resize has set _Area: the field fills it but for a KnobSize-wide side bar on
    ''' the right and a KnobSize-high alpha bar below, each PointerSize away to leave room for
    ''' its pointer.
    ''' </summary>
    Private Sub ColorWheel_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' Max keeps both sizes at least 1. With a 300 by 200 area at the origin, the field is 270
        ' by 170, the lightness bar starts at x 278 and the alpha bar at y 178.
        _WheelRectangle = New Rectangle(_Area.X, _Area.Y, Max(_Area.Width - KnobSize - PointerSize, 1), Max(_Area.Height - KnobSize - PointerSize, 1))
        _LightnessBarRectangle = New Rectangle(_WheelRectangle.Right + PointerSize, _Area.Y, KnobSize, _WheelRectangle.Height)
        _AlphaBarRectangle = New Rectangle(_Area.X, _WheelRectangle.Bottom + PointerSize, _WheelRectangle.Width, KnobSize)

    End Sub

    Private Sub ColorWheel_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize

        CalculateAreas()

    End Sub

    Private Sub UpdateSlidersFromRGB()

        ' Sliders hold 0..Max, which is 100 in the designer, so precision is lost on the way back:
        ' red 200 becomes 78, which UpdateRGBFromSliders turns into 199. Each slider's
        ' ValueChanged rebuilds _ColorHLSRGB from the text boxes, so the colour is read first.
        Dim c = _ColorHLSRGB
        RedSlider.Value = (c.Red / 255) * RedSlider.Max
        GreenSlider.Value = (c.Green / 255) * GreenSlider.Max
        BlueSlider.Value = (c.Blue / 255) * BlueSlider.Max

    End Sub

    ''' <summary>
    ''' Slider value 78 of Max 100 gives 78/100*255 = 198.9, converted to 199.
    ''' </summary>
    Private Sub UpdateRGBFromSliders(ByVal refreshControl As Boolean)

        If _UpdatingDisplay Then Return

        Dim red As Byte = CByte((RedSlider.Value / RedSlider.Max) * 255)
        Dim green As Byte = CByte((GreenSlider.Value / GreenSlider.Max) * 255)
        Dim blue As Byte = CByte((BlueSlider.Value / BlueSlider.Max) * 255)

        ' Writing the boxes can raise their TextChanged handlers, which run UpdateFields and
        ' rebuild the colour, even when refreshControl is False.
        RedTextBox.Text = CStr(red)
        GreenTextBox.Text = CStr(green)
        BlueTextBox.Text = CStr(blue)

        If refreshControl Then
            _ColorHLSRGB = New ColorSpace.HLSRGB(Me.Color.FromArgb(_ColorHLSRGB.Alpha, red, green, blue))
        End If
    End Sub

    Private Sub Sliders_Scrolling(ByVal ob As Slider) Handles RedSlider.Scrolling, GreenSlider.Scrolling, BlueSlider.Scrolling
        ' Scrolling rebuilds the colour and repaints; the picker position, lightness and alpha
        ' knobs are not moved to match it.
        UpdateRGBFromSliders(True)

        CalculateAreas()

    End Sub

    Private Sub Sliders_ValueChanged(ByVal ob As Slider, ByVal newValue As Integer) Handles RedSlider.ValueChanged, GreenSlider.ValueChanged, BlueSlider.ValueChanged
        UpdateRGBFromSliders(False)

    End Sub

    Private Sub UpdateFields()

        Dim r As Integer, g As Integer, b As Integer

        ' Parsing all three boxes lets a change in one box keep the values already shown in the
        ' other two.
        Integer.TryParse(RedTextBox.Text, r)
        Integer.TryParse(GreenTextBox.Text, g)
        Integer.TryParse(BlueTextBox.Text, b)

        _UpdatingDisplay = True

        ' A failed parse leaves that channel at 0. Values outside 0..255 are clamped to that range.
        _ColorHLSRGB = New ColorSpace.HLSRGB(Me.Color.FromArgb(_ColorHLSRGB.Alpha, Min(Max(r, 0), 255), Min(Max(g, 0), 255), Min(Max(b, 0), 255)))

        _UpdatingDisplay = False

    End Sub

End Class
