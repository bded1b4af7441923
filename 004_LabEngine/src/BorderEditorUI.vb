' Provides a property-grid editor for a RectangleEdgeFilter flags value, along with a text
' converter for the same value. BorderEditor.EditValue builds a BorderEditorUI around the current
' value, shows it as a drop-down through the editor service, and returns the control's editValue
' once the drop-down closes. The control fills its four corner check boxes from the flags on Load,
' then rebuilds the flags whenever a box changes and once more as its handle is destroyed.
' PaintValue draws a four-square preview, and BorderConverter writes the flags as comma-separated
' member names and parses such text back.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design

Public Class BorderEditorUI
    Inherits System.Windows.Forms.UserControl
    Private edService As IWindowsFormsEditorService
    ''' <summary>
    ''' Holds the value being edited; BorderEditor.EditValue reads it after the drop-down closes. It
    ''' is replaced only when it already holds a RectangleEdgeFilter, so any other value, including
    ''' Nothing, is returned unchanged.
    ''' </summary>
    Public editValue As Object


    ''' <summary>
    ''' True only while InitValue writes the check boxes, so the CheckedChanged handlers it triggers
    ''' do not rebuild editValue from a partly loaded set of boxes.
    ''' </summary>
    Private _ignoreEvents As Boolean = False

    ''' <summary>
    ''' Runs a final sync as the drop-down control is torn down, so editValue matches the boxes as
    ''' they stood when the drop-down closed.
    ''' </summary>
    Private Sub BorderEditorUI_HandleDestroyed(sender As Object, e As System.EventArgs) Handles Me.HandleDestroyed
        UpdateValue()
    End Sub

    ''' <summary>
    ''' The handlers are attached before InitValue runs, so InitValue's own writes raise
    ''' CheckedChanged; the _ignoreEvents guard keeps those writes from reaching editValue.
    ''' </summary>
    Private Sub BorderEditorUI_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw, True)
        AddHandler Me.TopLeftCheckBox.CheckedChanged, AddressOf Me.CheckBox_CheckedChanged
        AddHandler Me.TopRightCheckBox.CheckedChanged, AddressOf Me.CheckBox_CheckedChanged
        AddHandler Me.BottomLeftCheckBox.CheckedChanged, AddressOf Me.CheckBox_CheckedChanged
        AddHandler Me.BottomRightCheckBox.CheckedChanged, AddressOf Me.CheckBox_CheckedChanged
        InitValue()
    End Sub

    ''' <summary>
    ''' Only stores the service and value; the check boxes stay unset until the Load event calls
    ''' InitValue.
    ''' </summary>
    Public Sub New(ByVal editorService As IWindowsFormsEditorService, ByVal value As Object)
        MyBase.New()
        Me.InitializeComponent()
        Me.edService = editorService
        Me.editValue = value
    End Sub

    Private Sub InitValue()
        _ignoreEvents = True
        If TypeOf Me.editValue Is RectangleEdgeFilter Then
            Dim filter As RectangleEdgeFilter = CType(CInt(Me.editValue), RectangleEdgeFilter)
            ' A box is checked only when every bit of its flag is present in the value.
            Me.TopLeftCheckBox.Checked = (filter And RectangleEdgeFilter.TopLeft) = RectangleEdgeFilter.TopLeft
            Me.TopRightCheckBox.Checked = (filter And RectangleEdgeFilter.TopRight) = RectangleEdgeFilter.TopRight
            Me.BottomLeftCheckBox.Checked = (filter And RectangleEdgeFilter.BottomLeft) = RectangleEdgeFilter.BottomLeft
            Me.BottomRightCheckBox.Checked = (filter And RectangleEdgeFilter.BottomRight) = RectangleEdgeFilter.BottomRight
        End If
        _ignoreEvents = False
    End Sub

    ''' <summary>
    ''' Rebuilds the flags from None by ORing in one flag per checked box, so checking TopLeft and
    ''' BottomRight yields TopLeft Or BottomRight, and clearing all four yields None.
    ''' </summary>
    Private Sub UpdateValue()
        If _ignoreEvents Then
            Return
        End If
        If TypeOf Me.editValue Is RectangleEdgeFilter Then
            Dim filter As RectangleEdgeFilter = RectangleEdgeFilter.None
            If Me.TopLeftCheckBox.Checked Then
                filter = filter Or RectangleEdgeFilter.TopLeft
            End If
            If Me.TopRightCheckBox.Checked Then
                filter = filter Or RectangleEdgeFilter.TopRight
            End If
            If Me.BottomLeftCheckBox.Checked Then
                filter = filter Or RectangleEdgeFilter.BottomLeft
            End If
            If Me.BottomRightCheckBox.Checked Then
                filter = filter Or RectangleEdgeFilter.BottomRight
            End If
            Me.editValue = filter
        End If
    End Sub

    Private Sub BorderEditorUI_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim graphics As Graphics = e.Graphics
        Dim bounds As Rectangle = Me.DisplayRectangle
        ' DrawRectangle covers Width+1 by Height+1 pixels, so shrinking by one keeps the right and
        ' bottom edges of the gray outline inside the control.
        bounds.Width -= 1
        bounds.Height -= 1
        graphics.DrawRectangle(System.Drawing.Pens.Gray, bounds)
    End Sub

    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.UpdateValue()
    End Sub
End Class

Public Class BorderEditor
    Inherits System.Drawing.Design.UITypeEditor

    ''' <summary>
    ''' DropDown makes the grid show an arrow button and host the editor control beneath the
    ''' property row.
    ''' </summary>
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return System.Drawing.Design.UITypeEditorEditStyle.DropDown
    End Function

    ''' <summary>
    ''' DropDownControl blocks until the drop-down closes, so editValue is read after editing ends
    ''' but before Using disposes the control.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim edService As System.Windows.Forms.Design.IWindowsFormsEditorService = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)
        Dim retValue As Object = Nothing

        Using bui As New BorderEditorUI(edService, value)
            edService.DropDownControl(bui)
            retValue = bui.editValue
        End Using
        Return retValue
    End Function

    ''' <summary>
    ''' Returning True makes the grid call PaintValue to draw the preview box beside the property
    ''' text.
    ''' </summary>
    Public Overrides Function GetPaintValueSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Sub PaintValue(ByVal e As System.Drawing.Design.PaintValueEventArgs)
        Dim graphics As Graphics = e.Graphics
        Dim bounds As Rectangle = e.Bounds
        Dim spacing As Integer = 2
        Dim pnt As Point = New Point(bounds.X + spacing + 1, bounds.Y + spacing + 1)
        ' Square size comes from the larger bound; for 20x14 bounds, sz is 18, childsize is
        ' CInt(9.0-2)=7 wide by CInt(9-2-2)=5 high, and the top-left square starts at X+3, Y+3.
        Dim sz As Integer = System.Math.Max(bounds.Width, bounds.Height) - 2
        Dim childsize As Size = New Size(CInt(sz / 2.0 - spacing), CInt(sz / 2 - spacing - 2))
        Dim textBrush As SolidBrush = New SolidBrush(Color.Black)
        Dim bgBrush As SolidBrush = New SolidBrush(Color.LightGray)
        If TypeOf e.Value Is RectangleEdgeFilter Then
            Dim state As RectangleEdgeFilter = CType(CInt(e.Value), RectangleEdgeFilter)
            ' A set flag fills its corner square black and a cleared one light gray; the top-right
            ' square starts at Right-7-2 in the example, and the bottom row at Bottom-5-2.
            If (state And RectangleEdgeFilter.TopLeft) = RectangleEdgeFilter.TopLeft Then
                graphics.FillRectangle(textBrush, New Rectangle(pnt, childsize))
            Else
                graphics.FillRectangle(bgBrush, New Rectangle(pnt, childsize))
            End If
            pnt.X = CInt(bounds.Right - childsize.Width - spacing)
            If (state And RectangleEdgeFilter.TopRight) = RectangleEdgeFilter.TopRight Then
                graphics.FillRectangle(textBrush, New Rectangle(pnt, childsize))
            Else
                graphics.FillRectangle(bgBrush, New Rectangle(pnt, childsize))
            End If
            pnt.X = bounds.X + spacing + 1
            pnt.Y = bounds.Bottom - childsize.Height - spacing
            If (state And RectangleEdgeFilter.BottomLeft) = RectangleEdgeFilter.BottomLeft Then
                graphics.FillRectangle(textBrush, New Rectangle(pnt, childsize))
            Else
                graphics.FillRectangle(bgBrush, New Rectangle(pnt, childsize))
            End If
            pnt.X = CInt(bounds.Right - childsize.Width - spacing)
            If (state And RectangleEdgeFilter.BottomRight) = RectangleEdgeFilter.BottomRight Then
                graphics.FillRectangle(textBrush, New Rectangle(pnt, childsize))
            Else
                graphics.FillRectangle(bgBrush, New Rectangle(pnt, childsize))
            End If
        End If
        textBrush.Dispose()
        bgBrush.Dispose()
        graphics.InterpolationMode = InterpolationMode.Default
        ' The base PaintValue is called whether or not the value was a RectangleEdgeFilter.
        MyBase.PaintValue(e)
    End Sub

