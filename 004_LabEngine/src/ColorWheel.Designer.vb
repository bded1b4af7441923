<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorWheel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        Me.RedLabel = New System.Windows.Forms.Label
        Me.RedTextBox = New System.Windows.Forms.TextBox
        Me.GreenTextBox = New System.Windows.Forms.TextBox
        Me.GreenLabel = New System.Windows.Forms.Label
        Me.BlueTextBox = New System.Windows.Forms.TextBox
        Me.BlueLabel = New System.Windows.Forms.Label
        Me.BlueSlider = New LabEngine.Slider
        Me.GreenSlider = New LabEngine.Slider
        Me.RedSlider = New LabEngine.Slider
        Me.SuspendLayout()
        '
        'RedLabel
        '
        Me.RedLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RedLabel.AutoSize = True
        Me.RedLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RedLabel.Location = New System.Drawing.Point(3, 273)
        Me.RedLabel.Name = "Label1"
        Me.RedLabel.Size = New System.Drawing.Size(27, 13)
        Me.RedLabel.TabIndex = 0
        Me.RedLabel.Text = "Red"
        '
        'RedTextBox
        '
        Me.RedTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedTextBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RedTextBox.Location = New System.Drawing.Point(395, 268)
        Me.RedTextBox.Name = "txtRed"
        Me.RedTextBox.Size = New System.Drawing.Size(27, 22)
        Me.RedTextBox.TabIndex = 1
        Me.RedTextBox.Text = "0"
        Me.RedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GreenTextBox
        '
        Me.GreenTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GreenTextBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GreenTextBox.Location = New System.Drawing.Point(395, 289)
        Me.GreenTextBox.Name = "txtGreen"
        Me.GreenTextBox.Size = New System.Drawing.Size(27, 22)
        Me.GreenTextBox.TabIndex = 3
        Me.GreenTextBox.Text = "0"
        Me.GreenTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GreenLabel
        '
        Me.GreenLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GreenLabel.AutoSize = True
        Me.GreenLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GreenLabel.Location = New System.Drawing.Point(3, 294)
        Me.GreenLabel.Name = "Label2"
        Me.GreenLabel.Size = New System.Drawing.Size(38, 13)
        Me.GreenLabel.TabIndex = 2
        Me.GreenLabel.Text = "Green"
        '
        'BlueTextBox
        '
        Me.BlueTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BlueTextBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BlueTextBox.Location = New System.Drawing.Point(395, 310)
        Me.BlueTextBox.Name = "txtBlue"
        Me.BlueTextBox.Size = New System.Drawing.Size(27, 22)
        Me.BlueTextBox.TabIndex = 5
        Me.BlueTextBox.Text = "0"
        Me.BlueTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BlueLabel
        '
        Me.BlueLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BlueLabel.AutoSize = True
        Me.BlueLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BlueLabel.Location = New System.Drawing.Point(3, 315)
        Me.BlueLabel.Name = "Label3"
        Me.BlueLabel.Size = New System.Drawing.Size(30, 13)
        Me.BlueLabel.TabIndex = 4
        Me.BlueLabel.Text = "Blue"
        '
        'BlueSlider
        '
        Me.BlueSlider.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BlueSlider.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BlueSlider.GrooveSize = 6
        Me.BlueSlider.HighlightColor = System.Drawing.Color.LightGray
        Me.BlueSlider.HighlightColorEnd = System.Drawing.Color.Blue
        Me.BlueSlider.HighlightMode = LabEngine.Slider.HighlightModeConstants.Full
        Me.BlueSlider.HighlightStyle = LabEngine.Slider.HighlightStyleConstants.Gradient
        Me.BlueSlider.KnobVisible = True
        Me.BlueSlider.LargeChange = 10
        Me.BlueSlider.Location = New System.Drawing.Point(45, 311)
        Me.BlueSlider.Max = 100
        Me.BlueSlider.Min = 0
        Me.BlueSlider.Name = "sldBlue"
        Me.BlueSlider.Orientation = LabEngine.Slider.OrientationConstants.Horitzontal
        Me.BlueSlider.Size = New System.Drawing.Size(344, 20)
        Me.BlueSlider.SmallChange = 1
        Me.BlueSlider.TabIndex = 8
        Me.BlueSlider.TextAlign = LabEngine.Slider.TextAlignConstants.TopLeft
        Me.BlueSlider.TextVisible = False
        Me.BlueSlider.TickFrequency = 10
        Me.BlueSlider.TickStyle = LabEngine.Slider.TickStyleConstants.NoTicks
        Me.BlueSlider.Value = 0
        '
        'GreenSlider
        '
        Me.GreenSlider.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GreenSlider.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GreenSlider.GrooveSize = 6
        Me.GreenSlider.HighlightColor = System.Drawing.Color.LightGray
        Me.GreenSlider.HighlightColorEnd = System.Drawing.Color.Green
        Me.GreenSlider.HighlightMode = LabEngine.Slider.HighlightModeConstants.Full
        Me.GreenSlider.HighlightStyle = LabEngine.Slider.HighlightStyleConstants.Gradient
        Me.GreenSlider.KnobVisible = True
        Me.GreenSlider.LargeChange = 10
        Me.GreenSlider.Location = New System.Drawing.Point(45, 290)
        Me.GreenSlider.Max = 100
        Me.GreenSlider.Min = 0
        Me.GreenSlider.Name = "sldGreen"
        Me.GreenSlider.Orientation = LabEngine.Slider.OrientationConstants.Horitzontal
        Me.GreenSlider.Size = New System.Drawing.Size(344, 20)
        Me.GreenSlider.SmallChange = 1
        Me.GreenSlider.TabIndex = 7
        Me.GreenSlider.TextAlign = LabEngine.Slider.TextAlignConstants.TopLeft
        Me.GreenSlider.TextVisible = False
        Me.GreenSlider.TickFrequency = 10
        Me.GreenSlider.TickStyle = LabEngine.Slider.TickStyleConstants.NoTicks
        Me.GreenSlider.Value = 0
        '
        'RedSlider
        '
        Me.RedSlider.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedSlider.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RedSlider.GrooveSize = 6
        Me.RedSlider.HighlightColor = System.Drawing.Color.LightGray
        Me.RedSlider.HighlightColorEnd = System.Drawing.Color.Red
        Me.RedSlider.HighlightMode = LabEngine.Slider.HighlightModeConstants.Full
        Me.RedSlider.HighlightStyle = LabEngine.Slider.HighlightStyleConstants.Gradient
        Me.RedSlider.KnobVisible = True
        Me.RedSlider.LargeChange = 10
        Me.RedSlider.Location = New System.Drawing.Point(45, 269)
        Me.RedSlider.Max = 100
        Me.RedSlider.Min = 0
        Me.RedSlider.Name = "sldRed"
        Me.RedSlider.Orientation = LabEngine.Slider.OrientationConstants.Horitzontal
        Me.RedSlider.Size = New System.Drawing.Size(344, 20)
        Me.RedSlider.SmallChange = 1
        Me.RedSlider.TabIndex = 6
        Me.RedSlider.TextAlign = LabEngine.Slider.TextAlignConstants.TopLeft
        Me.RedSlider.TextVisible = False
        Me.RedSlider.TickFrequency = 10
        Me.RedSlider.TickStyle = LabEngine.Slider.TickStyleConstants.NoTicks
        Me.RedSlider.Value = 0
        '
        'ColorWheel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BlueSlider)
        Me.Controls.Add(Me.GreenSlider)
        Me.Controls.Add(Me.RedSlider)
        Me.Controls.Add(Me.BlueTextBox)
        Me.Controls.Add(Me.BlueLabel)
        Me.Controls.Add(Me.GreenTextBox)
        Me.Controls.Add(Me.GreenLabel)
        Me.Controls.Add(Me.RedTextBox)
        Me.Controls.Add(Me.RedLabel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(8)
        Me.Name = "ColorWheel"
        Me.Size = New System.Drawing.Size(425, 335)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RedLabel As System.Windows.Forms.Label
    Friend WithEvents RedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GreenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GreenLabel As System.Windows.Forms.Label
    Friend WithEvents BlueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BlueLabel As System.Windows.Forms.Label
    Friend WithEvents RedSlider As Slider
    Friend WithEvents GreenSlider As Slider
    Friend WithEvents BlueSlider As Slider

End Class
