' Declares a custom attribute whose constructor accepts one string but keeps nothing.
Namespace LabAdmin

    Public Class AssemblyInfoAttribute
        Inherits Attribute

        Public Sub New(ByVal str As String)
        End Sub
    End Class
End Namespace
