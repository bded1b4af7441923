''' <summary>
''' An operator type with a title, owning the operators of that type and the permission rows set for
''' it.
''' </summary>
Public Class operators_types
#Region "Columns"
    Public Property id As Integer
    Public Property title As String
#End Region
#Region "Associations"
    Public Overridable Property op_privileges_frm_categories As ICollection(Of op_privileges_frm_categories) = New HashSet(Of op_privileges_frm_categories)
    Public Overridable Property operators As ICollection(Of [operator]) = New HashSet(Of [operator])
#End Region

End Class
