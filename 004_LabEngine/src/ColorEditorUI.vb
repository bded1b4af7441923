' Provides a drop-down color editor panel where a color is picked from a wheel control or from a
' list of known color names, and the result is handed back as the same kind of object that was
' passed in. The constructor stores the editor service and the starting value. Load fills the name
' list and seeds the wheel from a Pen, SolidBrush or Color. OK or a double-click rebuilds
' editValue from the wheel's color and closes the drop-down, while Cancel closes it and leaves
' editValue as it was.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Public Class ColorEditorUI

    Private editorService As IWindowsFormsEditorService

    Public editValue As Object

    Public Sub New(editorService As IWindowsFormsEditorService, value As Object)
        InitializeComponent()
        Me.editorService = editorService
        Me.editValue = value
    End Sub

    '' Events

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        SetReturnValue()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        editorService.CloseDropDown()
    End Sub

    Private Sub ColorEditorUI_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim colorName As String
        ' The two extra pixels leave room for the one-pixel margin around each swatch drawn in
        ' DrawColorItem.
        NamedColorList.ItemHeight += 2
        For Each colorName In [Enum].GetNames(GetType(System.Drawing.KnownColor))
            NamedColorList.Items.Add(colorName)
        Next colorName

        If TypeOf editValue Is Pen Then
            WheelControl.Color = CType(editValue, Pen).Color
        ElseIf TypeOf editValue Is Drawing.SolidBrush Then
            WheelControl.Color = CType(editValue, SolidBrush).Color
        ElseIf TypeOf editValue Is Color Then
            WheelControl.Color = CType(editValue, Color)
        End If
    End Sub

    ''' <summary>
    ''' Only Pen, SolidBrush and Color values are replaced; a value of any other type stays as
    ''' passed in, though the drop-down still closes.
    ''' </summary>
    Private Sub SetReturnValue()
        If TypeOf editValue Is Pen Then
            editValue = New Pen(WheelControl.Color)
        ElseIf TypeOf editValue Is Drawing.SolidBrush Then
            editValue = New SolidBrush(WheelControl.Color)
        ElseIf TypeOf editValue Is Color Then
            editValue = WheelControl.Color
        End If
        editorService.CloseDropDown()
    End Sub

    Private Sub DrawColorItem(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.DrawItemEventArgs) _
                              Handles NamedColorList.DrawItem

        Dim g As Graphics = e.Graphics
        Dim myBounds As Rectangle = e.Bounds

        ' The swatch is twice as wide as it is tall; a 15-pixel-high item gives a 26 by 13 swatch
        ' at offset 1,1, and the text starts 28 pixels to the right.
        Dim colorSwatchSize As Integer = Math.Min(myBounds.Width, myBounds.Height) - 2
        Dim colorName As Object = NamedColorList.Items(e.Index)
        Dim webColor As Color = Color.FromName(CStr(colorName))
        Dim textColor As Color = NamedColorList.ForeColor
        e.DrawBackground()

        ' Selected rows use the system highlight-text color so the name stays readable over the
        ' highlight background painted by DrawBackground.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            textColor = Color.FromKnownColor(KnownColor.HighlightText)
        End If

        Using b As New SolidBrush(webColor)
            g.FillRectangle(b, myBounds.X + 1, myBounds.Y + 1, _
                            colorSwatchSize * 2, colorSwatchSize)
        End Using

        myBounds.Width -= colorSwatchSize * 2 + 2
        myBounds.X += colorSwatchSize * 2 + 2
        Using b As New SolidBrush(textColor)
            g.DrawString(CStr(colorName), NamedColorList.Font, b, myBounds)
        End Using

        e.DrawFocusRectangle()

    End Sub

    Private Sub NamedColorList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NamedColorList.SelectedIndexChanged
        ' Choosing a name only moves the wheel; editValue changes only on OK or a double-click.
        WheelControl.Color = Color.FromName(CStr(NamedColorList.SelectedItem))
    End Sub

    Private Sub NamedColorList_DoubleClick(sender As Object, e As EventArgs) Handles NamedColorList.DoubleClick
        SetReturnValue()
    End Sub

End Class
