Namespace LabAdmin
''' <summary>
''' The print preview of the form designer window: the standard preview dialog.
''' </summary>
Public Class CoolPrintPreviewDialog
    Inherits PrintPreviewDialog

    ''' <summary>
    ''' Mono's preview leaves its own print controller on the document, so a print after it went
    ''' into the preview again; closing gives the document a standard one back.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        Document.PrintController = New Printing.StandardPrintController
    End Sub
End Class
End Namespace
