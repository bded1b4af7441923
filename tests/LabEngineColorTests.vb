Imports System.Drawing.Design
Imports System.Reflection
Imports LabEngine
Imports Xunit

Public Class LabEngineColorTests

    Private Shared Sub Click(c As Control, x As Integer, y As Integer)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        For Each name In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
        Next
    End Sub

    <Fact>
    Public Sub ColorEditorSetsTheColourPickedOnTheWheelAndSlid()
        ' Picks the top-left (red) corner of the wheel, drags the green slider to its end and
        ' presses OK.
        Dim boxes As String = Nothing
        Dim host As New DropDownHost(Sub(control)
                                         Dim find = Function(name As String) control.Controls.Find(name, True).Single
                                         Click(find("cwControl"), 0, 0)
                                         boxes = String.Join(" ", From n In {"txtRed", "txtGreen", "txtBlue"} Select find(n).Text)
                                         Dim green = find("sldGreen")
                                         Click(green, green.Width - 1, green.Height \ 2)
                                         CType(find("btnOK"), Button).PerformClick()
                                     End Sub)
        Dim result = New ColorEditor().EditValue(Nothing, host, Color.Blue)
        Assert.Equal(Color.FromArgb(255, 255, 255, 0).ToArgb, CType(result, Color).ToArgb)
        Assert.Equal("255 0 0", boxes)
    End Sub

End Class
