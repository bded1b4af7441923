' Holds one client's test entry with its operator, date, doctor name, notes, record text and
' Boolean state; total and receiptNumber are Nullable, so they may be absent. It links to client
' and operator and starts its call_messages, tests and tests_forms collections as empty HashSets.
Partial Public Class clients_tests
    Public Property id As Integer
    Public Property clientId As Integer
    Public Property operatorId As Integer
    Public Property testDate As Date
    Public Property total As Nullable(Of Single)
    Public Property doctorName As String
    Public Property notes As String
    Public Property record As String
    Public Property receiptNumber As Nullable(Of Integer)
    Public Property state As Boolean

    Public Overridable Property call_messages As ICollection(Of call_messages) = New HashSet(Of call_messages)
    Public Overridable Property client As client
    Public Overridable Property [operator] As [operator]
    Public Overridable Property tests As ICollection(Of test) = New HashSet(Of test)
    Public Overridable Property tests_forms As ICollection(Of tests_forms) = New HashSet(Of tests_forms)
End Class
