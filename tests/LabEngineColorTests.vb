Imports System.Drawing.Design
Imports System.Reflection
Imports LabEngine
Imports Xunit

Public Class LabEngineColorTests

    ''' <summary>
    ''' Control's protected OnMouseDown and OnMouseUp are called by reflection, which runs the
    ''' handlers without a window message or the cursor. x and y are client coordinates.
    ''' </summary>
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
                                         ' Controls.Find with True searches every level below the
                                         ' drop-down control, and Single fails if a name is
                                         ' missing or repeated.
                                         Dim find = Function(name As String) control.Controls.Find(name, True).Single
                                         Click(find("cwControl"), 0, 0)
                                         ' The channel boxes are captured right after the wheel
                                         ' click, before the slider changes green.
                                         boxes = String.Join(" ", From n In {"txtRed", "txtGreen", "txtBlue"} Select find(n).Text)
                                         Dim green = find("sldGreen")
                                         ' A click on the slider's last column at mid height sets
                                         ' green to its top value, so red 255, green 255 and blue
                                         ' 0 give the expected yellow.
                                         Click(green, green.Width - 1, green.Height \ 2)
                                         CType(find("btnOK"), Button).PerformClick()
                                     End Sub)
        ' The starting Blue is replaced by the wheel's pick. The editor is given no context, only
        ' the host.
        Dim result = New ColorEditor().EditValue(Nothing, host, Color.Blue)
        Assert.Equal(Color.FromArgb(255, 255, 255, 0).ToArgb, CType(result, Color).ToArgb)
        Assert.Equal("255 0 0", boxes)
    End Sub

    <Fact>
    Public Sub ColorEditorClampsATypedChannelAboveTheRange()
        Dim host As New DropDownHost(Sub(control)
                                         ' Red is typed as 300 and comes back as 255, while blue
                                         ' 255 is kept from the starting Blue.
                                         control.Controls.Find("txtRed", True).Single.Text = "300"
                                         CType(control.Controls.Find("btnOK", True).Single, Button).PerformClick()
                                     End Sub)
        Dim result = New ColorEditor().EditValue(Nothing, host, Color.Blue)
        Assert.Equal(Color.FromArgb(255, 255, 0, 255).ToArgb, CType(result, Color).ToArgb)
    End Sub

    <Fact>
    Public Sub ColorWheelPicksAnOpaqueColourBeforeTheAlphaBarIsTouched()
        Using f As New System.Windows.Forms.Form, wheel As New ColorWheel With {.Size = New Size(260, 268)}
            f.Controls.Add(wheel)
            f.Show()
            Application.DoEvents()
            ' The click at 0,0 touches only the wheel, never the alpha bar, so alpha must already
            ' be 255.
            Click(wheel, 0, 0)
            Assert.Equal(255, CInt(wheel.Color.A))
        End Using
    End Sub

    <Fact>
    Public Sub ColorConverterReadsBackTheTextItWritesForNamedAndUnnamedColours()
        Dim converter As New LabEngine.ColorConverter
        ' One named and one unnamed colour cover both text forms. The comparison uses ToArgb, so a
        ' named colour matches its parsed value however the name is kept.
        For Each c In {Color.Red, Color.FromArgb(255, 16, 32, 48)}
            Dim text = converter.ConvertTo(Nothing, Nothing, c, GetType(String))
            Assert.Equal(c.ToArgb, CType(converter.ConvertFrom(Nothing, Nothing, text), Color).ToArgb)
        Next
    End Sub

End Class
