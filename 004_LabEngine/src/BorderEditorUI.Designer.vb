<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BorderEditorUI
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
        Me.TopLeftCheckBox = New System.Windows.Forms.CheckBox()
        Me.TopRightCheckBox = New System.Windows.Forms.CheckBox()
        Me.BottomLeftCheckBox = New System.Windows.Forms.CheckBox()
        Me.BottomRightCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'TopLeftCheckBox
        '
        Me.TopLeftCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.TopLeftCheckBox.Checked = True
        Me.TopLeftCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TopLeftCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.TopLeftCheckBox.Name = "CheckBoxTopLeft"
        Me.TopLeftCheckBox.Size = New System.Drawing.Size(24, 24)
        Me.TopLeftCheckBox.TabIndex = 0
        Me.TopLeftCheckBox.UseVisualStyleBackColor = True
        '
        'TopRightCheckBox
        '
        Me.TopRightCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TopRightCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.TopRightCheckBox.Location = New System.Drawing.Point(72, 3)
        Me.TopRightCheckBox.Name = "CheckBoxTopRight"
        Me.TopRightCheckBox.Size = New System.Drawing.Size(24, 24)
        Me.TopRightCheckBox.TabIndex = 0
        Me.TopRightCheckBox.UseVisualStyleBackColor = True
        '
        'BottomLeftCheckBox
        '
        Me.BottomLeftCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BottomLeftCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.BottomLeftCheckBox.Location = New System.Drawing.Point(3, 50)
        Me.BottomLeftCheckBox.Name = "CheckBoxBottomLeft"
        Me.BottomLeftCheckBox.Size = New System.Drawing.Size(24, 24)
        Me.BottomLeftCheckBox.TabIndex = 0
        Me.BottomLeftCheckBox.UseVisualStyleBackColor = True
        '
        'BottomRightCheckBox
        '
        Me.BottomRightCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.BottomRightCheckBox.Location = New System.Drawing.Point(72, 50)
        Me.BottomRightCheckBox.Name = "CheckBoxBottomRight"
        Me.BottomRightCheckBox.Size = New System.Drawing.Size(24, 24)
        Me.BottomRightCheckBox.TabIndex = 0
        Me.BottomRightCheckBox.UseVisualStyleBackColor = True
        '
        'BorderEditorUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BottomRightCheckBox)
        Me.Controls.Add(Me.TopRightCheckBox)
        Me.Controls.Add(Me.BottomLeftCheckBox)
        Me.Controls.Add(Me.TopLeftCheckBox)
        Me.Name = "BorderEditorUI"
        Me.Size = New System.Drawing.Size(99, 77)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TopLeftCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TopRightCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BottomLeftCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BottomRightCheckBox As System.Windows.Forms.CheckBox

End Class
