Namespace LabResults
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSignOperator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSignOperator))
        Me.LabelUserName = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.UserNameTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.LabelError = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelActionButton = New System.Windows.Forms.Button()
        Me.LogoImage = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.LogoImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelUserName
        '
        resources.ApplyResources(Me.LabelUserName, "LabelUserName")
        Me.LabelUserName.Name = "LabelUserName"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.LabelUserName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelPassword, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.UserNameTextBox, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PasswordTextBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelError, 1, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'LabelPassword
        '
        resources.ApplyResources(Me.LabelPassword, "LabelPassword")
        Me.LabelPassword.Name = "LabelPassword"
        '
        'UserNameTextBox
        '
        resources.ApplyResources(Me.UserNameTextBox, "TextBoxUserName")
        Me.UserNameTextBox.Name = "TextBoxUserName"
        '
        'PasswordTextBox
        '
        resources.ApplyResources(Me.PasswordTextBox, "TextBoxPassword")
        Me.PasswordTextBox.Name = "TextBoxPassword"
        Me.PasswordTextBox.UseSystemPasswordChar = True
        '
        'LabelError
        '
        resources.ApplyResources(Me.LabelError, "LabelError")
        Me.LabelError.BackColor = System.Drawing.SystemColors.Control
        Me.LabelError.ForeColor = System.Drawing.Color.DarkRed
        Me.LabelError.Name = "LabelError"
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "ButtonOK")
        Me.OkButton.Name = "ButtonOK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelActionButton
        '
        resources.ApplyResources(Me.CancelActionButton, "ButtonCancel")
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Name = "ButtonCancel"
        Me.CancelActionButton.UseVisualStyleBackColor = True
        '
        'LogoImage
        '
        Me.LogoImage.Image = Global.LabResults.LabResources.Login_6031
        resources.ApplyResources(Me.LogoImage, "PictureBox1")
        Me.LogoImage.Name = "PictureBox1"
        Me.LogoImage.TabStop = False
        '
        'FormSignOperator
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelActionButton
        Me.ControlBox = False
        Me.Controls.Add(Me.LogoImage)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelActionButton)
        Me.Name = "FormSignOperator"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.LogoImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelUserName As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelPassword As System.Windows.Forms.Label
    Friend WithEvents UserNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelError As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelActionButton As System.Windows.Forms.Button
    Friend WithEvents LogoImage As System.Windows.Forms.PictureBox
End Class
End Namespace
