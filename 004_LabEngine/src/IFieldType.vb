' Declares what a field type hosted in a Field must expose: appearance, layout and tab settings, a
' read-only kind and inner bounds, and methods to draw, measure content and load from XML.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml.Linq
''' <summary>
''' Defines the base requirements for any field type that resides in a Field
''' </summary>
Public Interface IFieldType

    Property ForeColor() As Drawing.Color
    Property BackColor() As Drawing.Color
    Property Font() As Drawing.Font
    ReadOnly Property InnerBounds() As Drawing.Rectangle
    ReadOnly Property Type() As FieldType
    Property Alignment() As ContentAlignment

    Property Padding() As Padding
    Property TabIndex() As Integer
    Property TabStop() As Boolean

    ''' <summary>
    ''' Kinds run consecutively from zero and are single values, not combinable flags.
    ''' </summary>
    Enum FieldType
        Label = 0
        Text = 1
        CheckBox = 2
        Range = 3
        Multi = 4
        Shape = 5
        Image = 6
    End Enum

    Sub Render(ByVal g As Graphics)
    Function GetContentsSize(ByVal g As Graphics) As Drawing.Size
    Sub SetFromXML(ByVal xml As XElement)

End Interface
