<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.AnalogClock1 = New LabEngine.AnalogClock()
        Me.SuspendLayout()
        '
        'AnalogClock1
        '
        Me.AnalogClock1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AnalogClock1.BackColor = System.Drawing.Color.Transparent
        Me.AnalogClock1.CenterSize = 6.0R
        Me.AnalogClock1.ClockBackGroundColor = System.Drawing.Color.WhiteSmoke
        Me.AnalogClock1.ClockBorderColor = System.Drawing.Color.DimGray
        Me.AnalogClock1.DrawCenter = True
        Me.AnalogClock1.DrawHours = True
        Me.AnalogClock1.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnalogClock1.HoursNeedleColor = System.Drawing.Color.Black
        Me.AnalogClock1.HoursNeedleLength = 0.6R
        Me.AnalogClock1.HoursNeedleWidth = 2.0R
        Me.AnalogClock1.HoursTicksColor = System.Drawing.Color.DimGray
        Me.AnalogClock1.Location = New System.Drawing.Point(118, 13)
        Me.AnalogClock1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.AnalogClock1.MinutesNeedleColor = System.Drawing.Color.Black
        Me.AnalogClock1.MinutesNeedleLength = 0.8R
        Me.AnalogClock1.MinutesNeedleWidth = 2.0R
        Me.AnalogClock1.Name = "AnalogClock1"
        Me.AnalogClock1.NeedleStyle = LabEngine.AnalogClock.NeedleStyles.Straight
        Me.AnalogClock1.SecondsNeedleColor = System.Drawing.Color.Red
        Me.AnalogClock1.SecondsNeedleLength = 0.85R
        Me.AnalogClock1.SecondsNeedleWidth = 0.5R
        Me.AnalogClock1.Size = New System.Drawing.Size(157, 145)
        Me.AnalogClock1.TabIndex = 1
        Me.AnalogClock1.TicksOffset = 10.0R
        Me.AnalogClock1.UseRomanNumerals = False
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(288, 268)
        Me.Controls.Add(Me.AnalogClock1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMain"
        Me.Text = "LabCaller"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AnalogClock1 As LabEngine.AnalogClock
End Class
