''' <summary>
''' Holds a raw byte payload that belongs to one tests_forms record through testFormId.
''' </summary>
Public Class tests_forms_data
    Public Property id As Integer
    Public Property testFormId As Integer
    Public Property testFormData As Byte()

    Public Overridable Property tests_forms As tests_forms
End Class
