''' <summary>
''' An operator row with its type, guid and optional active flag, plus collections of related call
''' messages, client tests, forms, labels and test forms.
''' </summary>
Public Class [operator]
#Region "Columns"
    Public Property id As Integer
    Public Property operatorTypeId As Integer
    Public Property guid As String
    ''' <summary>
    ''' Nullable, so callers must handle Nothing separately from True and False.
    ''' </summary>
    Public Property active As Nullable(Of Boolean)
#End Region
#Region "Associations"
    Public Overridable Property call_messages As ICollection(Of call_messages) = New HashSet(Of call_messages)
    Public Overridable Property clients_tests As ICollection(Of clients_tests) = New HashSet(Of clients_tests)
    Public Overridable Property forms As ICollection(Of form) = New HashSet(Of form)
    Public Overridable Property operators_labels As ICollection(Of operators_labels) = New HashSet(Of operators_labels)
    Public Overridable Property operators_types As operators_types
    Public Overridable Property tests_forms As ICollection(Of tests_forms) = New HashSet(Of tests_forms)
    ''' <summary>
    ''' A second tests_forms collection: tests_forms links to an operator through two distinct
    ''' relationships.
    ''' </summary>
    Public Overridable Property tests_forms1 As ICollection(Of tests_forms) = New HashSet(Of tests_forms)

#End Region

End Class
