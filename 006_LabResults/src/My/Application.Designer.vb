Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        ''' <summary>
        ''' Signs the form named on the command line (the first form when none is named); the
        ''' dialog's result is the exit code.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Dim db As New Global.LabEngine.LabData()
            Dim name As String = If(Me.CommandLineArgs.Count > 0, Me.CommandLineArgs(0), Nothing)
            Me.MainForm = New Global.LabResults.FormSignOperator With {
                .DB = db,
                .Form = If(name Is Nothing, db.Data.forms.First(), db.Data.forms.First(Function(f) f.name = name))}
            AddHandler Me.MainForm.FormClosed, Sub(sender, e) System.Environment.ExitCode = CInt(Me.MainForm.DialogResult)
        End Sub
    End Class
End Namespace
