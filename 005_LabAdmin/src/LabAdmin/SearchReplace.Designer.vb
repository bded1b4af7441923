Namespace LabAdmin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchReplace
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelSearch = New System.Windows.Forms.Label()
        Me.TextBoxSearch = New System.Windows.Forms.TextBox()
        Me.LabelReplace = New System.Windows.Forms.Label()
        Me.TextBoxReplace = New System.Windows.Forms.TextBox()
        Me.ButtonSearch = New System.Windows.Forms.Button()
        Me.ButtonReplace = New System.Windows.Forms.Button()
        Me.GroupBoxTargets = New System.Windows.Forms.GroupBox()
        Me.CheckBoxValue = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDescription = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCaption = New System.Windows.Forms.CheckBox()
        Me.GroupBoxFieldTypes = New System.Windows.Forms.GroupBox()
        Me.ListViewFieldTypes = New LabEngine.AdvancedListView()
        Me.ColumnHeaderFieldTypeName = New System.Windows.Forms.ColumnHeader()
        Me.GroupBoxTargets.SuspendLayout
        Me.GroupBoxFieldTypes.SuspendLayout
        Me.SuspendLayout
        '
        'LabelSearch
        '
        Me.LabelSearch.AutoSize = true
        Me.LabelSearch.Location = New System.Drawing.Point(12, 18)
        Me.LabelSearch.Name = "Label1"
        Me.LabelSearch.Size = New System.Drawing.Size(42, 15)
        Me.LabelSearch.TabIndex = 0
        Me.LabelSearch.Text = "Suchen"
        '
        'TextBoxSearch
        '
        Me.TextBoxSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextBoxSearch.Location = New System.Drawing.Point(92, 15)
        Me.TextBoxSearch.Name = "TextBoxSearch"
        Me.TextBoxSearch.Size = New System.Drawing.Size(341, 23)
        Me.TextBoxSearch.TabIndex = 0
        '
        'LabelReplace
        '
        Me.LabelReplace.AutoSize = true
        Me.LabelReplace.Location = New System.Drawing.Point(12, 47)
        Me.LabelReplace.Name = "Label2"
        Me.LabelReplace.Size = New System.Drawing.Size(48, 15)
        Me.LabelReplace.TabIndex = 0
        Me.LabelReplace.Text = "Ersetzen"
        '
        'TextBoxReplace
        '
        Me.TextBoxReplace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextBoxReplace.Location = New System.Drawing.Point(92, 44)
        Me.TextBoxReplace.Name = "TextBoxReplace"
        Me.TextBoxReplace.Size = New System.Drawing.Size(341, 23)
        Me.TextBoxReplace.TabIndex = 1
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ButtonSearch.Location = New System.Drawing.Point(439, 15)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSearch.TabIndex = 2
        Me.ButtonSearch.Text = "Suchen"
        Me.ButtonSearch.UseVisualStyleBackColor = True
        '
        'ButtonReplace
        '
        Me.ButtonReplace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ButtonReplace.Location = New System.Drawing.Point(439, 44)
        Me.ButtonReplace.Name = "ButtonReplace"
        Me.ButtonReplace.Size = New System.Drawing.Size(75, 23)
        Me.ButtonReplace.TabIndex = 3
        Me.ButtonReplace.Text = "Ersetzen"
        Me.ButtonReplace.UseVisualStyleBackColor = True
        '
        'GroupBoxTargets
        '
        Me.GroupBoxTargets.Controls.Add(Me.CheckBoxValue)
        Me.GroupBoxTargets.Controls.Add(Me.CheckBoxDescription)
        Me.GroupBoxTargets.Controls.Add(Me.CheckBoxCaption)
        Me.GroupBoxTargets.Location = New System.Drawing.Point(92, 73)
        Me.GroupBoxTargets.Name = "GroupBox1"
        Me.GroupBoxTargets.Size = New System.Drawing.Size(162, 135)
        Me.GroupBoxTargets.TabIndex = 4
        Me.GroupBoxTargets.TabStop = false
        Me.GroupBoxTargets.Text = "Suchen in"
        '
        'CheckBoxValue
        '
        Me.CheckBoxValue.AutoSize = true
        Me.CheckBoxValue.Checked = true
        Me.CheckBoxValue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxValue.Location = New System.Drawing.Point(6, 72)
        Me.CheckBoxValue.Name = "CheckBoxValue"
        Me.CheckBoxValue.Size = New System.Drawing.Size(55, 19)
        Me.CheckBoxValue.TabIndex = 2
        Me.CheckBoxValue.Text = "Werte"
        Me.CheckBoxValue.UseVisualStyleBackColor = True
        '
        'CheckBoxDescription
        '
        Me.CheckBoxDescription.AutoSize = true
        Me.CheckBoxDescription.Checked = true
        Me.CheckBoxDescription.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxDescription.Location = New System.Drawing.Point(6, 47)
        Me.CheckBoxDescription.Name = "CheckBoxDescription"
        Me.CheckBoxDescription.Size = New System.Drawing.Size(86, 19)
        Me.CheckBoxDescription.TabIndex = 1
        Me.CheckBoxDescription.Text = "Beschreibung"
        Me.CheckBoxDescription.UseVisualStyleBackColor = True
        '
        'CheckBoxCaption
        '
        Me.CheckBoxCaption.AutoSize = true
        Me.CheckBoxCaption.Checked = true
        Me.CheckBoxCaption.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCaption.Location = New System.Drawing.Point(6, 22)
        Me.CheckBoxCaption.Name = "CheckBoxCaption"
        Me.CheckBoxCaption.Size = New System.Drawing.Size(68, 19)
        Me.CheckBoxCaption.TabIndex = 0
        Me.CheckBoxCaption.Text = "Titelzeile"
        Me.CheckBoxCaption.UseVisualStyleBackColor = True
        '
        'GroupBoxFieldTypes
        '
        Me.GroupBoxFieldTypes.Controls.Add(Me.ListViewFieldTypes)
        Me.GroupBoxFieldTypes.Location = New System.Drawing.Point(260, 73)
        Me.GroupBoxFieldTypes.Name = "GroupBox2"
        Me.GroupBoxFieldTypes.Size = New System.Drawing.Size(173, 135)
        Me.GroupBoxFieldTypes.TabIndex = 5
        Me.GroupBoxFieldTypes.TabStop = false
        Me.GroupBoxFieldTypes.Text = "Typen berücksichtigen"
        '
        'ListViewFieldTypes
        '
        Me.ListViewFieldTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ListViewFieldTypes.BackColor = System.Drawing.SystemColors.Control
        Me.ListViewFieldTypes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListViewFieldTypes.CheckBoxes = true
        Me.ListViewFieldTypes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderFieldTypeName})
        Me.ListViewFieldTypes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewFieldTypes.Location = New System.Drawing.Point(6, 22)
        Me.ListViewFieldTypes.Name = "ListViewFieldTypes"
        Me.ListViewFieldTypes.Size = New System.Drawing.Size(161, 107)
        Me.ListViewFieldTypes.TabIndex = 0
        Me.ListViewFieldTypes.UseCompatibleStateImageBehavior = false
        Me.ListViewFieldTypes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderFieldTypeName
        '
        Me.ColumnHeaderFieldTypeName.Text = "Typ"
        '
        'SearchReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 15!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 220)
        Me.Controls.Add(Me.GroupBoxFieldTypes)
        Me.Controls.Add(Me.GroupBoxTargets)
        Me.Controls.Add(Me.ButtonReplace)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.TextBoxReplace)
        Me.Controls.Add(Me.LabelReplace)
        Me.Controls.Add(Me.TextBoxSearch)
        Me.Controls.Add(Me.LabelSearch)
        Me.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "SearchReplace"
        Me.Text = "Suchen und Ersetzen"
        Me.GroupBoxTargets.ResumeLayout(false)
        Me.GroupBoxTargets.PerformLayout
        Me.GroupBoxFieldTypes.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents LabelSearch As System.Windows.Forms.Label
    Friend WithEvents TextBoxSearch As System.Windows.Forms.TextBox
    Friend WithEvents LabelReplace As System.Windows.Forms.Label
    Friend WithEvents TextBoxReplace As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSearch As System.Windows.Forms.Button
    Friend WithEvents ButtonReplace As System.Windows.Forms.Button
    Friend WithEvents GroupBoxTargets As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxValue As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDescription As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCaption As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxFieldTypes As System.Windows.Forms.GroupBox
    Friend WithEvents ListViewFieldTypes As LabEngine.AdvancedListView
    Friend WithEvents ColumnHeaderFieldTypeName As System.Windows.Forms.ColumnHeader
End Class
End Namespace
