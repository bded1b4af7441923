''' <summary>
''' Names a privilege with a guid and lists the form-category permission rows that reference it.
''' </summary>
Public Class operators_privileges
#Region "Columns"
    Public Property id As Integer
    Public Property name As String
    Public Property guid As String
#End Region
#Region "Associations"

    Public Overridable Property op_privileges_frm_categories As ICollection(Of op_privileges_frm_categories) = New HashSet(Of op_privileges_frm_categories)
#End Region

End Class
