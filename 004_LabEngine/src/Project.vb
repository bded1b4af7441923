Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Text.RegularExpressions

''' <summary>
''' A form document: its fields, page size and designer settings, saved as XML to a file or to
''' (compressed) bytes for form.data.
''' </summary>
Public Class Project
    Implements ICloneable

    Public Event ProjectChanged As PropertyChangedEventHandler
    Public Event RepaintRequest As EventHandler

    ''' <summary>
    ''' The designer's view settings, saved with the project.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class DesignerSettings
        Implements INotifyPropertyChanged

        Public Enum Units
            Pixels
            Inches
            Millimeters
        End Enum

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Private _GridSize As New Size(10, 10)
        Private _ShowGrid As Boolean = True, _ShowRuler As Boolean = True, _ShowGuides As Boolean = True
        Private _SnapToGrid As Boolean = True, _ShowLinks As Boolean
        Private _Unit As Units = Units.Pixels
        Private _RulerFont As New Font("Tahoma", 7)
        Private _GridColor As Color = Color.LightGray, _GuidesColor As Color = Color.Blue

        Public Property GridSize As Size
            Get
                Return _GridSize
            End Get
            Set(value As Size)
                _GridSize = value : Changed(NameOf(GridSize))
            End Set
        End Property
        Public Property ShowGrid As Boolean
            Get
                Return _ShowGrid
            End Get
            Set(value As Boolean)
                _ShowGrid = value : Changed(NameOf(ShowGrid))
            End Set
        End Property
        Public Property ShowRuler As Boolean
            Get
                Return _ShowRuler
            End Get
            Set(value As Boolean)
                _ShowRuler = value : Changed(NameOf(ShowRuler))
            End Set
        End Property
        Public Property ShowGuides As Boolean
            Get
                Return _ShowGuides
            End Get
            Set(value As Boolean)
                _ShowGuides = value : Changed(NameOf(ShowGuides))
            End Set
        End Property
        Public Property SnapToGrid As Boolean
            Get
                Return _SnapToGrid
            End Get
            Set(value As Boolean)
                _SnapToGrid = value : Changed(NameOf(SnapToGrid))
            End Set
        End Property
        Public Property ShowLinks As Boolean
            Get
                Return _ShowLinks
            End Get
            Set(value As Boolean)
                _ShowLinks = value : Changed(NameOf(ShowLinks))
            End Set
        End Property
        Public Property Unit As Units
            Get
                Return _Unit
            End Get
            Set(value As Units)
                _Unit = value : Changed(NameOf(Unit))
            End Set
        End Property
        Public Property RulerFont As Font
            Get
                Return _RulerFont
            End Get
            Set(value As Font)
                _RulerFont = value : Changed(NameOf(RulerFont))
            End Set
        End Property
        Public Property GridColor As Color
            Get
                Return _GridColor
            End Get
            Set(value As Color)
                _GridColor = value : Changed(NameOf(GridColor))
            End Set
        End Property
        Public Property GuidesColor As Color
            Get
                Return _GuidesColor
            End Get
            Set(value As Color)
                _GuidesColor = value : Changed(NameOf(GuidesColor))
            End Set
        End Property

        Private Sub Changed(name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

        Public Overrides Function ToString() As String
            Return Unit.ToString
        End Function

        Friend Function ToXML() As XElement
            Return <Settings>
                       <GridSize><%= _GridSize.ToString %></GridSize>
                       <ShowGrid><%= _ShowGrid.ToString %></ShowGrid>
                       <ShowRuler><%= _ShowRuler.ToString %></ShowRuler>
                       <ShowGuides><%= _ShowGuides.ToString %></ShowGuides>
                       <SnapToGrid><%= _SnapToGrid.ToString %></SnapToGrid>
                       <ShowLinks><%= _ShowLinks.ToString %></ShowLinks>
                       <Unit><%= _Unit.ToString %></Unit>
                   </Settings>
        End Function

        Friend Sub SetFromXML(x As XElement)
            If x Is Nothing Then Return
            _GridSize = ParseString(Of Size)(x.<GridSize>.Value)
            _ShowGrid = ParseString(Of Boolean)(x.<ShowGrid>.Value)
            _ShowRuler = ParseString(Of Boolean)(x.<ShowRuler>.Value)
            _ShowGuides = ParseString(Of Boolean)(x.<ShowGuides>.Value)
            _SnapToGrid = ParseString(Of Boolean)(x.<SnapToGrid>.Value)
            _ShowLinks = ParseString(Of Boolean)(x.<ShowLinks>.Value)
            [Enum].TryParse(x.<Unit>.Value, _Unit)
        End Sub
    End Class

    Private _Name As String = "", _Description As String = "", _Author As String = ""
    Private _CreationDate As Date = Now
    Private _Size As New Size(827, 1169)
    Private WithEvents _Fields As New ObservableCollection(Of Field)

    Public Sub New(db As LabData, enableBinding As Boolean)
        Me.DB = db
        Me.EnableBinding = enableBinding
    End Sub

    <Browsable(False)>
    Public Property DB As LabData
    <Browsable(False)>
    Public Property EnableBinding As Boolean
    <Browsable(False)>
    Public Property HasChanged As Boolean
    <Browsable(False)>
    Public Property GUID As String = System.Guid.NewGuid.ToString
    Public ReadOnly Property Settings As New DesignerSettings

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value : Changed(NameOf(Name))
        End Set
    End Property
    Public Property Description As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value : Changed(NameOf(Description))
        End Set
    End Property
    Public Property Author As String
        Get
            Return _Author
        End Get
        Set(value As String)
            _Author = value : Changed(NameOf(Author))
        End Set
    End Property
    Public Property CreationDate As Date
        Get
            Return _CreationDate
        End Get
        Set(value As Date)
            _CreationDate = value : Changed(NameOf(CreationDate))
        End Set
    End Property
    Public Property Size As Size
        Get
            Return _Size
        End Get
        Set(value As Size)
            _Size = value : Changed(NameOf(Size))
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property Fields As ObservableCollection(Of Field)
        Get
            Return _Fields
        End Get
    End Property

    Private Sub Changed(sender As Object, e As PropertyChangedEventArgs)
        HasChanged = True
        RaiseEvent ProjectChanged(sender, e)
    End Sub
    Private Sub Changed(name As String)
        Changed(Me, New PropertyChangedEventArgs(name))
    End Sub

    Private Sub _Fields_CollectionChanged(sender As Object, e As Specialized.NotifyCollectionChangedEventArgs) Handles _Fields.CollectionChanged
        If e.NewItems IsNot Nothing Then
            For Each f As Field In e.NewItems
                AddHandler f.PropertyChanged, AddressOf Changed
            Next
        End If
        If e.OldItems IsNot Nothing Then
            For Each f As Field In e.OldItems
                RemoveHandler f.PropertyChanged, AddressOf Changed
            Next
        End If
        Changed(NameOf(Fields))
    End Sub

    Public Function GetAllFields() As List(Of Field)
        Return _Fields.ToList
    End Function

    ''' <summary>
    ''' Every part of every field; sorted by ZOrder when asked.
    ''' </summary>
    Public Function GetAllFieldTypes(sorted As Boolean) As List(Of FieldTypes.FieldType)
        Dim all = _Fields.SelectMany(Function(f) f.Types)
        If sorted Then all = all.OrderBy(Function(t) t.ZOrder)
        Return all.ToList
    End Function

    ''' <summary>
    ''' Fields followed by their parts.
    ''' </summary>
    Public Function GetAllItems() As List(Of BaseItem)
        Dim items As New List(Of BaseItem)(_Fields)
        items.AddRange(GetAllFieldTypes(True))
        Return items
    End Function

    Public Sub Render(g As Graphics)
        For Each f In _Fields.OrderBy(Function(x) x.ZOrder)
            f.Render(g)
        Next
    End Sub

    ''' <summary>
    ''' Reloads the database record of every bound item; with useDefaultRecord the record is looked
    ''' up again from the item's value (or the first one).
    ''' </summary>
    Public Sub InitBindingsValues(useDefaultRecord As Boolean)
        For Each item In GetAllItems()
            If item.Binding.Bind <> Binding.BindSource.None Then
                item.Binding.SourceID = If(useDefaultRecord, 0, item.Binding.SourceID)
            End If
        Next
        RaiseEvent RepaintRequest(Me, EventArgs.Empty)
    End Sub

#Region "Units"
    Private Shared Function PerInch(unit As DesignerSettings.Units, dpi As Single) As Double
        Select Case unit
            Case DesignerSettings.Units.Inches : Return 1
            Case DesignerSettings.Units.Millimeters : Return 25.4
            Case Else : Return dpi
        End Select
    End Function

    Public Function ConvertUnits(value As Double, fromUnit As DesignerSettings.Units, toUnit As DesignerSettings.Units, Optional dpi As Single = 96) As Double
        Return value / PerInch(fromUnit, dpi) * PerInch(toUnit, 96)
    End Function

    ''' <summary>
    ''' dpiX/dpiY are the pixels per inch of the value when it is in pixels (100 for hundredths of
    ''' an inch); a result in pixels is at 96 dpi.
    ''' </summary>
    Public Function ConvertUnits(value As PointF, fromUnit As DesignerSettings.Units, toUnit As DesignerSettings.Units, Optional dpiX As Single = 96, Optional dpiY As Single = 96) As PointF
        Return New PointF(CSng(ConvertUnits(value.X, fromUnit, toUnit, dpiX)), CSng(ConvertUnits(value.Y, fromUnit, toUnit, dpiY)))
    End Function

    ''' <summary>
    ''' Converts a value into the designer's unit.
    ''' </summary>
    Public Function ConvertToUnit(value As Double, fromUnit As DesignerSettings.Units) As Double
        Return ConvertUnits(value, fromUnit, Settings.Unit)
    End Function
#End Region

#Region "Save and load"
    Public Function ToXML() As XElement
        Return <Project>
                   <Name><%= _Name %></Name>
                   <Description><%= _Description %></Description>
                   <Author><%= _Author %></Author>
                   <CreationDate><%= _CreationDate.ToString("o") %></CreationDate>
                   <GUID><%= GUID %></GUID>
                   <Size><%= _Size.ToString %></Size>
                   <%= Settings.ToXML %>
                   <Fields><%= _Fields.Select(Function(f) f.ToXML) %></Fields>
               </Project>
    End Function

    Public Shared Function FromXML(db As LabData, xml As XElement, enableBinding As Boolean) As Project
        Dim p As New Project(db, enableBinding)
        p._Name = xml.<Name>.Value
        p._Description = xml.<Description>.Value
        p._Author = xml.<Author>.Value
        Date.TryParse(xml.<CreationDate>.Value, Nothing, Globalization.DateTimeStyles.RoundtripKind, p._CreationDate)
        p.GUID = xml.<GUID>.Value
        p._Size = ParseString(Of Size)(xml.<Size>.Value)
        p.Settings.SetFromXML(xml.<Settings>.FirstOrDefault)
        Dim types = AvailableFieldTypes(p)
        For Each x In xml.<Fields>.Elements
            p._Fields.Add(Field.FromXML(p, x, types))
        Next
        p.HasChanged = False
        Return p
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        Return FromXML(DB, ToXML, EnableBinding)
    End Function

    Public Function ToByteArray(compressed As Boolean) As Byte()
        If compressed Then Return ZipLib.Zip(ToXML.ToString)
        Return Text.Encoding.UTF8.GetBytes(ToXML.ToString)
    End Function

    Public Shared Function FromByteArray(db As LabData, data As Byte(), compressed As Boolean, enableBinding As Boolean) As Project
        Dim s = If(compressed, ZipLib.Unzip(data), Text.Encoding.UTF8.GetString(data))
        Return FromXML(db, XElement.Parse(s), enableBinding)
    End Function

    Public Sub Save(fileName As String)
        ToXML.Save(fileName)
        HasChanged = False
    End Sub

    Public Shared Function Load(db As LabData, fileName As String) As Project
        Return FromXML(db, XElement.Load(fileName), True)
    End Function

    Public Shared Function GetTemplateProjectFileName() As String
        Return IO.Path.Combine(My.Application.Info.DirectoryPath, "template.lab")
    End Function

    ''' <summary>
    ''' The saved template, or an empty project when none has been saved yet.
    ''' </summary>
    Public Shared Function GetTemplateProject(db As LabData) As Project
        If IO.File.Exists(GetTemplateProjectFileName) Then Return Load(db, GetTemplateProjectFileName)
        Return New Project(db, True)
    End Function

    ''' <summary>
    ''' One new part of each kind, for toolboxes and for Field.FromXML to clone.
    ''' </summary>
    Public Shared Function GetAvailableFieldTypes(db As LabData, enableBinding As Boolean) As List(Of IFieldType)
        Return AvailableFieldTypes(New Project(db, enableBinding))
    End Function

    Private Shared Function AvailableFieldTypes(p As Project) As List(Of IFieldType)
        Return New List(Of IFieldType) From {New FieldTypes.Label(p), New FieldTypes.Text(p), New FieldTypes.CheckBox(p),
            New FieldTypes.Range(p), New FieldTypes.Multi(p), New FieldTypes.Shape(p), New FieldTypes.Image(p)}
    End Function
#End Region

#Region "Parsing"
    ''' <summary>
    ''' Reads back what ToString wrote for Boolean, Rectangle, Size and Padding, e.g.
    ''' "{X=1,Y=2,Width=3,Height=4}" or "{Width=3, Height=4}".
    ''' </summary>
    Public Shared Function ParseString(Of T)(s As String) As T
        If GetType(T) Is GetType(Boolean) Then Return CType(CObj(Boolean.Parse(s)), T)
        Dim v As New Dictionary(Of String, Integer)
        For Each m As Match In Regex.Matches(If(s, ""), "(\w+)=(-?\d+)")
            v(m.Groups(1).Value) = Integer.Parse(m.Groups(2).Value)
        Next
        Dim g = Function(k As String) If(v.ContainsKey(k), v(k), 0)
        Dim r As Object
        If GetType(T) Is GetType(Rectangle) Then
            r = New Rectangle(g("X"), g("Y"), g("Width"), g("Height"))
        ElseIf GetType(T) Is GetType(Size) Then
            r = New Size(g("Width"), g("Height"))
        ElseIf GetType(T) Is GetType(Padding) Then
            r = New Padding(g("Left"), g("Top"), g("Right"), g("Bottom"))
        Else
            r = New Point(g("X"), g("Y"))
        End If
        Return CType(r, T)
    End Function

    ''' <summary>
    ''' Reads a font element with FontFamily, FontSize (points) and FontStyle children.
    ''' </summary>
    Public Shared Function XMLToFont(xml As XElement) As Font
        Dim style = CType([Enum].Parse(GetType(FontStyle), xml.<FontStyle>.Value), FontStyle)
        Return New Font(xml.<FontFamily>.Value, Single.Parse(xml.<FontSize>.Value), style, GraphicsUnit.Point)
    End Function
#End Region

End Class
