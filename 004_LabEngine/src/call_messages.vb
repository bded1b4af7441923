' Holds integer values for one row that points to one clients_tests entry and one operator, both
' by id field and by an overridable navigation property.
Partial Public Class call_messages
    Public Property id As Integer
    Public Property clientTestId As Integer
    Public Property operatorId As Integer
    Public Property status As Integer
    Public Property eleapsed As Integer
    Public Property callCount As Integer
    Public Property index As Integer

    Public Overridable Property clients_tests As clients_tests
    Public Overridable Property [operator] As [operator]
End Class
