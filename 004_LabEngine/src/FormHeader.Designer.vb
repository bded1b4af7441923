<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormHeader
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.AnalogClock1 = New LabEngine.AnalogClock()
    Me.SuspendLayout()
    '
    'AnalogClock1
    '
    Me.AnalogClock1.BackColor = System.Drawing.Color.Transparent
    Me.AnalogClock1.CenterSize = 4.0R
    Me.AnalogClock1.ClockBackGroundColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
    Me.AnalogClock1.ClockBorderColor = System.Drawing.Color.DimGray
    Me.AnalogClock1.DrawCenter = True
    Me.AnalogClock1.DrawHours = True
    Me.AnalogClock1.Font = New System.Drawing.Font("Microsoft Sans Serif", 5.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.AnalogClock1.HoursNeedleColor = System.Drawing.Color.Black
    Me.AnalogClock1.HoursNeedleLength = 0.45R
    Me.AnalogClock1.HoursNeedleWidth = 1.0R
    Me.AnalogClock1.HoursTicksColor = System.Drawing.Color.DimGray
    Me.AnalogClock1.Location = New System.Drawing.Point(588, 0)
    Me.AnalogClock1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.AnalogClock1.MinutesNeedleColor = System.Drawing.Color.Black
    Me.AnalogClock1.MinutesNeedleLength = 0.6R
    Me.AnalogClock1.MinutesNeedleWidth = 1.0R
    Me.AnalogClock1.Name = "AnalogClock1"
    Me.AnalogClock1.NeedleStyle = LabEngine.AnalogClock.NeedleStyles.Rectangular
    Me.AnalogClock1.SecondsNeedleColor = System.Drawing.Color.Red
    Me.AnalogClock1.SecondsNeedleLength = 0.65R
    Me.AnalogClock1.SecondsNeedleWidth = 0.5R
    Me.AnalogClock1.Size = New System.Drawing.Size(87, 60)
    Me.AnalogClock1.TabIndex = 0
    Me.AnalogClock1.TicksOffset = 6.0R
    '
    'FormHeader
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.SteelBlue
    Me.Controls.Add(Me.AnalogClock1)
    Me.Margin = New System.Windows.Forms.Padding(0)
    Me.Name = "FormHeader"
    Me.Padding = New System.Windows.Forms.Padding(4)
    Me.Size = New System.Drawing.Size(675, 60)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents AnalogClock1 As LabEngine.AnalogClock

End Class
