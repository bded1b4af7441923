<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDesigner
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
        Me.components = New System.ComponentModel.Container()
        Me.VerticalScrollBar = New System.Windows.Forms.VScrollBar()
        Me.HorizontalScrollBar = New System.Windows.Forms.HScrollBar()
        Me.EditTextBox = New System.Windows.Forms.TextBox()
        Me.EditComboBox = New System.Windows.Forms.ComboBox()
        Me.FieldOptionsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FieldOptionsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'VerticalScrollBar
        '
        Me.VerticalScrollBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VerticalScrollBar.Location = New System.Drawing.Point(267, 106)
        Me.VerticalScrollBar.Name = "VsBVertical"
        Me.VerticalScrollBar.Size = New System.Drawing.Size(17, 157)
        Me.VerticalScrollBar.TabIndex = 0
        '
        'HorizontalScrollBar
        '
        Me.HorizontalScrollBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HorizontalScrollBar.Location = New System.Drawing.Point(49, 231)
        Me.HorizontalScrollBar.Name = "HsbHorizontal"
        Me.HorizontalScrollBar.Size = New System.Drawing.Size(146, 17)
        Me.HorizontalScrollBar.TabIndex = 1
        '
        'EditTextBox
        '
        Me.EditTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditTextBox.Location = New System.Drawing.Point(112, 87)
        Me.EditTextBox.Name = "TextBoxEdit"
        Me.EditTextBox.Size = New System.Drawing.Size(100, 20)
        Me.EditTextBox.TabIndex = 2
        Me.EditTextBox.Visible = False
        '
        'EditComboBox
        '
        Me.EditComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EditComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EditComboBox.FormattingEnabled = True
        Me.EditComboBox.Location = New System.Drawing.Point(89, 154)
        Me.EditComboBox.Name = "ComboBoxEdit"
        Me.EditComboBox.Size = New System.Drawing.Size(121, 21)
        Me.EditComboBox.TabIndex = 3
        Me.EditComboBox.Visible = False
        '
        'FieldOptionsMenu
        '
        Me.FieldOptionsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutMenuItem, Me.CopyMenuItem, Me.PasteMenuItem, Me.MenuSeparator, Me.DeleteMenuItem})
        Me.FieldOptionsMenu.Name = "ContextMenuStripFieldOptions"
        Me.FieldOptionsMenu.Size = New System.Drawing.Size(108, 98)
        '
        'CutMenuItem
        '
        Me.CutMenuItem.Name = "CutToolStripMenuItem"
        Me.CutMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CutMenuItem.Text = "Cut"
        '
        'CopyMenuItem
        '
        Me.CopyMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CopyMenuItem.Text = "Copy"
        '
        'PasteMenuItem
        '
        Me.PasteMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.PasteMenuItem.Text = "Paste"
        '
        'MenuSeparator
        '
        Me.MenuSeparator.Name = "ToolStripMenuItem1"
        Me.MenuSeparator.Size = New System.Drawing.Size(104, 6)
        '
        'DeleteMenuItem
        '
        Me.DeleteMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.DeleteMenuItem.Text = "Delete"
        '
        'FormDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.EditComboBox)
        Me.Controls.Add(Me.EditTextBox)
        Me.Controls.Add(Me.HorizontalScrollBar)
        Me.Controls.Add(Me.VerticalScrollBar)
        Me.Name = "FormDesigner"
        Me.Size = New System.Drawing.Size(369, 320)
        Me.FieldOptionsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents VerticalScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents HorizontalScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents EditTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EditComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FieldOptionsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
