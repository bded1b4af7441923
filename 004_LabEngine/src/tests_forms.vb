''' <summary>
''' Records a form for a client test: a state flag, an editing flag, and optional sign and work
''' operator IDs and sign date, which stay unset as Nothing. The results and tests_forms_data
''' collections start empty on a new instance.
''' </summary>
Public Class tests_forms
    Public Property id As Integer
    Public Property clientTestId As Integer
    Public Property state As Boolean
    Public Property signOperatorId As Nullable(Of Integer)
    Public Property workOperatorId As Nullable(Of Integer)
    Public Property formId As Integer
    Public Property isBeingEdited As Boolean
    Public Property signDate As Nullable(Of DateTime)

    Public Overridable Property clients_tests As clients_tests
    Public Overridable Property form As form
    Public Overridable Property signOperator As [operator]
    Public Overridable Property workOperator As [operator]
    Public Overridable Property results As ICollection(Of result) = New HashSet(Of result)
    Public Overridable Property tests_forms_data As ICollection(Of tests_forms_data) = New HashSet(Of tests_forms_data)
End Class
