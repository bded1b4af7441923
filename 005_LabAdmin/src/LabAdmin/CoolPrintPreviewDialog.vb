Namespace LabAdmin
''' <summary>
''' The print preview of the form designer window: the standard preview dialog.
''' </summary>
Public Class CoolPrintPreviewDialog
    Inherits PrintPreviewDialog
End Class
End Namespace
