' Identifies a client by id and guid; both collections start as empty HashSets, so a new instance
' never begins with Nothing there.
Partial Public Class client
    Public Property id As Integer
    Public Property guid As String

    Public Overridable Property clients_labels As ICollection(Of clients_labels) = New HashSet(Of clients_labels)
    Public Overridable Property clients_tests As ICollection(Of clients_tests) = New HashSet(Of clients_tests)
End Class
