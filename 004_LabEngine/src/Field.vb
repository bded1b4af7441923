' A Field is a layout item made of field types: it draws each one clipped to its own rectangle in
' ascending ZOrder, with borders on top, and keeps its own bounds as the union of its parts.
' Adding a part hooks its change events, so a "Bounds" change on any part recomputes that union
' and is passed on to listeners. Moving the Field shifts every part by the same offset. Clone goes
' through ToXML and FromXML, so only what is serialized is copied.
Imports System.ComponentModel

Public Class Field
    Inherits BaseItem
#Region "Border"
    Dim _bounds_border As New Border
    <DisplayName("Border"), Category("Appearance")>
    Overrides ReadOnly Property BoundsBorder As Border
        Get
            Return _bounds_border
        End Get
    End Property
#End Region
#Region "Types"
    Dim _types As New ObjectModel.ObservableCollection(Of FieldTypes.FieldType)
    ReadOnly Property Types As ObjectModel.ObservableCollection(Of FieldTypes.FieldType)
        Get
            Return _types
        End Get
    End Property

    Sub Render(g As Graphics)
        Dim clip_old = g.Clip
        ' Ascending order makes parts with higher ZOrder paint later, over lower ones.
        For Each ft In From t In _types Order By t.ZOrder Ascending
            Dim clip As New Region(ft.Bounds)
            ' The clip is the part's rectangle intersected with the caller's clip, so a part
            ' cannot draw outside either.
            clip.Intersect(clip_old)
            g.Clip = clip
            Try
                ft.Render(g)
            Catch ex As Exception
                ' A failing part does not stop the loop: the clip is restored so the error text
                ' (type, caption, message) is not cut off by the part's rectangle.
                g.Clip = clip_old
                Using f As New Font("Tahoma", 9, FontStyle.Bold), br = New SolidBrush(Color.Red)
                    g.DrawString(ft.Type.ToString & " [" & ft.Caption & "]: " & ex.Message, f, br, ft.Location)
                End Using
            End Try
            g.Clip = clip_old
            clip.Dispose()
            ' Borders are drawn after the clip is restored, so they are not clipped to the part's
            ' interior.
            ft.BoundsBorder.Render(g, ft.Bounds)
        Next
        _bounds_border.Render(g, MyBase.Bounds)
    End Sub

    Private Sub _types_CollectionChanged(sender As Object, e As Collections.Specialized.NotifyCollectionChangedEventArgs)
        Select Case e.Action
            Case Collections.Specialized.NotifyCollectionChangedAction.Add
                For Each it In e.NewItems
                    Dim ft = CType(it, FieldTypes.FieldType)
                    ft.Parent = Me
                    AddHandler ft.PropertyChanged, AddressOf FieldType_PropertyChanged
                    With ft.BoundsBorder
                        AddHandler .PropertyChanged, AddressOf FieldType_PropertyChanged
                    End With
                    ' The collection raises this event after inserting, so Count > 1 means other
                    ' parts already exist. The new part is then placed under the field's current
                    ' bounds, e.g. field (10,20,100,50) puts it at (10,70). The first part keeps
                    ' its location.
                    If _types.Count > 1 Then
                        ft.Location = New Point(Me.Bounds(True).Left, Me.Bounds(True).Bottom)
                    End If
                Next
            Case Collections.Specialized.NotifyCollectionChangedAction.Remove
                For Each it In e.OldItems
                    Dim ft = CType(it, FieldTypes.FieldType)
                    RemoveHandler ft.PropertyChanged, AddressOf FieldType_PropertyChanged
                    RemoveHandler ft.BoundsBorder.PropertyChanged, AddressOf FieldType_PropertyChanged
                Next
        End Select
        UpdateBounds()
    End Sub
