Imports System.ComponentModel
Namespace LabAdmin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRunner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRunner))
        Me.Designer = New LabEngine.FormDesigner
        Me.SuspendLayout()
        '
        'FormDesignerCtrl
        '
        Me.Designer.BackColor = System.Drawing.SystemColors.Window
        Me.Designer.CanChangeMode = True
        Me.Designer.Location = New System.Drawing.Point(0, 0)
        Me.Designer.Mode = LabEngine.FormDesigner.Modes.Runtime
        Me.Designer.Name = "FormDesignerCtrl"
        Me.Designer.Project = Nothing
        Me.Designer.ShowScrollbars = True
        Me.Designer.Size = New System.Drawing.Size(428, 364)
        Me.Designer.TabIndex = 0
        '
        'FormRunner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(450, 379)
        Me.Controls.Add(Me.Designer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormRunner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormRunner"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Designer As LabEngine.FormDesigner
End Class
End Namespace
