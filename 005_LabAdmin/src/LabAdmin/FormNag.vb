' A startup or about window shows the major.minor version and a zero-padded build number, with the
' build label kept right-aligned. Clicks on the form, logo or title close it only while
' CloseOnClick is True. Painting adds a light gray border.
Namespace LabAdmin
Public Class FormNag
    Private _CloseOnClick As Boolean
    Public Property CloseOnClick As Boolean
        Get
            Return _CloseOnClick
        End Get
        Set(value As Boolean)
            _CloseOnClick = value
        End Set
    End Property

    Private Sub FormNag_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' The right edge is read before the text changes, so if the label's width changes it can
        ' be shifted left by that width and stay right-aligned.
        Dim rightSide As Integer = LabelBuild.Right
        LabelTitle.Text = String.Format("LabAdmin version {0}.{1}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        ' Build 42 shows as "Build 00042".
        LabelBuild.Text = String.Format("Build {0}", My.Application.Info.Version.Build.ToString.PadLeft(5, "0"c))
        LabelBuild.Left = rightSide - LabelBuild.Width

        AddHandler Me.MouseClick, AddressOf EndWaitingCursor
        AddHandler PictureBoxLogo.MouseClick, AddressOf EndWaitingCursor
        AddHandler LabelTitle.MouseClick, AddressOf EndWaitingCursor
    End Sub

    Private Sub EndWaitingCursor()
        If Me.CloseOnClick = True Then Close()
    End Sub


    Private Sub FormNag_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics
        Dim rect As Rectangle = Me.DisplayRectangle
        ' DrawRectangle covers Width+1 by Height+1 pixels, so shrinking by one keeps the right and
        ' bottom edges inside the visible area.
        rect.Width -= 1
        rect.Height -= 1
        g.DrawRectangle(Pens.LightGray, rect)
    End Sub


End Class
End Namespace
