' Declares FormRunner as an empty class in the LabAdmin namespace.
Namespace LabAdmin
Public Class FormRunner

End Class
End Namespace
