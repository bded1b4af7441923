' Lets the user find, and optionally replace, text in the captions, descriptions and values of a
' project's field types, limited to the field type kinds checked in a list view. Assigning Project
' or loading the form rebuilds that list, and the inputs are enabled only when a project is
' present. Both buttons run the same scan, which checks each field type's runtime type against the
' list's tags, collects the matches and, when replacing, rewrites the matched text in place. The
' matches are handed out through the ItemsFound event rather than returned.
Option Explicit On
Option Strict On

Namespace LabAdmin
Public Class SearchReplace

    ''' <summary>
    ''' Raised once per search or replace run, even when nothing matched.
    ''' </summary>
    Public Event ItemsFound(ByVal sender As Object, ByVal e As ItemsFoundEventArgs)

    Private Sub SearchReplace_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.UpdateFieldTypesList()
    End Sub

    Public Class ItemsFoundEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Filled once in the constructor, and Items exposes this same list, so a handler can
        ''' change it.
        ''' </summary>
        Private _Items As New List(Of LabEngine.BaseItem)

        Public Sub New(ByVal items As List(Of LabEngine.FieldTypes.FieldType))
            Me._Items.AddRange(items)
        End Sub

        Public ReadOnly Property Items() As List(Of LabEngine.BaseItem)
            Get
                Return Me._Items
            End Get
        End Property
    End Class

    Private _Project As LabEngine.Project

    Public Property Project() As LabEngine.Project
        Get
            Return Me._Project
        End Get
        Set(ByVal value As LabEngine.Project)
            ' Setting the project immediately rebuilds the kind list, so any earlier check states
            ' are lost.
            Me._Project = value

            Me.UpdateFieldTypesList()
        End Set
    End Property

    Private Sub UpdateFieldTypesList()
        Me.ListViewFieldTypes.Items.Clear()

        ' Without a project the inputs are disabled and the list stays empty, so no kind can be
        ' selected.
        If Me._Project Is Nothing Then
            Me.TextBoxSearch.Enabled = False
            Me.TextBoxReplace.Enabled = False
            Me.CheckBoxCaption.Enabled = False
            Me.CheckBoxDescription.Enabled = False
            Me.CheckBoxValue.Enabled = False
        Else
            Me.TextBoxSearch.Enabled = True
            Me.TextBoxReplace.Enabled = True
            Me.CheckBoxCaption.Enabled = True
            Me.CheckBoxDescription.Enabled = True
            Me.CheckBoxValue.Enabled = True

            ' Every available kind starts checked, and each item keeps its field type instance in
            ' Tag so that IsItemToUse can compare runtime types.
            For Each ft As LabEngine.IFieldType In LabEngine.Project.GetAvailableFieldTypes(Nothing, True)
                Dim lvi As ListViewItem = Me.ListViewFieldTypes.Items.Add(CType(ft, LabEngine.FieldTypes.FieldType).Description)
                lvi.Checked = True
                lvi.Tag = ft
            Next
            Me.ListViewFieldTypes.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    Private Sub ButtonSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSearch.Click
        Me.SearchItems(False)
    End Sub

    Private Sub ButtonReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReplace.Click
        Me.SearchItems(True)
    End Sub

    Private Sub SearchItems(doReplace As Boolean)
        If Me._Project Is Nothing Then Return

        Dim searchList As New List(Of LabEngine.FieldTypes.FieldType)

        ' Both sides are lowercased before matching, so "Temp" finds "temperature", while the
        ' replace text keeps the user's casing.
        Dim searchText As String = Me.TextBoxSearch.Text.ToLower
        Dim replaceText As String = Me.TextBoxReplace.Text

        For Each ft As LabEngine.FieldTypes.FieldType In Me._Project.GetAllFieldTypes(True)
            If Me.IsItemToUse(ft) Then

                ' A field type is added once per matching property, so one matching both caption
                ' and description appears twice in the results.
                If Me.CheckBoxCaption.Checked Then
                    If ft.Caption.ToLower.Contains(searchText) Then
                        searchList.Add(ft)

                        ' Replacement writes straight into the project's field type, and nothing
                        ' here keeps the old text.
                        If doReplace Then ft.Caption = TextHelpers.ReplaceAll(ft.Caption, searchText, replaceText, StringComparison.InvariantCultureIgnoreCase)
                    End If
                End If

                If Me.CheckBoxDescription.Checked Then
                    If ft.Description.ToLower.Contains(searchText) Then
                        searchList.Add(ft)

                        If doReplace Then ft.Description = TextHelpers.ReplaceAll(ft.Description, searchText, replaceText, StringComparison.InvariantCultureIgnoreCase)
                    End If
                End If

                If Me.CheckBoxValue.Checked Then
                    ' Only field types deriving from TypeValueBase have a Value to search, so
                    ' other kinds are skipped for this property.
                    If TypeOf ft Is LabEngine.FieldTypes.TypeValueBase Then
                        Dim vft As LabEngine.FieldTypes.TypeValueBase = CType(ft, LabEngine.FieldTypes.TypeValueBase)

                        If vft.Value.ToLower.Contains(searchText) Then
                            searchList.Add(ft)

                            If doReplace Then vft.Value = TextHelpers.ReplaceAll(vft.Value, searchText, replaceText, StringComparison.InvariantCultureIgnoreCase)
                        End If
                    End If
                End If

            End If
        Next

        RaiseEvent ItemsFound(Me, New ItemsFoundEventArgs(searchList))
    End Sub

    ''' <summary>
    ''' Matching is by exact runtime type, not inheritance, so a subclass of a listed kind needs its
    ''' own entry. The first entry with that type decides, and a type with no entry is excluded.
    ''' </summary>
    Private Function IsItemToUse(ByVal ft As LabEngine.FieldTypes.FieldType) As Boolean
        Dim itemType As Type = ft.GetType

        For Each lvi As ListViewItem In Me.ListViewFieldTypes.Items
            If lvi.Tag.GetType Is itemType Then
                Return lvi.Checked
            End If
        Next

        Return False
    End Function

End Class
End Namespace
