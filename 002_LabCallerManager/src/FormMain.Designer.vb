<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.ButtonCallNext = New System.Windows.Forms.Button()
        Me.LabelPending = New System.Windows.Forms.Label()
        Me.LabelInfo = New System.Windows.Forms.Label()
        Me.FlowLayoutPanelContainer = New System.Windows.Forms.FlowLayoutPanel()
        Me.FormHeaderCtrl = New LabEngine.FormHeader()
        Me.SuspendLayout()
        '
        'ButtonCallNext
        '
        resources.ApplyResources(Me.ButtonCallNext, "ButtonCallNext")
        Me.ButtonCallNext.BackColor = System.Drawing.Color.MediumPurple
        Me.ButtonCallNext.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonCallNext.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DarkGray
        Me.ButtonCallNext.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrchid
        Me.ButtonCallNext.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonCallNext.Name = "ButtonCallNext"
        Me.ButtonCallNext.UseVisualStyleBackColor = False
        '
        'LabelPending
        '
        resources.ApplyResources(Me.LabelPending, "LabelPending")
        Me.LabelPending.Name = "LabelPending"
        '
        'LabelInfo
        '
        resources.ApplyResources(Me.LabelInfo, "LabelInfo")
        Me.LabelInfo.Name = "LabelInfo"
        '
        'FlowLayoutPanelContainer
        '
        resources.ApplyResources(Me.FlowLayoutPanelContainer, "FlowLayoutPanelContainer")
        Me.FlowLayoutPanelContainer.Name = "FlowLayoutPanelContainer"
        '
        'FormHeaderCtrl
        '
        Me.FormHeaderCtrl.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        resources.ApplyResources(Me.FormHeaderCtrl, "FormHeaderCtrl")
        Me.FormHeaderCtrl.Name = "FormHeaderCtrl"
        Me.FormHeaderCtrl.OperatorName = "Operator"
        Me.FormHeaderCtrl.Title = "LabCaller Manager"
        '
        'FormMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanelContainer)
        Me.Controls.Add(Me.FormHeaderCtrl)
        Me.Controls.Add(Me.LabelInfo)
        Me.Controls.Add(Me.LabelPending)
        Me.Controls.Add(Me.ButtonCallNext)
        Me.Name = "FormMain"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonCallNext As Button
    Friend WithEvents LabelPending As Label
    Friend WithEvents LabelInfo As Label
    Friend WithEvents FormHeaderCtrl As LabEngine.FormHeader
    Friend WithEvents FlowLayoutPanelContainer As FlowLayoutPanel
End Class
