Imports System.Collections.ObjectModel
Imports System.Xml.Linq

''' <summary>
''' Defines the base requirements for any item of a form: a Field or one of its field types
''' </summary>
Public Interface IBaseItem

    Property Caption() As String
    Property Description() As String
    Property ZOrder() As Integer
    Property Location() As Drawing.Point
    Property Size() As Drawing.Size
    ReadOnly Property BoundsBorder() As Border
    ReadOnly Property Binding() As Binding
    Property GUID() As Guid
    ''' <summary>
    ''' ObservableCollection raises CollectionChanged on add and remove, so listeners can follow
    ''' changes to extras.
    ''' </summary>
    ReadOnly Property Extras() As ObservableCollection(Of BaseItem.Extra)
    ''' <summary>
    ''' Brackets are needed because ReadOnly is a Visual Basic keyword.
    ''' </summary>
    Property [ReadOnly]() As Boolean

    Overloads Function ToString() As String
    Function ToXML() As XElement

End Interface
