' Pairs one client with one label through clientId and labelId, storing a string value for that
' pairing.
Partial Public Class clients_labels
    Public Property id As Integer
    Public Property clientId As Integer
    Public Property labelId As Integer
    Public Property value As String

    Public Overridable Property client As client
    Public Overridable Property label As label
End Class
