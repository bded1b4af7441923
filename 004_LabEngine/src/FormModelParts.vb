Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices

Partial Public MustInherit Class BaseItem
    Public Sub New(p As Project)
        _Extras = New ObservableCollection(Of Extra)
        AddHandler _Extras.CollectionChanged, AddressOf ExtraChanged
        _GUID = System.Guid.NewGuid
        Project = p
    End Sub
End Class

Partial Public Class Binding
    ''' <summary>
    ''' The element name that BaseItem and Field read back.
    ''' </summary>
    Public Const sElementName As String = "Binding"
End Class

Partial Public Class FieldTypes

    Partial Public MustInherit Class FieldType
        Public Sub New(p As Project)
            MyBase.New(p)
            _border_value = New Border
            _textFormat = New StringFormat
            _font_value = New Font("Tahoma", 9)
            _padding = New Padding(2)
            _fcolor_value = Color.Black
            _bcolor_value = Color.Transparent
            _stab = True
            _alignment = ContentAlignment.TopLeft
            UpdateTextFormat()
            Caption = DefaultCaption
            Size = New Size(200, 24)
            AddHandler PropertyChanged, Sub(s, e) If e.PropertyName.Split(":"c)(0) = "Bounds" Then UpdateInnerBounds()
            UpdateInnerBounds()
        End Sub

        ''' <summary>
        ''' The bounds less the padding.
        ''' </summary>
        Private Sub UpdateInnerBounds()
            _innerbounds = New Rectangle(GetInnerLocation(), New Size(Bounds.Width - _padding.Horizontal, Bounds.Height - _padding.Vertical))
        End Sub
    End Class

    Partial Public MustInherit Class TypeValueBase
        Public Sub New(p As Project)
            MyBase.New(p)
            _number_evaluator = New System.Xml.XPath.XPathDocument(New IO.StringReader("<n/>")).CreateNavigator
            ' Drops whatever cannot be part of a number or an XPath sum, such as currency signs.
            _number_regex = New System.Text.RegularExpressions.Regex("[^\d\s.,+\-*/()a-z]")
            _cfont_value = Font
            _cformat_value = ""
            _cprefix_value = ""
            _cpostfix_value = ""
            _vvisible_value = True
            _calign_value = ContentAlignment.TopLeft
        End Sub
    End Class

    Partial Public Class CheckBox
        Public Sub New(p As Project)
            MyBase.New(p)
            Caption = "<New CheckBox>"
            Description = "CheckBox"
            _cbsize = New Size(13, 13)
        End Sub
    End Class

    Partial Public Class Multi
        ''' <summary>
        ''' Default caption, value appearance and two items, the first one selected.
        ''' </summary>
        Private Sub ReCreateValues()
            Caption = "<New Multi>"
            Description = "Multi"
            _cbsize = New Size(13, 13)
            ValueForeColor = ForeColor
            ValueBackColor = BackColor
            _items_value.Clear()
            _items_value.Add(New Item With {.Name = "Item_1", .Value = "Value 1"})
            _items_value.Add(New Item With {.Name = "Item_2", .Value = "Value 2"})
            Value = _items_value(0).Value
        End Sub
    End Class

End Class

Partial Public Class MinDistanceBetweenRectsSides
    ''' <summary>
    ''' The middle points of the four sides: top, right, bottom, left.
    ''' </summary>
    Public Shared Function GetRectPoints(ByVal r As Rectangle) As Point()
        Return {New Point(r.Left + r.Width \ 2, r.Top), New Point(r.Right, r.Top + r.Height \ 2),
                New Point(r.Left + r.Width \ 2, r.Bottom), New Point(r.Left, r.Top + r.Height \ 2)}
    End Function
End Class

''' <summary>
''' Rectangles whose corners named in edges are rounded with the given radius.
''' </summary>
Public Module GraphicsRoundedRectangle
    Private Function RoundedPath(r As Rectangle, radius As Integer, edges As RectangleEdgeFilter) As GraphicsPath
        Dim path As New GraphicsPath
        Dim d = Math.Min(radius * 2, Math.Min(r.Width, r.Height))
        If d <= 0 Then
            path.AddRectangle(r)
            Return path
        End If
        If (edges And RectangleEdgeFilter.TopLeft) <> 0 Then path.AddArc(r.X, r.Y, d, d, 180, 90) Else path.AddLine(r.X, r.Y, r.X, r.Y)
        If (edges And RectangleEdgeFilter.TopRight) <> 0 Then path.AddArc(r.Right - d, r.Y, d, d, 270, 90) Else path.AddLine(r.Right, r.Y, r.Right, r.Y)
        If (edges And RectangleEdgeFilter.BottomRight) <> 0 Then path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90) Else path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
        If (edges And RectangleEdgeFilter.BottomLeft) <> 0 Then path.AddArc(r.X, r.Bottom - d, d, d, 90, 90) Else path.AddLine(r.X, r.Bottom, r.X, r.Bottom)
        path.CloseFigure()
        Return path
    End Function

    <Extension>
    Public Sub DrawRoundedRectangle(g As Graphics, pen As Pen, r As Rectangle, radius As Integer, Optional edges As RectangleEdgeFilter = RectangleEdgeFilter.All)
        Using path = RoundedPath(r, radius, edges)
            g.DrawPath(pen, path)
        End Using
    End Sub

    <Extension>
    Public Sub FillRoundedRectangle(g As Graphics, brush As Brush, r As Rectangle, radius As Integer, Optional edges As RectangleEdgeFilter = RectangleEdgeFilter.All)
        Using path = RoundedPath(r, radius, edges)
            g.FillPath(brush, path)
        End Using
    End Sub
End Module
