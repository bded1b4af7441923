<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
  Inherits System.Windows.Forms.Form

  'Form reemplaza a Dispose para limpiar la lista de componentes.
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

  'Requerido por el Diseñador de Windows Forms
  Private components As System.ComponentModel.IContainer

  'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
  'Se puede modificar usando el Diseñador de Windows Forms.  
  'No lo modifique con el editor de código.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
    Me.Label1 = New System.Windows.Forms.Label()
    Me.TextBoxMonitorFolder = New System.Windows.Forms.TextBox()
    Me.ButtonBrowse = New System.Windows.Forms.Button()
    Me.ButtonSave = New System.Windows.Forms.Button()
    Me.NotifyIconLauncher = New System.Windows.Forms.NotifyIcon(Me.components)
    Me.ContextMenuStripTrayIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.SetMonitoringFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
    Me.ViewLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
    Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ContextMenuStripTrayIcon.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(12, 9)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(86, 15)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Monitor Folder"
    '
    'TextBoxMonitorFolder
    '
    Me.TextBoxMonitorFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TextBoxMonitorFolder.BackColor = System.Drawing.SystemColors.Window
    Me.TextBoxMonitorFolder.Location = New System.Drawing.Point(12, 27)
    Me.TextBoxMonitorFolder.Name = "TextBoxMonitorFolder"
    Me.TextBoxMonitorFolder.ReadOnly = True
    Me.TextBoxMonitorFolder.Size = New System.Drawing.Size(347, 23)
    Me.TextBoxMonitorFolder.TabIndex = 1
    '
    'ButtonBrowse
    '
    Me.ButtonBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonBrowse.Location = New System.Drawing.Point(365, 27)
    Me.ButtonBrowse.Name = "ButtonBrowse"
    Me.ButtonBrowse.Size = New System.Drawing.Size(27, 23)
    Me.ButtonBrowse.TabIndex = 2
    Me.ButtonBrowse.Text = "..."
    Me.ButtonBrowse.UseVisualStyleBackColor = True
    '
    'ButtonSave
    '
    Me.ButtonSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonSave.Location = New System.Drawing.Point(317, 127)
    Me.ButtonSave.Name = "ButtonSave"
    Me.ButtonSave.Size = New System.Drawing.Size(75, 23)
    Me.ButtonSave.TabIndex = 3
    Me.ButtonSave.Text = "Save"
    Me.ButtonSave.UseVisualStyleBackColor = True
    '
    'NotifyIconLauncher
    '
    Me.NotifyIconLauncher.ContextMenuStrip = Me.ContextMenuStripTrayIcon
    Me.NotifyIconLauncher.Icon = CType(resources.GetObject("NotifyIconLauncher.Icon"), System.Drawing.Icon)
    Me.NotifyIconLauncher.Text = "LabAutoAdmission"
    Me.NotifyIconLauncher.Visible = True
    '
    'ContextMenuStripTrayIcon
    '
    Me.ContextMenuStripTrayIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetMonitoringFolderToolStripMenuItem, Me.ToolStripMenuItem1, Me.ViewLogToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
    Me.ContextMenuStripTrayIcon.Name = "ContextMenuStripTrayIcon"
    Me.ContextMenuStripTrayIcon.Size = New System.Drawing.Size(199, 82)
    '
    'SetMonitoringFolderToolStripMenuItem
    '
    Me.SetMonitoringFolderToolStripMenuItem.Name = "SetMonitoringFolderToolStripMenuItem"
    Me.SetMonitoringFolderToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
    Me.SetMonitoringFolderToolStripMenuItem.Text = "Set Monitoring Folder..."
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    Me.ToolStripMenuItem1.Size = New System.Drawing.Size(195, 6)
    '
    'ViewLogToolStripMenuItem
    '
    Me.ViewLogToolStripMenuItem.Name = "ViewLogToolStripMenuItem"
    Me.ViewLogToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
    Me.ViewLogToolStripMenuItem.Text = "View Log..."
    '
    'ToolStripMenuItem2
    '
    Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
    Me.ToolStripMenuItem2.Size = New System.Drawing.Size(195, 6)
    '
    'ExitToolStripMenuItem
    '
    Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
    Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
    Me.ExitToolStripMenuItem.Text = "Exit"
    '
    'FormMain
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(404, 162)
    Me.Controls.Add(Me.ButtonSave)
    Me.Controls.Add(Me.ButtonBrowse)
    Me.Controls.Add(Me.TextBoxMonitorFolder)
    Me.Controls.Add(Me.Label1)
    Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.Name = "FormMain"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "LabAutoAdmission"
    Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
    Me.ContextMenuStripTrayIcon.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents TextBoxMonitorFolder As System.Windows.Forms.TextBox
  Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
  Friend WithEvents ButtonSave As System.Windows.Forms.Button
  Friend WithEvents NotifyIconLauncher As System.Windows.Forms.NotifyIcon
  Friend WithEvents ContextMenuStripTrayIcon As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents SetMonitoringFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ViewLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