End Class


Public Class BorderConverter
    Inherits TypeConverter
    Private objectType As Type

    ''' <summary>
    ''' Exposes the value's own properties, filtered by the given attributes, as the grid's child
    ''' rows.
    ''' </summary>
    Public Overrides Function GetProperties(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal value As Object, ByVal attributes() As Attribute) As System.ComponentModel.PropertyDescriptorCollection
        Return TypeDescriptor.GetProperties(value, attributes)
    End Function


    Public Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return MyBase.GetPropertiesSupported(context)
    End Function


    ''' <summary>
    ''' All and None are written as single names; any other value lists every member other than None
    ''' and All whose bits are all set, in Enum.GetValues order, joined by ", ", so TopLeft Or
    ''' BottomRight becomes "TopLeft, BottomRight".
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        If destinationType Is GetType(String) Then
            If TypeOf value Is RectangleEdgeFilter Then
                Dim filter As RectangleEdgeFilter = CType(CInt(value), RectangleEdgeFilter)
                Dim ret As String = ""
                If filter = RectangleEdgeFilter.All Then
                    Return "All"
                ElseIf filter = RectangleEdgeFilter.None Then
                    Return "None"
                Else
                    Dim filterValues As Array = [Enum].GetValues(GetType(RectangleEdgeFilter))
                    Dim filterNames As String() = [Enum].GetNames(GetType(RectangleEdgeFilter))
                    For i As Integer = 0 To filterValues.Length - 1
                        If filterValues(i) <> RectangleEdgeFilter.None AndAlso filterValues(i) <> RectangleEdgeFilter.All AndAlso (filter And filterValues(i)) = filterValues(i) Then
                            ret &= filterNames(i) & ", "
                        End If
                    Next
                End If
                ' Drops the trailing ", "; if no member matched, control falls through to the base
                ' conversion.
                If ret.Length > 2 Then
                    Return ret.Substring(0, ret.Length - 2)
                End If
            End If
        End If

        ' Non-string targets and values that are not RectangleEdgeFilter go to the base converter.
        Return MyBase.ConvertTo(value, destinationType)
    End Function

    ''' <summary>
    ''' Accepting String lets the grid take typed text such as "TopLeft, BottomRight" and pass it to
    ''' ConvertFrom.
    ''' </summary>
    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If

        Return MyBase.CanConvertFrom(context, sourceType)
    End Function


    ''' <summary>
    ''' Only an exact "All" maps to All; other text is split on commas, each trimmed part is
    ''' compared case-sensitively with the member names, and the matching values are ORed together,
    ''' so unknown names are skipped and an empty string gives None.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            Dim source As String = CStr(value)
            If source = "All" Then
                Return RectangleEdgeFilter.All
            Else
                Dim filter As RectangleEdgeFilter = RectangleEdgeFilter.None
                Dim arr As String() = source.Split(","c)
                Dim filterValues As Array = [Enum].GetValues(GetType(RectangleEdgeFilter))
                Dim filterNames As String() = [Enum].GetNames(GetType(RectangleEdgeFilter))
                For Each part As String In arr
                    Dim str As String = part.Trim()
                    If filterNames.Contains(str) Then
                        For i As Integer = 0 To filterNames.Length - 1
                            If filterNames(i) = str Then
                                ' Exit For stops at the first matching name, so each part adds one
                                ' member's value.
                                filter = filter Or CType(CInt(filterValues(i)), RectangleEdgeFilter)
                                Exit For
                            End If
                        Next
                    End If
                Next
                Return filter
            End If
        End If
        ' Non-string input goes to the base converter.
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class
