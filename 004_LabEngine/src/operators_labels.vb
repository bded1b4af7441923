''' <summary>
''' Links one operator to one label and stores a string value for that pairing.
''' </summary>
Public Class operators_labels
#Region "Columns"
    Public Property id As Integer
    Public Property labelId As Integer
    Public Property operatorId As Integer
    Public Property value As String
#End Region
#Region "Associations"
    Public Overridable Property label As label
    Public Overridable Property [operator] As [operator]
#End Region

End Class
