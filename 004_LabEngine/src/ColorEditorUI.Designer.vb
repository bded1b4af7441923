<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorEditorUI
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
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
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ColorTabs = New System.Windows.Forms.TabControl()
        Me.WheelTab = New System.Windows.Forms.TabPage()
        Me.WheelControl = New LabEngine.ColorWheel()
        Me.NamedColorTab = New System.Windows.Forms.TabPage()
        Me.NamedColorList = New System.Windows.Forms.ListBox()
        Me.ColorTabs.SuspendLayout()
        Me.WheelTab.SuspendLayout()
        Me.NamedColorTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(126, 309)
        Me.OkButton.Name = "btnOK"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(207, 309)
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 2
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ColorTabs
        '
        Me.ColorTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColorTabs.Controls.Add(Me.WheelTab)
        Me.ColorTabs.Controls.Add(Me.NamedColorTab)
        Me.ColorTabs.Location = New System.Drawing.Point(8, 8)
        Me.ColorTabs.Margin = New System.Windows.Forms.Padding(8)
        Me.ColorTabs.Name = "tbControl"
        Me.ColorTabs.SelectedIndex = 0
        Me.ColorTabs.Size = New System.Drawing.Size(274, 300)
        Me.ColorTabs.TabIndex = 3
        '
        'WheelTab
        '
        Me.WheelTab.Controls.Add(Me.WheelControl)
        Me.WheelTab.Location = New System.Drawing.Point(4, 22)
        Me.WheelTab.Name = "TabPage1"
        Me.WheelTab.Padding = New System.Windows.Forms.Padding(3)
        Me.WheelTab.Size = New System.Drawing.Size(266, 274)
        Me.WheelTab.TabIndex = 0
        Me.WheelTab.Text = "Color Wheel"
        Me.WheelTab.UseVisualStyleBackColor = True
        '
        'WheelControl
        '
        Me.WheelControl.Color = System.Drawing.Color.FromArgb(CType(CType(173, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.WheelControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WheelControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WheelControl.Location = New System.Drawing.Point(3, 3)
        Me.WheelControl.Margin = New System.Windows.Forms.Padding(8)
        Me.WheelControl.Name = "cwControl"
        Me.WheelControl.Size = New System.Drawing.Size(260, 268)
        Me.WheelControl.TabIndex = 0
        '
        'NamedColorTab
        '
        Me.NamedColorTab.Controls.Add(Me.NamedColorList)
        Me.NamedColorTab.Location = New System.Drawing.Point(4, 22)
        Me.NamedColorTab.Name = "TabPage2"
        Me.NamedColorTab.Padding = New System.Windows.Forms.Padding(3)
        Me.NamedColorTab.Size = New System.Drawing.Size(266, 274)
        Me.NamedColorTab.TabIndex = 1
        Me.NamedColorTab.Text = "Web Colors"
        Me.NamedColorTab.UseVisualStyleBackColor = True
        '
        'NamedColorList
        '
        Me.NamedColorList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.NamedColorList.FormattingEnabled = True
        Me.NamedColorList.IntegralHeight = False
        Me.NamedColorList.Location = New System.Drawing.Point(6, 6)
        Me.NamedColorList.Name = "lbWebColors"
        Me.NamedColorList.Size = New System.Drawing.Size(254, 257)
        Me.NamedColorList.TabIndex = 0
        '
        'ColorEditorUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ColorTabs)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ColorEditorUI"
        Me.Size = New System.Drawing.Size(290, 340)
        Me.ColorTabs.ResumeLayout(False)
        Me.WheelTab.ResumeLayout(False)
        Me.NamedColorTab.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WheelControl As LabEngine.ColorWheel
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ColorTabs As System.Windows.Forms.TabControl
    Friend WithEvents WheelTab As System.Windows.Forms.TabPage
    Friend WithEvents NamedColorTab As System.Windows.Forms.TabPage
    Friend WithEvents NamedColorList As System.Windows.Forms.ListBox

End Class
