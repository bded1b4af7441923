<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControlClientUI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlClientUI))
        Me.LabelReceipt = New System.Windows.Forms.Label()
        Me.LabelClientName = New System.Windows.Forms.Label()
        Me.LabelClientStatus = New System.Windows.Forms.Label()
        Me.PanelActions = New System.Windows.Forms.Panel()
        Me.ButtonCall = New System.Windows.Forms.Button()
        Me.ButtonDiscard = New System.Windows.Forms.Button()
        Me.ButtonAccept = New System.Windows.Forms.Button()
        Me.LabelEleapsed = New System.Windows.Forms.Label()
        Me.LabelCallCount = New System.Windows.Forms.Label()
        Me.LabelCallCountHeader = New System.Windows.Forms.Label()
        Me.LabelOperator = New System.Windows.Forms.Label()
        Me.LabelLastCalled = New System.Windows.Forms.Label()
        Me.PanelActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelReceipt
        '
        resources.ApplyResources(Me.LabelReceipt, "LabelReceipt")
        Me.LabelReceipt.Name = "LabelReceipt"
        '
        'LabelClientName
        '
        resources.ApplyResources(Me.LabelClientName, "LabelClientName")
        Me.LabelClientName.ForeColor = System.Drawing.Color.Navy
        Me.LabelClientName.Name = "LabelClientName"
        '
        'LabelClientStatus
        '
        resources.ApplyResources(Me.LabelClientStatus, "LabelClientStatus")
        Me.LabelClientStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelClientStatus.Name = "LabelClientStatus"
        '
        'PanelActions
        '
        resources.ApplyResources(Me.PanelActions, "PanelActions")
        Me.PanelActions.Controls.Add(Me.ButtonCall)
        Me.PanelActions.Controls.Add(Me.ButtonDiscard)
        Me.PanelActions.Controls.Add(Me.ButtonAccept)
        Me.PanelActions.Name = "PanelActions"
        '
        'ButtonCall
        '
        resources.ApplyResources(Me.ButtonCall, "ButtonCall")
        Me.ButtonCall.BackColor = System.Drawing.Color.MediumPurple
        Me.ButtonCall.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonCall.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DarkGray
        Me.ButtonCall.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrchid
        Me.ButtonCall.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonCall.Name = "ButtonCall"
        Me.ButtonCall.UseVisualStyleBackColor = False
        '
        'ButtonDiscard
        '
        resources.ApplyResources(Me.ButtonDiscard, "ButtonDiscard")
        Me.ButtonDiscard.BackColor = System.Drawing.Color.MediumPurple
        Me.ButtonDiscard.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonDiscard.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DarkGray
        Me.ButtonDiscard.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrchid
        Me.ButtonDiscard.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonDiscard.Name = "ButtonDiscard"
        Me.ButtonDiscard.UseVisualStyleBackColor = False
        '
        'ButtonAccept
        '
        resources.ApplyResources(Me.ButtonAccept, "ButtonAccept")
        Me.ButtonAccept.BackColor = System.Drawing.Color.RoyalBlue
        Me.ButtonAccept.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.ButtonAccept.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DarkGray
        Me.ButtonAccept.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkOrchid
        Me.ButtonAccept.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonAccept.Name = "ButtonAccept"
        Me.ButtonAccept.UseVisualStyleBackColor = False
        '
        'LabelEleapsed
        '
        resources.ApplyResources(Me.LabelEleapsed, "LabelEleapsed")
        Me.LabelEleapsed.Name = "LabelEleapsed"
        '
        'LabelCallCount
        '
        resources.ApplyResources(Me.LabelCallCount, "LabelCallCount")
        Me.LabelCallCount.BackColor = System.Drawing.Color.DarkMagenta
        Me.LabelCallCount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelCallCount.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LabelCallCount.Name = "LabelCallCount"
        '
        'LabelCallCountHeader
        '
        resources.ApplyResources(Me.LabelCallCountHeader, "LabelCallCountHeader")
        Me.LabelCallCountHeader.BackColor = System.Drawing.Color.DarkMagenta
        Me.LabelCallCountHeader.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelCallCountHeader.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LabelCallCountHeader.Name = "LabelCallCountHeader"
        '
        'LabelOperator
        '
        resources.ApplyResources(Me.LabelOperator, "LabelOperator")
        Me.LabelOperator.Name = "LabelOperator"
        '
        'LabelLastCalled
        '
        resources.ApplyResources(Me.LabelLastCalled, "LabelLastCalled")
        Me.LabelLastCalled.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLastCalled.ForeColor = System.Drawing.Color.White
        Me.LabelLastCalled.Name = "LabelLastCalled"
        '
        'UserControlClientUI
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.LabelLastCalled)
        Me.Controls.Add(Me.LabelOperator)
        Me.Controls.Add(Me.PanelActions)
        Me.Controls.Add(Me.LabelCallCountHeader)
        Me.Controls.Add(Me.LabelCallCount)
        Me.Controls.Add(Me.LabelEleapsed)
        Me.Controls.Add(Me.LabelClientStatus)
        Me.Controls.Add(Me.LabelClientName)
        Me.Controls.Add(Me.LabelReceipt)
        Me.Name = "UserControlClientUI"
        Me.PanelActions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelReceipt As Label
    Friend WithEvents LabelClientName As Label
    Friend WithEvents LabelClientStatus As Label
    Friend WithEvents PanelActions As Panel
    Friend WithEvents ButtonCall As Button
    Friend WithEvents ButtonDiscard As Button
    Friend WithEvents ButtonAccept As Button
    Friend WithEvents LabelEleapsed As Label
    Friend WithEvents LabelCallCount As Label
    Friend WithEvents LabelCallCountHeader As Label
    Friend WithEvents LabelOperator As Label
    Friend WithEvents LabelLastCalled As Label
End Class
