Namespace LabAdmin
''' <summary>
''' The print preview of the form designer window: the standard preview dialog.
''' </summary>
Public Class DesignerPrintPreviewDialog
    Inherits PrintPreviewDialog

    ''' <summary>
    ''' Closing gives the document a standard print controller, as Mono's preview leaves its own
    ''' on it.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        Document.PrintController = New Printing.StandardPrintController
    End Sub
End Class
End Namespace
