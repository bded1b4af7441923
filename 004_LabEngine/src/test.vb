''' <summary>
''' Describes a test with its cost, form, optional priority and name; results starts as an empty
''' HashSet, so it is never Nothing on a new instance.
''' </summary>
Public Class test
    Public Property id As Integer
    Public Property testGuid As String
    Public Property clientTestId As Integer
    Public Property cost As Single
    Public Property formId As Integer
    Public Property priority As Nullable(Of Integer)
    Public Property testName As String

    Public Overridable Property clients_tests As clients_tests
    Public Overridable Property form As form
    Public Overridable Property results As ICollection(Of result) = New HashSet(Of result)
End Class
