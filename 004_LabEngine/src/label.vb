''' <summary>
''' Holds one label row: its name, guid and integer type key, with navigation to its label type and
''' to the client and operator rows linking it.
''' </summary>
Public Class label
#Region "Columns"
    Public Property id As Integer
    Public Property name As String
    Public Property guid As String
    Public Property typeId As Integer
#End Region
#Region "Associations"
    Public Overridable Property clients_labels As ICollection(Of clients_labels) = New HashSet(Of clients_labels)
    Public Overridable Property label_types As label_types
    Public Overridable Property operators_labels As ICollection(Of operators_labels) = New HashSet(Of operators_labels)
#End Region

End Class
