' Links a caption to one client or operator record in the project database. Source picks the
' table, Value or SourceID picks the record, and Field picks which of that record's labels
' supplies the text. Changing Source, Value or Field runs Update_SourceID. That method resolves
' the record id and hands off to UpdateData_SourceID, which reloads the label-to-value map and
' re-picks the field. Setting SourceID directly skips the lookup. Every setter raises
' PropertyChanged, and ToXML and SetFromXML persist the settings, with Clone built on that round
' trip.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

''' <summary>
''' The converter lets a property grid expand the binding into its Data Source properties.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class Binding
    Implements INotifyPropertyChanged, ICloneable

#Region "public"
    <Category("Data Source")>
    Public Property CaptionBindTarget As BindTarget
        Set(value As BindTarget)
            If _CaptionBindTarget = value Then Return
            _CaptionBindTarget = value
            NotifyPropertyChanged()
        End Set
        Get
            Return _CaptionBindTarget
        End Get
    End Property

    <Category("Data Source")>
    Public Property Source As BindSource
        Set(value As BindSource)
            If _Source = value Then Return
            _Source = value
            ' Resetting the id before the lookup makes Update_SourceID fall back to the new
            ' table's default record when Value matches no single row, rather than keeping an id
            ' that belongs to the other table.
            _sourceID = 0
            Update_SourceID()
            NotifyPropertyChanged()
        End Set
        Get
            Return _Source
        End Get
    End Property

    <Category("Data Source")>
    Public Property Value As String
        Set(value As String)
            If _Value = value Then Return
            _Value = value
            Update_SourceID()
            NotifyPropertyChanged()
        End Set
        Get
            ' Once a record is loaded, the chosen label's value replaces the typed text. The key
            ' lookup works because SetField stores the dictionary's own key instance in
            ' _fieldInfo; FieldInfo defines no Equals or GetHashCode, so the dictionary compares
            ' keys by reference.
            If _sourceID > 0 Then If _data.ContainsKey(_fieldInfo) Then Return _data(_fieldInfo)
            Return _Value
        End Get
    End Property

    <Browsable(False)>
    Public Property SourceID As Integer
        Set(value As Integer)
            _sourceID = value
            ' Zero asks for a lookup by Value; any other id loads that record's labels directly,
            ' and an id no row has leaves _data empty.
            If _sourceID = 0 Then Update_SourceID() Else UpdateData_SourceID()
            NotifyPropertyChanged()
        End Set
        Get
            Return _sourceID
        End Get
    End Property

    <Category("Data Source")>
    <TypeConverter(GetType(OptionConverter))>
    Public Property Field As FieldInfo
        Set(value As FieldInfo)
            ' Uses FieldInfo's GUID comparison, so choosing another instance of the same label is
            ' ignored.
            If _fieldInfo = value Then Return
            _fieldInfo = value
            Update_SourceID()
            NotifyPropertyChanged()
        End Set
        Get
            ' With no field chosen, the first label of the loaded record is shown, or an empty
            ' FieldInfo when nothing is loaded.
            If _fieldInfo.IsSet = False Then
                If _data.Count = 0 Then Return New FieldInfo
                Return _data.Keys.First
            End If
            Return _fieldInfo
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Values As List(Of String)
        Get
            Dim vals As New List(Of String)
            If _Source <> BindSource.None Then
                ' First requires a labels row whose guid matches the current field.
                Dim labelId = (From l In _prj.DB.Data.labels Where l.guid = _fieldInfo.GUID).First.id
                Select Case _Source
                    Case BindSource.Clients
                        ' Collects this label's value from every client, not only the bound one.
                        vals = (From c In _prj.DB.Data.clients_labels Where c.labelId = labelId Select c.value).ToList
                    Case BindSource.Operators
                        vals = (From c In _prj.DB.Data.operators_labels Where c.labelId = labelId Select c.value).ToList
                End Select
            End If
            Return vals
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Bind As BindSource
        Get
            Return _Source
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Fields As List(Of FieldInfo)
        Get
            Return _data.Keys.ToList
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Data As Dictionary(Of FieldInfo, String)
        Get
            Return _data
        End Get
    End Property
#End Region

#Region "nested"
    Enum BindTarget
        None
        Name
        Value
    End Enum

    Enum BindSource
        None
        Clients
        Operators
    End Enum
#End Region

