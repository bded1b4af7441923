Imports System.Drawing.Design
Imports System.Reflection
Imports System.Windows.Forms.Design
Imports LabEngine
Imports Xunit

Public Class LabEngineColorTests

    ''' <summary>
    ''' Stands in for the property grid: shows the drop-down on a form, picks the top-left
    ''' (red) corner of the wheel, drags the green slider to its end and presses OK.
    ''' </summary>
    Private Class DropDownHost
        Implements IServiceProvider, IWindowsFormsEditorService

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Me
        End Function

        Public Sub DropDownControl(control As Control) Implements IWindowsFormsEditorService.DropDownControl
            Using f As New System.Windows.Forms.Form
                f.Controls.Add(control)
                f.Show()
                Application.DoEvents()
                Dim find = Function(name As String) control.Controls.Find(name, True).Single
                Click(find("cwControl"), 0, 0)
                Dim green = find("sldGreen")
                Click(green, green.Width - 1, green.Height \ 2)
                CType(find("btnOK"), Button).PerformClick()
                f.Controls.Remove(control)
            End Using
        End Sub

        Private Shared Sub Click(c As Control, x As Integer, y As Integer)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
            For Each name In {"OnMouseDown", "OnMouseUp"}
                GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
            Next
        End Sub

        Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
        End Sub

        Public Function ShowDialog(dialog As System.Windows.Forms.Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
            Return DialogResult.None
        End Function
    End Class

    <Fact>
    Public Sub ColorEditorSetsTheColourPickedOnTheWheelAndSlid()
        Dim host As New DropDownHost
        Dim result = New ColorEditor().EditValue(Nothing, host, Color.Blue)
        Assert.Equal(Color.FromArgb(255, 255, 255, 0).ToArgb, CType(result, Color).ToArgb)
    End Sub

End Class
