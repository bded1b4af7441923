Imports System.Reflection
Imports System.Windows.Forms
Imports LabEngine
Imports Xunit

' In-process: the designer window of a stored form, shown and pumped so its Load wires the menus.
Public Class LabAdminDesignerTests

    Private Shared Function Member(Of T)(target As Object, name As String) As T
        Return CType(target.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target), T)
    End Function

    Private Shared Sub Pump(seconds As Double)
        Dim until = Now.AddSeconds(seconds)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' Acts on the dialog that the next menu click shows, once it is up.
    Private Shared Sub OnDialog(act As Action(Of System.Windows.Forms.Form))
        Dim t As New Timer With {.Interval = 1500, .Enabled = True}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               act(Application.OpenForms.OfType(Of System.Windows.Forms.Form).Last)
                           End Sub
    End Sub

    <Fact>
    Public Sub AlignRightsSavePrintAfterPreviewAndNewMenusActOnTheDesignedForm()
        ResetDatabase()
        Using db As New LabData
            GetType(LabAdmin.FormFormDesigner).Assembly.GetType("LabAdmin.TextHelpers").GetField("CurrentLabData").SetValue(Nothing, db)
            Dim stored As New LabEngine.form With {.name = "Blood", .guid = Guid.NewGuid.ToString, .data = New Project(db, True).ToByteArray(True)}
            Using f As New LabAdmin.FormFormDesigner
                f.Show()
                f.Form = stored
                Dim saved As Integer = 0
                AddHandler f.FormSaved, Sub() saved += 1
                Pump(1.5)
                Dim designer = Member(Of FormDesigner)(f, "_Designer")
                Dim types As New List(Of BaseItem)
                For Each x In {20, 60}
                    Dim fld As New Field(designer.Project)
                    Dim t As New FieldTypes.Text(designer.Project) With {.Location = New Drawing.Point(x, x), .Size = New Drawing.Size(100 + x, 20)}
                    fld.Types.Add(t)
                    designer.Project.Fields.Add(fld)
                    types.Add(t)
                Next
                designer.SetSelectedItems(types)
                ' Format > Align > Rights lines up the right edges.
                Member(Of ToolStripMenuItem)(f, "_MenuItem20").PerformClick()
                Assert.Equal(types(0).Location.X + types(0).Size.Width, types(1).Location.X + types(1).Size.Width)
                ' Edit > Undo and Redo (Ctrl+Z, Ctrl+Y) put another project into the designer: the printer follows it.
                Member(Of ToolStripMenuItem)(f, "_UndoMenuItem").PerformClick()
                Member(Of ToolStripMenuItem)(f, "_RedoMenuItem").PerformClick()
                Assert.Same(designer.Project, Member(Of LabEngine.ProjectPrinter)(f, "_projectPrinter").Project)
                ' File > Save writes the layout into the stored form.
                Member(Of ToolStripMenuItem)(f, "_SaveMenuItem").PerformClick()
                Assert.Equal(1, saved)
                Assert.Equal(2, Project.FromByteArray(db, stored.data, True, True).Fields.Count)
                ' File > Page setup: Landscape chosen in the dialog turns the designed page.
                OnDialog(Sub(d)
                             CType(d.Controls.Find("radio_landscape", True)(0), RadioButton).Checked = True
                             d.AcceptButton.PerformClick()
                         End Sub)
                Member(Of ToolStripMenuItem)(f, "_PageSetupMenuItem").PerformClick()
                Assert.True(designer.Project.Size.Width > designer.Project.Size.Height)
                ' File > Save as exports a copy of the stored form, which stays unsaved until File > Save.
                Dim copy = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".lab")
                OnDialog(Sub(d)
                             d.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "Blood").Text = copy
                             d.AcceptButton.PerformClick()
                         End Sub)
                Member(Of ToolStripMenuItem)(f, "_SaveAsMenuItem").PerformClick()
                Assert.True(IO.File.Exists(copy) AndAlso designer.Project.HasChanged)
                IO.File.Delete(copy)
                ' Edit > Delete on one part of a two-part field: the field's node in the tree loses that part's node.
                Dim two As New Field(designer.Project)
                Dim part As New FieldTypes.Text(designer.Project)
                two.Types.Add(New FieldTypes.Text(designer.Project))
                two.Types.Add(part)
                designer.Project.Fields.Add(two)
                designer.SetSelectedItems(New List(Of BaseItem) From {part})
                Pump(0.5)
                Member(Of ToolStripMenuItem)(f, "_MenuItem13").PerformClick()
                Pump(0.5)
                Assert.Equal(1, Member(Of TreeView)(f, "_FieldTree").Nodes.Cast(Of TreeNode).Single(Function(n) n.Tag Is two).Nodes.Count)
                Member(Of ToolStripMenuItem)(f, "_SaveMenuItem").PerformClick()
                ' File > Print after File > Print preview (closed here once it is shown) reaches the printer.
                Dim closer As New Timer With {.Interval = 1500, .Enabled = True}
                AddHandler closer.Tick, Sub()
                                            closer.Stop()
                                            Application.OpenForms.OfType(Of LabAdmin.DesignerPrintPreviewDialog).Single.Close()
                                        End Sub
                Member(Of ToolStripMenuItem)(f, "_PrintPreviewMenuItem").PerformClick()
                Member(Of LabEngine.ProjectPrinter)(f, "_projectPrinter").PrinterSettings.PrinterName = "PDF"
                Dim pdfDir = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
                Dim before = If(IO.Directory.Exists(pdfDir), IO.Directory.GetFiles(pdfDir).Length, 0)
                Member(Of ToolStripMenuItem)(f, "_PrintToolStripMenuItem").PerformClick()
                Assert.True(WaitFor(Function() IO.Directory.Exists(pdfDir) AndAlso IO.Directory.GetFiles(pdfDir).Length > before, 30))
                Pump(0.5)
                f.Close()
            End Using
            ' File > New, in a designer window of no stored form: the printer follows the new form.
            Using f As New LabAdmin.FormFormDesigner
                Member(Of FormDesigner)(f, "_Designer").Project.Name = "Old"
                f.Show()
                Pump(1)
                ' Nothing unsaved, so New asks nothing.
                Member(Of FormDesigner)(f, "_Designer").Project.HasChanged = False
                Member(Of ToolStripMenuItem)(f, "_NewMenuItem").PerformClick()
                Assert.Same(Member(Of FormDesigner)(f, "_Designer").Project, Member(Of LabEngine.ProjectPrinter)(f, "_projectPrinter").Project)
                ' The title follows too: the old form's name is gone.
                Assert.DoesNotContain("Old", f.Text)
                Pump(0.5)
                ' Closing it with changes: Yes saves the new form to the file chosen in the Save As dialog.
                Dim saveAs = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".lab")
                Member(Of FormDesigner)(f, "_Designer").Project.HasChanged = True
                OnDialog(Sub(box)
                             OnDialog(Sub(d)
                                          d.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = saveAs
                                          d.AcceptButton.PerformClick()
                                      End Sub)
                             box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
                         End Sub)
                f.Close()
                Assert.True(IO.File.Exists(saveAs))
                IO.File.Delete(saveAs)
            End Using
        End Using
    End Sub

End Class
