' Holds one form record: scalar fields, a raw byte payload, and links to a category, an operator
' and tests.
Partial Public Class form
	Public Property id As Integer
	Public Property name As String
	Public Property description As String
	Public Property data As Byte()
	Public Property categoryId As Integer
	Public Property guid As String
	Public Property active As Boolean
	Public Property operatorId As Integer

	Public Overridable Property forms_categories As forms_categories
	Public Overridable Property [operator] As [operator]
	''' <summary>
	''' Both collections start as empty HashSets rather than null, so items can be added at once.
	''' </summary>
	Public Overridable Property tests_forms As ICollection(Of tests_forms) = New HashSet(Of tests_forms)
	Public Overridable Property tests As ICollection(Of test) = New HashSet(Of test)

End Class
