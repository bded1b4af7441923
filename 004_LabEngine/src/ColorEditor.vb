' Provides a drop-down property-grid editor and a text converter for values that carry a color: a
' Pen, a SolidBrush or a Color. ColorEditor shows a ColorEditorUI through the Windows Forms editor
' service, returns whatever that control leaves in editValue, and paints a small swatch of the
' current color. ColorConverter writes a color as its name or as "A,R,G,B" text and reads either
' form back. ConvertTo records the kind of object it last converted, and ConvertFrom rebuilds that
' same kind, so text only comes back as an object after a ConvertTo on the same converter
' instance.
Imports System.Drawing.Design
Imports System.Drawing
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.Globalization
Public Class ColorEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        ' DropDownControl does not return until the drop-down closes, so the read of editValue
        ' that follows sees the final choice.
        Dim wfes As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        Dim retVal As Object = Nothing
        Using ui As New ColorEditorUI(wfes, value)
            wfes.DropDownControl(ui)
            ' Read here, before End Using disposes the control.
            retVal = ui.editValue
        End Using
        Return retVal
    End Function

    Public Overrides Function GetPaintValueSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Sub PaintValue(ByVal e As PaintValueEventArgs)
        Dim g As Graphics = e.Graphics
        Dim bounds As Rectangle = e.Bounds
        ' A 20x14 cell gives a 12-pixel square inset by one pixel.
        Dim side As Integer = Math.Min(bounds.Width, bounds.Height) - 2
        ' A value of any other type leaves this as the default Color, whose alpha is 0, so only
        ' the transparency backdrop shows.
        Dim current As Color
        If TypeOf e.Value Is Pen Then
            current = CType(e.Value, Pen).Color
        ElseIf TypeOf e.Value Is Brush Then
            ' Any Brush is cast to SolidBrush, so only solid brushes can be shown here.
            current = CType(e.Value, SolidBrush).Color
        ElseIf TypeOf e.Value Is Color Then
            current = CType(e.Value, Color)
        End If
        Using brush As New SolidBrush(current)
            ' A swatch with alpha below 255 is see-through, so the backdrop is drawn first across
            ' the whole cell to make that visible beneath the fill.
            If brush.Color.A < 255 Then
                ColorWheel.DrawTransparency(g, e.Bounds, False)
            End If
            g.FillRectangle(brush, bounds.X + 1, bounds.Y + 1, side, side)
        End Using
        MyBase.PaintValue(e)
    End Sub

End Class

Public Class ColorConverter
    Inherits TypeConverter
    ''' <summary>
    ''' Set by ConvertTo to Pen, SolidBrush or Color, and read by ConvertFrom to choose what to
    ''' build; it stays Nothing until the first string conversion.
    ''' </summary>
    Private _convertedType As Type

    Public Sub New()
    End Sub

    Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes As Attribute()) As PropertyDescriptorCollection
        ' Properties come from the value's own descriptors, filtered by the given attributes.
        Return TypeDescriptor.GetProperties(value, attributes)
    End Function

    Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return MyBase.GetPropertiesSupported(context)
    End Function

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        If destinationType Is GetType(String) Then
            Dim c As Color
            If TypeOf (value) Is Pen Then
                c = DirectCast(value, Pen).Color
                _convertedType = GetType(Pen)
            ElseIf TypeOf (value) Is Brush Then
                c = DirectCast(value, SolidBrush).Color
                _convertedType = GetType(SolidBrush)
            ElseIf TypeOf (value) Is Color Then
                c = CType(value, Color)
                _convertedType = GetType(Color)
            End If
            ' Named colors are written as their name, which Color.FromName in ConvertFrom reads
            ' back.
            If (c.IsNamedColor) Then
                Return c.Name
            Else
                ' Unnamed colors become their four parts in ARGB order, as ConvertFrom reads them,
                ' e.g. A=255, R=16, G=32, B=48 gives "255,16,32,48".
                Return String.Format("{0},{1},{2},{3}", c.A, c.R, c.G, c.B)
            End If
        Else
            ' Destinations other than String go to the base converter.
            Return MyBase.ConvertTo(value, destinationType)
        End If
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        If TypeOf (value) Is String Then
            Dim s As String = CStr(value)
            Dim c As Color
            ' Text without a comma is read as a color name; otherwise the first four parts are
            ' alpha, red, green and blue.
            Dim ss As String() = s.Split(","c)
            If ss.Length = 1 Then
                c = Color.FromName(ss(0))
            Else
                c = Color.FromArgb(CType(ss(0), Integer), CType(ss(1), Integer), CType(ss(2), Integer), CType(ss(3), Integer))
            End If

            ' The result takes the kind recorded by the last ConvertTo; with none recorded, the
            ' text goes to the base converter.
            If Me._convertedType Is GetType(Pen) Then
                Return New Pen(c)
            ElseIf Me._convertedType Is GetType(SolidBrush) Then
                Return New SolidBrush(c)
            ElseIf Me._convertedType Is GetType(Color) Then
                Return c
            End If
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function


End Class
