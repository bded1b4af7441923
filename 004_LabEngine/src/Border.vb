' Holds the color, width, corner radius and rounded-edge set of a border, edited as an expandable
' object in a property grid. Each property setter raises PropertyChanged only when the value
' actually changes. Render draws the border with a pen of that color and width. ToXML and
' SetFromXML write and read the four values, and Clone copies a border by passing it through both.
Imports System.Drawing.Design
Imports System.Xml.Linq
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.ComponentModel.Design
Imports System.Runtime.CompilerServices

<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class Border
    Implements INotifyPropertyChanged, ICloneable


    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged


    Private bc As Color = Color.Black
    <Editor(GetType(ColorEditor), GetType(UITypeEditor))> _
    <DisplayName("Color")>
    <Category("Appearance")>
    <TypeConverter(GetType(ColorConverter))>
    Public Property BorderColor As Color
        Get
            Return bc
        End Get
        Set(value As Color)
            ' Assigning the current value does nothing, so listeners get no event for it.
            If bc <> value Then
                bc = value
                ' CallerMemberName fills in "BorderColor", so with the empty message the event's
                ' PropertyName reads "BorderColor : ".
                NotifyPropertyChanged()
            End If
        End Set
    End Property

    Private rd As Integer = 0
    <Category("Appearance")>
    <DisplayName("Radius")>
    Public Property BorderRadius As Integer
        Get
            Return rd
        End Get
        Set(value As Integer)
            If rd <> value Then
                rd = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property

    Private sz As Integer = 0
    <Category("Appearance")>
    <DisplayName("Size")>
    Public Property BorderSize As Integer
        Get
            Return sz
        End Get
        Set(value As Integer)
            If sz <> value Then
                sz = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property

    Private ed As RectangleEdgeFilter = RectangleEdgeFilter.All
    <Category("Appearance")>
    <DisplayName("Radius Edges")>
    <TypeConverter(GetType(BorderConverter))>
    <Editor(GetType(BorderEditor), GetType(UITypeEditor))>
    Public Property RadiusEdges As RectangleEdgeFilter
        Get
            Return ed
        End Get
        Set(value As RectangleEdgeFilter)
            If ed <> value Then
                ed = value
                NotifyPropertyChanged()
            End If
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' The property grid shows this text beside the collapsed Border instead of the type name.
        Return "Expand"
    End Function

    Public Sub Render(g As Graphics, r As Rectangle)
        ' A zero or negative size draws nothing, so the default border (size 0) is invisible.
        If sz > 0 Then
            ' The Using block disposes the pen after the single draw call.
            Using p As New Pen(bc, sz)
                g.DrawRoundedRectangle(p, r, rd, ed)
            End Using
        End If
    End Sub

    Public Function ToXML() As XElement
        Dim xborder As XName = "Border"
        Dim xcolor As XName = "Color"
        Dim xsize As XName = "Size"
        Dim xradius As XName = "Radius"
        Dim xedges As XName = "Edges"

        Dim bxml As XElement = New XElement(xborder)
        Dim cxml As XElement = Nothing

        With bxml
            ' Color is saved as its signed 32-bit ARGB integer and Edges as the enum's name text,
            ' which SetFromXML parses back.
            cxml = New XElement(xcolor) : cxml.Add(bc.ToArgb) : .Add(cxml)
            cxml = New XElement(xsize) : cxml.Add(sz) : .Add(cxml)
            cxml = New XElement(xradius) : cxml.Add(rd) : .Add(cxml)
            cxml = New XElement(xedges) : cxml.Add(ed.ToString) : .Add(cxml)
        End With

        Return bxml
    End Function

    Public Sub SetFromXML(xml As XElement)
        Dim xborder As XName = "Border"
        Dim xcolor As XName = "Color"
        Dim xsize As XName = "Size"
        Dim xradius As XName = "Radius"
        Dim xedges As XName = "Edges"

        ' Fields are set directly, bypassing the setters, so loading raises no PropertyChanged
        ' event.
        bc = Color.FromArgb(xml.Elements(xcolor).Value)
        rd = xml.Elements(xradius).Value
        sz = xml.Elements(xsize).Value
        Dim ex As RectangleEdgeFilter = RectangleEdgeFilter.All
        ' If the Edges text does not parse, ed keeps its current value rather than taking ex.
        If [Enum].TryParse(xml.Elements(xedges).Value, ex) Then
            ed = ex
        End If
    End Sub

    Public Function Clone() As Object Implements ICloneable.Clone
        Dim border As New Border
        ' The copy gets the same four values but none of this object's event handlers.
        border.SetFromXML(ToXML())
        Return border
    End Function

    Protected Overridable Sub NotifyPropertyChanged(<CallerMemberName> Optional ByVal propertyName As String = "", Optional message As String = "")
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName & " : " & message))
    End Sub

    Protected Overridable Sub NotifyPropertyChanged(e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
    End Sub
End Class
