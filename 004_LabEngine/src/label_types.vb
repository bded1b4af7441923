''' <summary>
''' Describes a kind of label, flagged as system or not, and lists the labels of that kind; ToString
''' shows its name.
''' </summary>
Public Class label_types
#Region "Columns"
    Public Property id As Integer
    Public Property name As String
    Public Property isSystemType As Boolean
    Public Property guid As String

#End Region
#Region "Associations"
    Overrides Function ToString() As String
        Return Me.name
    End Function
    Public Overridable Property labels As ICollection(Of label) = New HashSet(Of label)
#End Region

End Class
