''' <summary>
''' Stores one Boolean setting keyed by form category, privilege and operator type ids, with
''' navigation references to those three entities, forming a per-type permission grid.
''' </summary>
Public Class op_privileges_frm_categories
#Region "Columns"
    Public Property id As Integer
    Public Property categoryId As Integer
    Public Property privilegeId As Integer
    Public Property operatorTypeId As Integer
    Public Property value As Boolean
#End Region
#Region "Associations"
    Public Overridable Property forms_categories As forms_categories
    Public Overridable Property operators_privileges As operators_privileges
    Public Overridable Property operators_types As operators_types
#End Region

End Class