#Region "private"
    Private _Value As String = ""
    Private _Source As BindSource = BindSource.None
    ''' <summary>
    ''' Label values of the loaded record, keyed by FieldInfo instances created at load time and
    ''' rebuilt on every reload.
    ''' </summary>
    Private _data As New Dictionary(Of FieldInfo, String)
    Private _fieldInfo As New FieldInfo
    Private _sourceID As Integer
    Private _CaptionBindTarget As BindTarget = BindTarget.Name
    Private _prj As Project
    ''' <summary>
    ''' Cached id of the first row of each label table, fetched once and reused as the fallback
    ''' record.
    ''' </summary>
    Private ClientsLabelDefaultValue As Integer
    Private OperatorsLabelDefaultValue As Integer
#End Region

#Region "constructor"
    Sub New(p As Project)
        _prj = p
        _Source = BindSource.None
    End Sub
#End Region

#Region "update"
    ''' <summary>
    ''' Resolves _sourceID from the text in _Value. Exactly one equal label row gives that row's
    ''' owner id. Zero or several matches keep a nonzero id, or replace a zero id with the cached
    ''' first-row id. For example, Value "A" matching rows for clients 3 and 5 leaves the id
    ''' unchanged.
    ''' </summary>
    Private Sub Update_SourceID()
        ' These early returns leave _sourceID and _data as they were.
        If _prj.EnableBinding = False Then Return
        If _Source = BindSource.None Then Return
        If _prj.DB Is Nothing Then Return

        Dim clbind As IQueryable(Of clients_labels), olbind As IQueryable(Of operators_labels)

        Select Case _Source
            Case BindSource.Clients
                clbind = _prj.DB.Data.clients_labels.Where(Function(cl) cl.value = _Value)

                If clbind.Count = 1 Then
                    _sourceID = clbind.First.clientId
                ElseIf _sourceID = 0 Then
                    ' First throws on an empty clients_labels table.
                    If ClientsLabelDefaultValue = 0 Then ClientsLabelDefaultValue = _prj.DB.Data.clients_labels.First.clientId
                    _sourceID = ClientsLabelDefaultValue
                End If

            Case BindSource.Operators
                olbind = _prj.DB.Data.operators_labels.Where(Function(cl) cl.value = _Value)
                If olbind.Count = 1 Then
                    _sourceID = olbind.First.operatorId
                ElseIf _sourceID = 0 Then
                    If OperatorsLabelDefaultValue = 0 Then OperatorsLabelDefaultValue = _prj.DB.Data.operators_labels.First.operatorId
                    _sourceID = OperatorsLabelDefaultValue
                End If
        End Select
        UpdateData_SourceID()

        ' Listeners receive the name "SourceID: ", since the message argument is empty.
        NotifyPropertyChanged("SourceID")
    End Sub

    ''' <summary>
    ''' Rebuilds _data from every label row owned by _sourceID, then re-points _fieldInfo at the
    ''' matching new key. Clearing first means any early return leaves the map empty, so Value falls
    ''' back to its typed text.
    ''' </summary>
    Private Sub UpdateData_SourceID()
        _data.Clear()
        If _Source = BindSource.None Then Return
        If _prj.DB Is Nothing Then Return
        If _sourceID <= 0 Then Return
        Select Case _Source
            Case Is = BindSource.Clients
                For Each item In (From c In _prj.DB.Data.clients_labels Where c.clientId = _sourceID).ToList
                    ' Each row gets a new FieldInfo, and keys compare by reference, so Add cannot
                    ' collide on a repeated label.
                    _data.Add(New FieldInfo(item.label), item.value)
                Next

            Case BindSource.Operators
                For Each item In (From c In _prj.DB.Data.operators_labels Where c.operatorId = _sourceID).ToList
                    _data.Add(New FieldInfo(item.label), item.value)
                Next
        End Select

        SetField(_fieldInfo)
    End Sub

    ''' <summary>
    ''' Matches by GUID and keeps the dictionary's own instance, so ContainsKey in Value finds it.
    ''' An unmatched field falls back to the first key, and an empty map leaves _fieldInfo
    ''' unchanged.
    ''' </summary>
    Private Sub SetField(fi As FieldInfo)
        If _data.Count > 0 Then
            For Each f In _data.Keys
                If f.GUID = fi.GUID Then
                    _fieldInfo = f
                    Return
                End If
            Next
            _fieldInfo = _data.Keys.First
        End If
    End Sub
#End Region

