''' <summary>
''' Holds one named result value and its unit, linked by ID and navigation property to a test and a
''' tests_forms record.
''' </summary>
Public Class result
    Public Property id As Integer
    Public Property testId As Integer
    Public Property testFormId As Integer
    Public Property resultName As String
    Public Property resultUnit As String
    Public Property resultValue As String

    Public Overridable Property tests_forms As tests_forms
    Public Overridable Property test As test
End Class
