<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiColumnDropDown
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
        Me.ListViewDropDown = New System.Windows.Forms.ListView()
        Me.PictureBoxDropDown = New System.Windows.Forms.PictureBox()
        Me.TextBoxCtrl = New System.Windows.Forms.TextBox()
        CType(Me.PictureBoxDropDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListViewDropDown
        '
        Me.ListViewDropDown.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ListViewDropDown.BackColor = System.Drawing.SystemColors.Window
        Me.ListViewDropDown.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListViewDropDown.FullRowSelect = True
        Me.ListViewDropDown.GridLines = True
        Me.ListViewDropDown.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewDropDown.HideSelection = False
        Me.ListViewDropDown.Location = New System.Drawing.Point(39, 74)
        Me.ListViewDropDown.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.ListViewDropDown.MultiSelect = False
        Me.ListViewDropDown.Name = "ListViewDropDown"
        Me.ListViewDropDown.Size = New System.Drawing.Size(142, 87)
        Me.ListViewDropDown.TabIndex = 2
        Me.ListViewDropDown.UseCompatibleStateImageBehavior = False
        Me.ListViewDropDown.View = System.Windows.Forms.View.Details
        '
        'PictureBoxDropDown
        '
        Me.PictureBoxDropDown.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxDropDown.BackgroundImage = Global.LabEngine.Resources2.down_arrow
        Me.PictureBoxDropDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBoxDropDown.Location = New System.Drawing.Point(188, 34)
        Me.PictureBoxDropDown.Name = "PictureBoxDropDown"
        Me.PictureBoxDropDown.Size = New System.Drawing.Size(43, 31)
        Me.PictureBoxDropDown.TabIndex = 3
        Me.PictureBoxDropDown.TabStop = False
        '
        'TextBoxCtrl
        '
        Me.TextBoxCtrl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxCtrl.Location = New System.Drawing.Point(29, 16)
        Me.TextBoxCtrl.Multiline = True
        Me.TextBoxCtrl.Name = "TextBoxCtrl"
        Me.TextBoxCtrl.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxCtrl.TabIndex = 4
        '
        'MultiColumnDropDown
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.TextBoxCtrl)
        Me.Controls.Add(Me.PictureBoxDropDown)
        Me.Controls.Add(Me.ListViewDropDown)
        Me.Name = "MultiColumnDropDown"
        Me.Size = New System.Drawing.Size(234, 177)
        CType(Me.PictureBoxDropDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ListViewDropDown As System.Windows.Forms.ListView
    Friend WithEvents PictureBoxDropDown As System.Windows.Forms.PictureBox
    Private WithEvents TextBoxCtrl As System.Windows.Forms.TextBox

End Class