#End Region
    ''' <summary>
    ''' Setting moves the field and, unless updateTypes is False, shifts each part by the same
    ''' delta, e.g. from (10,20) to (15,18) moves every part by (5,-2).
    ''' </summary>
    Overloads Property Bounds(Optional updateTypes As Boolean = True) As Drawing.Rectangle
        Get
            Return MyBase.Bounds
        End Get
        Set(value As Drawing.Rectangle)
            If MyBase.Bounds <> value Then
                Dim diff = value.Location - CType(MyBase.Bounds.Location, Size)
                MyBase.Bounds = value
                If updateTypes Then
                    For Each it In _types
                        With it
                            .Location += CType(diff, Size)
                        End With
                    Next
                End If
            End If
        End Set
    End Property
    Sub UpdateBounds()
        ' Right and bottom start at MinValue when parts exist, so any part's edges win; with no
        ' parts they start at 0.
        Dim left = Integer.MaxValue, top = Integer.MaxValue, right = If(_types.Any, Integer.MinValue, 0), bottom = If(_types.Any, Integer.MinValue, 0)
        For Each ft In _types
            left = Math.Min(left, ft.Bounds.X)
            top = Math.Min(top, ft.Bounds.Y)
            right = Math.Max(right, ft.Bounds.Right)
            bottom = Math.Max(bottom, ft.Bounds.Bottom)
        Next
        ' Writing MyBase.Bounds directly avoids the overload, which would shift the parts again.
        MyBase.Bounds = New Rectangle(left, top, right - left, bottom - top)
    End Sub
    Private Sub FieldType_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        ' Only the text before ':' is compared, so a name such as "Bounds:Width" counts as
        ' "Bounds".
        Dim p = e.PropertyName.Split(":"c)(0)
        If p = "Bounds" Then
            UpdateBounds()
        End If
        ' The part, not the field, is passed as sender, so listeners can tell which part changed.
        NotifyPropertyChanged(sender, e)
    End Sub

#Region "IsTemplate"
    Private _is_template As Boolean
    Property IsTemplate As Boolean
        Get
            Return _is_template
        End Get
        Set(value As Boolean)
            _is_template = value
        End Set
    End Property
    Private Sub _property_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        Dim p = e.PropertyName.Split(":"c)(0)
        If p = "Bounds" Then
            UpdateBounds()
        End If
    End Sub
#End Region

    Sub New(p As Project)
        MyBase.New(p)
        ' Hooked in the constructor, so parts added during FromXML are already wired.
        AddHandler _types.CollectionChanged, AddressOf _types_CollectionChanged
        AddHandler PropertyChanged, AddressOf _property_PropertyChanged
    End Sub
    Overrides Function ToXML() As XElement
        Dim r As XElement = MyBase.ToXML()
        r.Add(<Field>
                  <%= _bounds_border.ToXML %>
                  <IsTemplate><%= IsTemplate.ToString %></IsTemplate>
                  <Types><%= _types.Select(Function(aa As FieldTypes.FieldType) aa.ToXML) %></Types>
              </Field>)

        Return r
    End Function
    Shared Function FromXML(p As Project, xml As XElement, Optional fieldTypes As List(Of IFieldType) = Nothing) As Field
        Dim t As New Field(p)
        With t
            .Caption = xml.<Caption>.Value
            .Description = xml.<Description>.Value
            ' A missing or invalid value leaves ZOrder at 0.
            Dim tmpZOrder = xml.<ZOrder>.Value : Integer.TryParse(tmpZOrder, .ZOrder)
            .Binding.SetFromXML(xml.<Binding>.ElementAtOrDefault(0))

            Dim tmpIsTemplate = xml.<Field>.<IsTemplate>.Value : Boolean.TryParse(tmpIsTemplate, .IsTemplate)
            ' Without a stored GUID, the new Field keeps the one it was created with.
            If xml.<GUID>.Value <> "" Then
                .GUID = System.Guid.Parse(xml.<GUID>.Value)
            End If

            ._bounds_border.SetFromXML(xml.<Field>.<Border>.ElementAtOrDefault(0))
            For Each x In xml.<Extras>.<Extra> : .Extras.Add(New Extra(x.<Key>.Value, x.<Value>.Value)) : Next
        End With

        If fieldTypes Is Nothing Then fieldTypes = LabEngine.Project.GetAvailableFieldTypes(p.DB, True)
        For Each xField In xml.<Field>.<Types>.<FieldType>
            For Each available In fieldTypes
                ' Each stored part is matched by type name to the first available type. It is
                ' cloned from that entry, and unknown types are skipped.
                If available.Type.ToString = xField.@Type Then
                    Dim ft = DirectCast(DirectCast(available, FieldTypes.FieldType).Clone, FieldTypes.FieldType)
                    ' Added before SetFromXML so the parent and handlers are set. The placement
                    ' from the Add handler is then replaced by the stored values.
                    t.Types.Add(ft)
                    ft.SetFromXML(xField)
                    Exit For
                End If
            Next
        Next
        ' Loading sets the parts' bounds without events, so the outer bounds follow them here.
        t.UpdateBounds()

        Return t
    End Function
    Overrides Function Clone() As Object
        Return FromXML(Project, ToXML)
    End Function
End Class
