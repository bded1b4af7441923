''' <summary>
''' A form category record with id and name; its forms and privilege collections start as empty sets
''' rather than Nothing.
''' </summary>
Public Class forms_categories
    Public Property id As Integer
    Public Property name As String

    Public Overridable Property forms As ICollection(Of form) = New HashSet(Of form)
    Public Overridable Property op_privileges_frm_categories As ICollection(Of op_privileges_frm_categories) = New HashSet(Of op_privileges_frm_categories)


End Class
