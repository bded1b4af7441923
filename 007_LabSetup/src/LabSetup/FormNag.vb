' Fills the form's title and build labels from the application version when it loads, and paints a
' thin light-gray border around the form.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace LabSetup
Public Class FormNag
    Private Sub FormNag_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' Saving the right edge first lets the label stay right-aligned if the new text changes
        ' its width.
        Dim r = LabelBuild.Right
        LabelTitle.Text = $"LabAdmin {My.Application.Info.Version.Major}.{My.Application.Info.Version.Minor}"
        ' Build 42 shows as "Build 00042".
        LabelBuild.Text = $"Build {My.Application.Info.Version.Build.ToString.PadLeft(5, "0")}"
        LabelBuild.Left = r - LabelBuild.Width
    End Sub
    Private Sub FormNag_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        With e.Graphics
            Dim aRectangle As Rectangle = Me.DisplayRectangle
            ' DrawRectangle covers one extra pixel in each direction, so shrinking by one keeps
            ' the right and bottom edges visible.
            aRectangle.Width -= 1
            aRectangle.Height -= 1
            .DrawRectangle(Pens.LightGray, aRectangle)
        End With
    End Sub
End Class
End Namespace