#Region "Notify property changed event"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub NotifyPropertyChanged(<CallerMemberName> Optional ByVal propertyName As String = "", Optional message As String = "")
        ' The event's property name is the member name joined with the message, for example
        ' "Value: " from the Value setter.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName & ": " & message))
    End Sub
    Protected Overridable Sub NotifyPropertyChanged(e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
    End Sub
#End Region

#Region "Overrides"
    Public Overrides Function ToString() As String
        If _Source = BindSource.None Then Return _Source.ToString
        ' For example "Clients.Phone" once a field is loaded.
        Return String.Format("{0}.{1}", _Source, _fieldInfo.Name)
    End Function
#End Region

#Region "Fulfill"
    Public Class FieldInfo
        Private _GUID As String = "", _Name As String = ""
        Public Sub New()

        End Sub

        Public Sub New(l As label)
            _GUID = l.guid
            _Name = l.name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property GUID As String
            Get
                Return _GUID
            End Get
        End Property

        Public ReadOnly Property IsSet As Boolean
            Get
                ' An empty GUID marks a FieldInfo made with the parameterless constructor.
                Return _GUID <> ""
            End Get
        End Property

        ''' <summary>
        ''' Equality is by GUID only, so two unset FieldInfos compare equal.
        ''' </summary>
        Public Shared Operator =(fi1 As FieldInfo, fi2 As FieldInfo) As Boolean
            Return fi1.GUID = fi2.GUID
        End Operator

        Public Shared Operator <>(fi1 As FieldInfo, fi2 As FieldInfo) As Boolean
            Return Not fi1 = fi2
        End Operator
    End Class
#End Region

#Region "export/import"
    Public Function ToXML() As System.Xml.Linq.XElement
        Dim ns As XNamespace = XNamespace.Get("")
        Dim xElementName As XName = ns.GetName(sElementName)
        Dim xElementSource As XName = ns.GetName("Source")
        Dim xElementField As XName = ns.GetName("Field")
        Dim xElementCaptionBindTarget As XName = ns.GetName("CaptionBindTarget")
        Dim xElementSourceID As XName = ns.GetName("SourceID")
        ' An unbound binding saves as an empty element, which SetFromXML reads back as having no
        ' source.
        If _Source <> BindSource.None Then
            Dim xml As New XElement(xElementName)
            xml.Add(
                New XElement(xElementSource,
                             _Source.ToString),
                             New XElement(xElementField,
                             _fieldInfo.GUID),
                              New XElement(xElementCaptionBindTarget,
                             _CaptionBindTarget.ToString),
                      New XElement(xElementSourceID,
                             _sourceID.ToString)
            )
            Return xml
        Else
            Return New XElement(xElementName)
        End If
    End Function

    ''' <summary>
    ''' Order matters: Source is set first so its setter loads _data, the Field GUID is then matched
    ''' against those keys, and SourceID comes last to reload the record by id.
    ''' </summary>
    Public Sub [SetFromXML](xml As XElement)
        If xml IsNot Nothing Then
            Dim ns As XNamespace = XNamespace.Get("")
            Dim xElementSource As XName = ns.GetName("Source")
            Dim xElementField As XName = ns.GetName("Field")
            Dim xElementCaptionBindTarget As XName = ns.GetName("CaptionBindTarget")
            Dim xElementSourceID As XName = ns.GetName("SourceID")

            Dim BindTarget As BindTarget = BindTarget.Name
            If [Enum].TryParse(Of BindTarget)(xml.Elements(xElementCaptionBindTarget).Value, BindTarget) = True Then
                CaptionBindTarget = BindTarget
            End If

            Dim BindSource As BindSource = BindSource.None
            If [Enum].TryParse(Of BindSource)(xml.Elements(xElementSource).Value, BindSource) = True Then
                Source = BindSource
            End If

            Dim FieldGUID = xml.Elements(xElementField).Value
            ' A GUID not among the loaded record's labels gives an unset field.
            Dim fiData = From k In _data.Keys Where k.GUID = FieldGUID
            If fiData.Count = 0 Then Field = New FieldInfo Else Field = fiData.Single
            ' Passing the property ByRef sends the parsed number back through the SourceID setter.
            ' A missing or unreadable element gives 0, which runs the lookup by Value.
            Integer.TryParse(xml.Elements(xElementSourceID).Value, SourceID)
        End If
    End Sub

    Public Function Clone() As Object Implements ICloneable.Clone
        ' The copy goes through the XML round trip, so only what ToXML writes is copied.
        Dim b As New Binding(_prj)
        b.SetFromXML(Me.ToXML())
        Return b
    End Function
#End Region

End Class
