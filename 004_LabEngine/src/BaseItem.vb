' Defines the shared base for project items that carry a caption, description, bounds, z-order,
' read-only flag, GUID, a list of key/value extras and a data binding, and that round-trip through
' XML. Setters store a value only when it differs and then raise PropertyChanged with a name of
' the form "Name:message". Assigning Project creates the Binding, whose change events reach
' BindingChanged and can rewrite Caption. SetFromXML and ToXML both use that Binding, so Project
' must be set before either is called. Derived types supply BoundsBorder and Clone.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Public MustInherit Class BaseItem
    Implements IBaseItem, INotifyPropertyChanged, ICloneable

    ''' <summary>
    ''' A single key/value pair kept in Extras and serialized as an Extra element with Key and Value
    ''' children.
    ''' </summary>
    Public Class Extra
        Implements INotifyPropertyChanged

        Private _Key As String
        Private _Value As String

        ''' <summary>
        ''' The parameterless constructor gives a preset pair rather than empty strings.
        ''' </summary>
        Public Sub New()
            Me._Key = "RecordingTechnique"
            Me._Value = "101"
        End Sub
        Public Sub New(ByVal key As String, ByVal value As String)
            Me._Key = key
            Me._Value = value
        End Sub
        Public Property Key As String
            Get
                Return _Key
            End Get
            Set(value As String)
                If _Key <> value Then
                    _Key = value
                    ' This event keeps the underscore and joins with ">>", so a Key edit is raised
                    ' as "_Key>>". BaseItem does not read that text; it only relays any change as
                    ' "Extras:".
                    NotifyPropertyChanged(NameOf(_Key), "")
                End If
            End Set
        End Property
        Public Property Value As String
            Get
                Return _Value
            End Get
            Set(value As String)
                If _Value <> value Then
                    _Value = value
                    NotifyPropertyChanged(NameOf(_Value), "")
                End If
            End Set
        End Property
        Public Overrides Function ToString() As String
            Return String.Format("{0} = {1}", _Key, _Value)
        End Function
        ''' <summary>
        ''' Produces the Extra element that SetFromXML reads back under Extras, with the key and
        ''' value as element text.
        ''' </summary>
        Public Function ToXML() As XElement
            Dim XItem As XElement
            Dim X As XElement
            Dim Ns As XNamespace = ""
            Dim xExtra As XName = Ns.GetName(NameOf(Extra))
            Dim xKey As XName = Ns.GetName(NameOf(Key))
            Dim xValue As XName = Ns.GetName(NameOf(Value))

            XItem = New XElement(xExtra)
            X = New XElement(xKey)
            X.Add(_Key)
            XItem.Add(X)
            X = New XElement(xValue)
            X.Add(_Value)
            XItem.Add(X)
            Return XItem
        End Function

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Private Sub NotifyPropertyChanged(<CallerMemberName> Optional ByVal propertyName As String = "", Optional ByVal message As String = "")
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName + ">>" + message))
        End Sub

    End Class

    Public MustOverride ReadOnly Property BoundsBorder As Border Implements IBaseItem.BoundsBorder
    Public MustOverride Function Clone() As Object Implements ICloneable.Clone

    ' INotifyPropertyChanged
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Private _Project As Project
    <Browsable(False)>
    Public Property Project() As Project
        Get
            Return _Project
        End Get
        Set(ByVal value As Project)
            BindProject(value)
        End Set
    End Property
    Private Sub BindProject(ByVal NewProject As Project)
        _Project = NewProject
        ' Each Project assignment builds a new Binding for that project and subscribes to it,
        ' replacing the previous Binding. BindingChanged is overridable, so a part's own handling
        ' (TypeValueBase's) stays joined to the new Binding too.
        _Binding = New Binding(_Project)
        AddHandler _Binding.PropertyChanged, AddressOf BindingChanged
    End Sub
    ''' <summary>
    ''' Every collection change raises "Extras:". Added items are also hooked, so later edits to
    ''' their Key or Value raise "Extras:" too. Only Add actions hook items; other actions just
    ''' notify.
    ''' </summary>
    Private Sub ExtraChanged(ByVal sender As Object, ByVal e As NotifyCollectionChangedEventArgs)
        If e.Action = NotifyCollectionChangedAction.Add Then
            For Each o In e.NewItems
                Dim item = DirectCast(o, Extra)
                ' The lambda ignores the Extra's own event arguments and reports the change as one
                ' on Extras, with this item as sender.
                AddHandler item.PropertyChanged, Sub() Me.NotifyPropertyChanged(NameOf(Extras))
            Next
        End If
        Me.NotifyPropertyChanged(NameOf(Extras))
    End Sub

    <Category("Base")>
    Public ReadOnly Property Extras() As ObservableCollection(Of Extra) Implements IBaseItem.Extras
    <Category("Base")>
    Public Property [ReadOnly]() As Boolean Implements IBaseItem.[ReadOnly]
        Get
            Return _ReadOnly
        End Get
        Set(ByVal value As Boolean)
            If _ReadOnly <> value Then
                _ReadOnly = value
                ' The field name is raised without its underscore, so listeners see "ReadOnly:".
                ' The other setters follow the same pattern.
                NotifyPropertyChanged(NameOf(_ReadOnly), "")
            End If
        End Set
    End Property
    Private _ReadOnly As Boolean

    <Category("Base")>
    <Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Property Description() As String Implements IBaseItem.Description
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            If _Description <> value Then
                _Description = value
                NotifyPropertyChanged(NameOf(_Description), "")
            End If
        End Set
    End Property
    Private _Description As String

    <Category("Base")>
    <Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Property Caption() As String Implements IBaseItem.Caption
        Get
            Return _Caption
        End Get
        Set(ByVal value As String)
            If _Caption <> value Then
                _Caption = value
                NotifyPropertyChanged(NameOf(_Caption), "")
            End If
        End Set
    End Property
    Private _Caption As String


    ''' <summary>
    ''' GUID has no change notification; it is written by ToXML and restored by SetFromXML.
    ''' </summary>
    <Browsable(False)>
    Public Property GUID As Guid Implements IBaseItem.GUID
    <Category("Base")>
    Public Overridable ReadOnly Property Binding As Binding Implements IBaseItem.Binding
    <Category("Appearance")>
    Public Property ZOrder() As Integer Implements IBaseItem.ZOrder
        Get
            Return _ZOrder
        End Get
        Set(ByVal value As Integer)
            If _ZOrder <> value Then
                Dim OldZ As Integer = _ZOrder
                _ZOrder = value
                ' A Field moves its types with it. For example, changing ZOrder from 2 to 5 adds 3
                ' to each entry in Types, which keeps their offsets from the field.
                If TypeOf Me Is Field Then
                    Dim F As Field = DirectCast(Me, Field)
                    For Each FieldType In F.Types
                        FieldType.ZOrder += _ZOrder - OldZ
                    Next
                End If
                NotifyPropertyChanged(NameOf(_ZOrder), "")
            End If
        End Set
    End Property
    Private _ZOrder As Integer

    <Category("Appearance")>
    Public Property Location() As Point Implements IBaseItem.Location
        Get
            Return _Bounds.Location
        End Get
        Set(ByVal value As Point)
            ' Setting Location or Size goes through Bounds, so either raises a single "Bounds:"
            ' change, and none if the rectangle is unchanged.
            Bounds = New Rectangle(value, _Bounds.Size)
        End Set
    End Property
    <Category("Appearance")>
    Public Property Size() As Size Implements IBaseItem.Size
        Get
            Return _Bounds.Size
        End Get
        Set(ByVal value As Size)
            Bounds = New Rectangle(_Bounds.Location, value)
        End Set
    End Property
    Public Property Bounds As Rectangle
        Get
            Return _Bounds
        End Get
        Set(value As Rectangle)
            If _Bounds <> value Then
                _Bounds = value
                NotifyPropertyChanged(NameOf(_Bounds), "")
            End If
        End Set
    End Property
    Private _Bounds As Rectangle

    Protected Overridable Overloads Sub NotifyPropertyChanged(<CallerMemberName> Optional ByVal propertyName As String = "", Optional ByVal message As String = "")
        ' PropertyName is the name and message joined by ":", for example "Extras:" when the
        ' message is empty.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName.TrimStart("_"c) + ":" + message))
    End Sub

    ''' <summary>
    ''' Raises a prepared event unchanged, so the property name skips the underscore trimming and
    ''' ":" joining of the overload above.
    ''' </summary>
    Protected Overridable Overloads Sub NotifyPropertyChanged(e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Lets a handler pass on an event as if it came from another sender; BindingChanged uses it to
    ''' forward the Binding's own event.
    ''' </summary>
    Protected Overridable Overloads Sub NotifyPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Reads a child BaseItem element of the given element, which is the element ToXML builds when
    ''' a caller nests it. Caption, Description, ZOrder, Bounds, ReadOnly and GUID are written to
    ''' their fields directly, so no change events are raised. Project must already be set, because
    ''' _Binding is only created by the Project setter.
    ''' </summary>
    Public Overridable Sub SetFromXML(ByVal xml As XElement)
        Dim Ns As XNamespace = ""
        Dim xItem As XName = Ns.GetName(NameOf(BaseItem))
        Dim xDescription As XName = Ns.GetName(NameOf(Description))
        Dim xCaption As XName = Ns.GetName(NameOf(Caption))
        Dim xBounds As XName = Ns.GetName(NameOf(Bounds))
        Dim xZOrder As XName = Ns.GetName(NameOf(ZOrder))
        Dim xBinding As XName = Ns.GetName(NameOf(Binding))
        Dim xGUID As XName = Ns.GetName(NameOf(GUID))
        Dim xReadOnly As XName = Ns.GetName(NameOf([ReadOnly]))
        Dim xExtras As XName = Ns.GetName(NameOf(Extras))
        Dim xExtra As XName = Ns.GetName(NameOf(Extra))
        Dim xKey As XName = Ns.GetName(NameOf(Extra.Key))
        Dim xValue As XName = Ns.GetName(NameOf(Extra.Value))

        ' A missing child element gives Nothing here rather than an error, so an absent Caption or
        ' Description leaves the field Nothing.
        Me._Caption = xml.Elements(xItem).Elements(xCaption).Value
        Me._Description = xml.Elements(xItem).Elements(xDescription).Value
        Me._Bounds = Project.ParseString(Of Rectangle)(xml.Elements(xItem).Elements(xBounds).Value)
        ' On a missing or non-numeric value TryParse stores 0, so ZOrder is reset rather than
        ' kept; ReadOnly below becomes False the same way.
        Integer.TryParse(xml.Elements(xItem).Elements(xZOrder).Value, _ZOrder)
        Me._Binding.SetFromXML(xml.Elements(xItem).Elements(xBinding)(0))
        ' A missing or empty GUID element leaves the current GUID unchanged, because Nothing
        ' compares equal to "". A non-empty value that is not a valid GUID makes Guid.Parse throw.
        If xml.Elements(xItem).Elements(xGUID).Value <> "" Then
            _GUID = Guid.Parse(xml.Elements(xItem).Elements(xGUID).Value)
        End If
        Boolean.TryParse(xml.Elements(xItem).Elements(xReadOnly).Value, _ReadOnly)
        ' Read extras are appended to whatever the collection already holds. Each Add passes
        ' through the collection's change events, so listeners see "Extras:".
        For Each X In xml.Elements(xItem).Elements(xExtras).Elements(xExtra)
            Me._Extras.Add(New Extra(X.Elements(xKey).Value, X.Elements(xValue).Value))
        Next
    End Sub

    ''' <summary>
    ''' Element order here is Description, Caption, ZOrder, Bounds, Binding, GUID, ReadOnly, Extras.
    ''' SetFromXML looks children up by name, so the order does not affect reading.
    ''' </summary>
    Public Overridable Function ToXML() As XElement Implements IBaseItem.ToXML
        Dim XItem As XElement
        Dim X As XElement
        Dim Ns As XNamespace = ""
        Dim xBaseItem As XName = Ns.GetName(NameOf(BaseItem))
        Dim xDescription As XName = Ns.GetName(NameOf(Description))
        Dim xCaption As XName = Ns.GetName(NameOf(Caption))
        Dim xBounds As XName = Ns.GetName(NameOf(Bounds))
        Dim xZOrder As XName = Ns.GetName(NameOf(ZOrder))
        Dim xGUID As XName = Ns.GetName(NameOf(GUID))
        Dim xReadOnly As XName = Ns.GetName(NameOf([ReadOnly]))
        Dim xExtras As XName = Ns.GetName(NameOf(Extras))

        XItem = New XElement(xBaseItem)
        X = New XElement(xDescription)
        X.Add(_Description)
        XItem.Add(X)
        X = New XElement(xCaption)
        X.Add(_Caption)
        XItem.Add(X)
        X = New XElement(xZOrder)
        X.Add(_ZOrder)
        XItem.Add(X)
        X = New XElement(xBounds)
        ' The rectangle's ToString text is the form Project.ParseString(Of Rectangle) turns back
        ' into a Rectangle in SetFromXML.
        X.Add(_Bounds.ToString)
        XItem.Add(X)
        ' The Binding writes its own element, which SetFromXML passes back to Binding.SetFromXML.
        XItem.Add(_Binding.ToXML)
        X = New XElement(xGUID)
        X.Add(_GUID.ToString)
        XItem.Add(X)

        X = New XElement(xReadOnly)
        X.Add([_ReadOnly].ToString)
        XItem.Add(X)
        X = New XElement(xExtras)
        ' Each Extra becomes one child of the Extras element; an empty collection yields an empty
        ' Extras element.
        X.Add(From Extra In _Extras Select XE = Extra.ToXML)
        XItem.Add(X)
        Return XItem
    End Function

    Public Overrides Function ToString() As String Implements IBaseItem.ToString
        ' A Nothing caption compares equal to "", so it falls through to Description as well.
        If _Caption <> "" Then Return _Caption
        Return _Description
    End Function
    Public Shared Operator =(ByVal bi1 As BaseItem, ByVal bi2 As BaseItem) As Boolean
        ' Two Nothing items are equal and Nothing equals no item; otherwise Equals decides.
        Return Object.Equals(bi1, bi2)
    End Operator
    Public Shared Operator <>(ByVal bi1 As BaseItem, ByVal bi2 As BaseItem) As Boolean
        Return Not (bi1 = bi2)
    End Operator

    ''' <summary>
    ''' Reacts only while the binding is active. Changes to its source, target or field refresh
    ''' Caption, and value changes are relayed to this item's listeners.
    ''' </summary>
    Protected Overridable Sub BindingChanged(sender As Object, e As PropertyChangedEventArgs)
        If _Binding.Bind = Binding.BindSource.None Then Exit Sub
        ' Binding names its events in the same "Name:message" form, so only the part before the
        ' first ":" is matched.
        Dim pName = e.PropertyName.Split(":"c)(0)
        Select Case pName
            Case NameOf(_Binding.Bind),
                 NameOf(_Binding.CaptionBindTarget),
                 NameOf(_Binding.Field)
                ' Caption is set through its property, so a "Caption:" event follows only when the
                ' bound name or value differs from the current caption. A target other than Name
                ' or Value leaves Caption alone.
                Select Case _Binding.CaptionBindTarget
                    Case Binding.BindTarget.Name
                        Me.Caption = _Binding.Field.Name
                    Case Binding.BindTarget.Value
                        Me.Caption = _Binding.Value
                End Select
            Case NameOf(_Binding.Value)
                ' The event is forwarded with the Binding as sender and its original arguments, so
                ' listeners receive "Value:…" rather than a change on this item.
                NotifyPropertyChanged(sender, e)
        End Select
    End Sub

End Class
