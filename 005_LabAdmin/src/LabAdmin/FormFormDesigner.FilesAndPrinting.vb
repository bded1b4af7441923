' Saves and loads the designed project, keeps the window title and View menu checks in step with
' it, stores window geometry in My.Settings, wires the menu and toolbar handlers at load, and runs
' the print commands. A save takes one of two paths. With no _form, or when saveToFile is
' requested, the project goes to ProjectFileName on disk, and a template also pushes its fields
' into every stored form. Otherwise the project is serialized into _form.data. SaveProject chooses
' between writing directly and prompting through SaveProjectAs, and WriteProjectToFile always
' finishes by refreshing the title and raising FormSaved.
Imports LabEngine

Namespace LabAdmin
Partial Public Class FormFormDesigner
    Inherits System.Windows.Forms.Form

    Private Sub UpdateTitle()
        ' The suffix is appended only while HasChanged is set, so this must run after any change
        ' to that flag; WriteProjectToFile calls it after every save.
        Me.Text = EncodedStrings.ReadString(6460) & Designer.Project.Name & If(Designer.Project.HasChanged, EncodedStrings.ReadString(13180), "")
    End Sub
    Private Sub UpdateViewMenuChecks()
        Me.GridToolStripMenuItem.Checked = Designer.Project.Settings.ShowGrid
        Me.RulerToolStripMenuItem.Checked = Designer.Project.Settings.ShowRuler
        Me.GuidesToolStripMenuItem.Checked = Designer.Project.Settings.ShowGuides
        Me.SnapToGridToolStripMenuItem.Checked = Designer.Project.Settings.SnapToGrid
        Me.ShowLinksToolStripMenuItem.Checked = Designer.Project.Settings.ShowLinks
    End Sub
    Private Sub RestartFieldTreeTimer()
        ' A due time of 100 with an Infinite period makes the timer fire once. Each call pushes
        ' that firing back, so a burst of selection changes within 100 ms causes only one field
        ' tree refresh.
        _fieldTreeTimer.Change(100, Threading.Timeout.Infinite)
    End Sub
    ''' <summary>
    ''' When nothing has changed, this returns Ok without asking. Otherwise it returns the user's
    ''' answer. Only Yes triggers a save, and No and Cancel are passed back for the caller to act
    ''' on.
    ''' </summary>
    Private Function ConfirmSaveChanges(ByVal allowCancel As Boolean) As System.Windows.Forms.DialogResult
        Dim result As MsgBoxResult = Microsoft.VisualBasic.MsgBoxResult.Ok
        If Designer.Project.HasChanged Then
            result = MsgBox(EncodedStrings.ReadString(13183) & Designer.Project.Name & EncodedStrings.ReadString(13272), MsgBoxStyle.Question Or If(allowCancel, MsgBoxStyle.YesNoCancel, MsgBoxStyle.YesNo))
            If result = MsgBoxResult.Yes Then
                ' With no stored form and no file name yet, the user is asked for a path. If that
                ' dialog is cancelled, nothing is written but Yes is still returned.
                If _form Is Nothing AndAlso ProjectFileName = "" Then SaveProjectAs() Else WriteProjectToFile(False)
            End If
        End If
        Return result
    End Function
    Private Sub OnProjectSelectionChanged(sender As System.Object, e As System.EventArgs) Handles Designer.SelectionChanged
        RefreshPropertyGridAndCommands()
    End Sub
    Private Sub RefreshPropertyGridAndCommands()
        ' With nothing selected, the inspector shows the project's own properties instead of an
        ' empty grid.
        If Designer.SelectedItems.Count = 0 Then
            Inspector.SelectedObject = Designer.Project
        Else
            Inspector.SelectedObjects = Designer.SelectedItems.ToArray
        End If
        RefreshItemList()
        Me.UndoMenuItem.Enabled = Designer.CanUndo
        Me.RedoMenuItem.Enabled = Designer.CanRedo
        ' These toolbar buttons mirror the Undo and Redo menu items, so both must be updated
        ' together.
        Me.Button14.Enabled = Designer.CanUndo
        Me.Button15.Enabled = Designer.CanRedo
        RestartFieldTreeTimer()
    End Sub
    ''' <summary>
    ''' The disk path is used when there is no stored form or when saveToFile is true. An existing
    ''' file is overwritten in place, and otherwise the user picks a name. A stored form with
    ''' saveToFile False is written into its data instead.
    ''' </summary>
    Private Sub SaveProject(Optional ByVal saveToFile As Boolean = False)
        If _form Is Nothing OrElse saveToFile Then
            If System.IO.File.Exists(ProjectFileName) Then
                WriteProjectToFile(saveToFile)
            Else
                SaveProjectAs(saveToFile)
            End If
        Else
            WriteProjectToFile(False)
        End If
    End Sub
    Private Sub WriteProjectToFile(Optional ByVal saveToFile As Boolean = False)
        If _form Is Nothing OrElse saveToFile Then
            ' Every field is flagged IsTemplate before writing, so the saved file and any stored
            ' forms receiving these fields carry the flag.
            For Each templateField As Field In Designer.Project.GetAllFields
                templateField.IsTemplate = True
            Next
            ' A stored form is only exported to the file, so it stays unsaved until File > Save.
            If _form Is Nothing Then Designer.Project.Save(ProjectFileName) Else Designer.Project.ToXML.Save(ProjectFileName)
            ' Each stored form is deserialized, has its template fields replaced by the current
            ' project's fields, and is serialized back. SaveChanges runs once after the loop, so
            ' all forms are committed together.
            If Me.IsTemplate Then
                For Each storedForm As LabEngine.form In TextHelpers.CurrentLabData.Data.forms.ToList

                    Dim nproj As LabEngine.Project = LabEngine.Project.FromByteArray(Nothing, storedForm.data, True, True)

                    ' ToList takes a snapshot first, so removing fields does not change the
                    ' sequence being iterated. Only fields for which IsTemplateField returns true
                    ' are removed, and the form's other fields stay.
                    For Each oldField As Field In nproj.GetAllFields.Where(AddressOf IsTemplateField).ToList
                        nproj.Fields.Remove(oldField)
                    Next

                    For Each newField As Field In Designer.Project.GetAllFields
                        nproj.Fields.Add(newField)
                    Next
                    storedForm.data = nproj.ToByteArray(True)
                Next
                TextHelpers.CurrentLabData.Data.SaveChanges()
            End If
        Else
            ' This branch clears HasChanged itself before UpdateTitle runs, so the title loses its
            ' changed suffix. It only assigns the form object's data and does not call SaveChanges
            ' here.
            Designer.Project.HasChanged = False
            _form.data = Designer.Project.ToByteArray(True)
        End If
        Me.UpdateTitle()
        RaiseEvent FormSaved(Me, New EventArgs())
    End Sub
    Private Sub SaveProjectAs(Optional ByVal saveToFile As Boolean = False)
        Using svd As New SaveFileDialog
            svd.Filter = EncodedStrings.ReadString(13275)
            ' A stored form's name is offered as the default file name, and the name is empty
            ' otherwise.
            svd.FileName = If(Not _form Is Nothing, _form.name, "")
            ' If the dialog is cancelled, ProjectFileName keeps its old value and nothing is
            ' written.
            If svd.ShowDialog(Me) = DialogResult.OK Then
                ProjectFileName = svd.FileName
                WriteProjectToFile(saveToFile)
            End If
        End Using
    End Sub
    Private Sub NewProject()
        ' The answer is ignored, and without a Cancel button the user cannot abort creating the
        ' new project.
        ConfirmSaveChanges(False)
        Project = New LabEngine.Project(TextHelpers.CurrentLabData, True)
        ' An empty name fails File.Exists, so the next SaveProject goes through SaveProjectAs.
        ProjectFileName = ""
    End Sub
    Private Sub OpenProject()
        Using nfd As New OpenFileDialog
            nfd.Filter = EncodedStrings.ReadString(13275)
            If nfd.ShowDialog(Me) = DialogResult.OK Then
                ProjectFileName = nfd.FileName
                Project = LabEngine.Project.Load(TextHelpers.CurrentLabData, ProjectFileName)
                ' When editing a stored form, the loaded file is not yet in the form's data, so
                ' the project is marked changed and a later save prompt appears.
                If Not Me._form Is Nothing Then Designer.Project.HasChanged = True
            End If
        End Using
    End Sub
    Private Sub RestoreWindowLayout()
        ' Manual start position is required for the stored Location to take effect.
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = My.Settings.FormDesignerWindowLocation
        Me.Size = My.Settings.FormDesignerWindowSize
        ' The window state is stored as its enum name, and Enum.Parse throws if the setting holds
        ' any other text.
        Me.WindowState = [Enum].Parse(GetType(FormWindowState), My.Settings.FormDesignerWindowState)


        ' Pending messages are processed so the new size and state apply before the splitter
        ' distances are set against the containers.
        Application.DoEvents()
        Me.SplitContainer01.SplitterDistance = My.Settings.FormDesignerWindowMainSplit
        Me.SplitContainer02.SplitterDistance = My.Settings.FormDesignerWindowDesignerSplit
        ' Until this flag is cleared, OnWindowResizeEnd skips saving, so resizes during startup do
        ' not overwrite the stored layout.
        Me._isLayoutPending = False

    End Sub
    Private Sub SaveWindowLayout()

        ' A minimized state is never stored, so the next start does not open minimized. Location
        ' and size are recorded only in Normal state, so maximized bounds never replace the
        ' restored bounds.
        If Not Me.WindowState = FormWindowState.Minimized Then My.Settings.FormDesignerWindowState = Me.WindowState
        If Me.WindowState = FormWindowState.Normal Then
            My.Settings.FormDesignerWindowLocation = Me.Location

            My.Settings.FormDesignerWindowSize = Me.Size


        End If
        My.Settings.FormDesignerWindowMainSplit = Me.SplitContainer01.SplitterDistance
        My.Settings.FormDesignerWindowDesignerSplit = Me.SplitContainer02.SplitterDistance
    End Sub
    Private Sub OnDesignerLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' A one-shot Threading.Timer fires HandleLayoutTimer once after 100 ms on a thread-pool
        ' thread, not on the UI thread.
        Me._layoutTimer = New Threading.Timer(AddressOf HandleLayoutTimer, Nothing, 100, Threading.Timeout.Infinite)
        AddHandler Designer.MouseUp, AddressOf HandleDesignerMouseUp
        AddHandler Designer.ModeChanged, AddressOf HandleDesignerModeChanged

        AddHandler CloseMenuItem.Click, AddressOf HandleCloseClick
        AddHandler NewMenuItem.Click, AddressOf HandleFileNewClick
        AddHandler OpenMenuItem.Click, AddressOf HandleFileOpenClick
        AddHandler SaveMenuItem.Click, AddressOf HandleFileSaveClick
        AddHandler SaveAsMenuItem.Click, AddressOf HandleFileSaveAsClick
        AddHandler UndoMenuItem.Click, AddressOf HandleEditUndoClick
        AddHandler RedoMenuItem.Click, AddressOf HandleEditRedoClick
        AddHandler MenuItem10.Click, AddressOf HandleEditCutClick
        AddHandler MenuItem11.Click, AddressOf HandleEditCopyClick
        AddHandler MenuItem12.Click, AddressOf HandleEditPasteClick
        AddHandler MenuItem13.Click, AddressOf HandleEditDeleteClick
        AddHandler CreateLinkToolStripMenuItem.Click, AddressOf HandleLinkClick
        AddHandler UnlinkToolStripMenuItem.Click, AddressOf HandleUnlinkClick

        ' These shortcuts are assigned in code, so they override any set in the designer file.
        ZoomInToolStripMenuItem.ShortcutKeys = Keys.Control Or Keys.Add
        ZoomOutToolStripMenuItem.ShortcutKeys = Keys.Control Or Keys.Subtract
        ResetZoomToolStripMenuItem.ShortcutKeys = Keys.Control Or Keys.NumPad0

        AddHandler ZoomInToolStripMenuItem.Click, AddressOf HandleZoomInClick
        AddHandler ZoomOutToolStripMenuItem.Click, AddressOf HandleZoomOutClick
        AddHandler ResetZoomToolStripMenuItem.Click, AddressOf HandleResetZoomClick
        AddHandler GuidesToolStripMenuItem.Click, AddressOf HandleToggleGuidesClick

        AddHandler GridToolStripMenuItem.Click, AddressOf HandleToggleGridClick
        AddHandler RulerToolStripMenuItem.Click, AddressOf HandleToggleRulerClick
        AddHandler SnapToGridToolStripMenuItem.Click, AddressOf HandleToggleSnapClick
        AddHandler ShowLinksToolStripMenuItem.Click, AddressOf HandleToggleLinksClick
        AddHandler MenuItem33.Click, AddressOf HandleSelectAllFieldsClick
        AddHandler MenuItem34.Click, AddressOf SelectNoFieldsClicked
        AddHandler MenuItem35.Click, AddressOf InvertFieldSelectionClicked
        AddHandler FieldsTypesAllToolStripMenuItem.Click, AddressOf SelectAllFieldTypesClicked
        AddHandler FieldsTypesNoneToolStripMenuItem.Click, AddressOf SelectNoFieldTypesClicked
        AddHandler FieldsTypesInvertToolStripMenuItem.Click, AddressOf InvertFieldTypeSelectionClicked
        ' One entry is added under MenuItem31 for each available field type. Its Tag holds the
        ' type, so the shared click handler can tell which entry was chosen.
        For Each fieldType As IFieldType In LabEngine.Project.GetAvailableFieldTypes(Nothing, True)
            Dim tsi = Me.MenuItem31.DropDownItems.Add(fieldType.Type.ToString)
            tsi.Tag = fieldType
            AddHandler tsi.Click, Sub(sender2, e2) SelectByFieldTypeClicked(sender2, e2)
        Next

        AddHandler MenuItem18.Click, AddressOf AlignLeftsClicked
        AddHandler MenuItem19.Click, AddressOf AlignCentersClicked
        AddHandler MenuItem20.Click, AddressOf AlignRightsClicked
        AddHandler MenuItem21.Click, AddressOf AlignTopsClicked
        AddHandler MenuItem22.Click, AddressOf AlignMiddlesClicked
        AddHandler MenuItem23.Click, AddressOf AlignBottomsClicked
        AddHandler MenuItem25.Click, AddressOf MakeSameWidthClicked
        AddHandler MenuItem26.Click, AddressOf MakeSameHeightClicked
        AddHandler MenuItem27.Click, AddressOf MakeSameWidthAndHeightClicked
        AddHandler HorizontalMakeEqualMenuItem.Click, AddressOf HorizontalMakeEqualClicked
        AddHandler HorizontalIncreaseMenuItem.Click, AddressOf HorizontalIncreaseClicked
        AddHandler HorizontalDecreaseMenuItem.Click, AddressOf HorizontalDecreaseClicked
        AddHandler HorizontalRemoveMenuItem.Click, AddressOf HorizontalRemoveClicked
        AddHandler VerticalMakeEqualMenuItem.Click, AddressOf VerticalMakeEqualClicked
        AddHandler VerticalIncreaseMenuItem.Click, AddressOf VerticalIncreaseClicked
        AddHandler VerticalDecreaseMenuItem.Click, AddressOf VerticalDecreaseClicked
        AddHandler VerticalRemoveMenuItem.Click, AddressOf VerticalRemoveClicked
        AddHandler MenuItem29.Click, AddressOf AutoValuePaddingClicked
        AddHandler AboutMenuItem.Click, AddressOf ShowNagClicked

        AddHandler Button07.Click, AddressOf HandleFileNewClick
        AddHandler Button08.Click, AddressOf HandleFileOpenClick
        AddHandler Button09.Click, AddressOf HandleFileSaveClick
        AddHandler Button10.Click, AddressOf HandleFileSaveAsClick
        AddHandler ToolStripButtonFileRun.Click, AddressOf SetRunModeClicked
        AddHandler Button14.Click, AddressOf HandleEditUndoClick
        AddHandler Button15.Click, AddressOf HandleEditRedoClick
        AddHandler Button11.Click, AddressOf HandleEditCutClick
        AddHandler Button12.Click, AddressOf HandleEditCopyClick
        AddHandler Button13.Click, AddressOf HandleEditPasteClick
        AddHandler Button01.Click, AddressOf AlignLeftsClicked
        AddHandler Button02.Click, AddressOf AlignCentersClicked
        AddHandler Button03.Click, AddressOf AlignRightsClicked
        AddHandler Button04.Click, AddressOf AlignTopsClicked
        AddHandler Button05.Click, AddressOf AlignMiddlesClicked
        AddHandler Button06.Click, AddressOf AlignBottomsClicked

        ' The tool strips are placed left to right under the menu in the order ToolStrip02,
        ' ToolStrip03, then ToolStrip01, with each starting at the previous one's right edge.
        Me.MainMenu.Location = New Point(0, 0)
        Me.ToolStrip02.Location = New Point(0, Me.MainMenu.Bottom)
        Me.ToolStrip03.Location = New Point(Me.ToolStrip02.Right, Me.MainMenu.Bottom)
        Me.ToolStrip01.Location = New Point(Me.ToolStrip03.Right, Me.MainMenu.Bottom)
        Me.FieldTree.Left = Me.FieldTypesBar.Left
        Me.FieldTree.Width = Me.FieldTypesBar.Width
        ' The tree starts below the bar with a gap of twice the bar's top offset. For example, a
        ' bar at top 3 with height 25 ends at 28, so the tree starts at 34 and its height fills
        ' the rest of Panel1.
        Me.FieldTree.Top = Me.FieldTypesBar.Bottom + Me.FieldTypesBar.Top * 2
        Me.FieldTree.Height = Me.SplitContainer01.Panel1.Height - Me.FieldTree.Top

        Me.UpdateTitle()
        Me.UpdateViewMenuChecks()

    End Sub
    Private Sub OnWindowResizeEnd(sender As System.Object, e As System.EventArgs) Handles Me.ResizeEnd
        If Not Me._isLayoutPending Then SaveWindowLayout()
    End Sub
    Private Sub RefreshOnUiThread()
        ' Invoke runs the refresh on the UI thread and blocks the caller until it finishes, which
        ' timer callbacks need before touching controls.
        Me.Invoke(New MethodInvoker(AddressOf RefreshFieldTree))
    End Sub
    Private Sub OnTreeNodeSelected(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles FieldTree.AfterSelect
        If Not _isUpdatingFieldTree Then
            ' The node's Tag must hold a BaseItem, or CType throws. Selection from the tree is
            ' ignored while the tree is being updated.
            Designer.SelectItem(CType(e.Node.Tag, BaseItem))
        End If
    End Sub
    ''' <summary>
    ''' Any exception is shown as a message box, and the designer is repainted afterwards whether or
    ''' not previewing failed.
    ''' </summary>
    Private Sub OnPrintPreviewClicked(sender As System.Object, e As System.EventArgs) Handles PrintPreviewMenuItem.Click
        Try
            Using dlg As New DesignerPrintPreviewDialog()
                dlg.ShowInTaskbar = False
                dlg.Document = _projectPrinter
                dlg.WindowState = FormWindowState.Maximized
                dlg.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Designer.Invalidate()
    End Sub
    Private Sub OnPageSetupClicked(sender As System.Object, e As System.EventArgs) Handles PageSetupMenuItem.Click
        Try
            Using dlg As New PageSetupDialog()
                dlg.Document = _projectPrinter
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    ' PageSizeToSize gives the portrait size, and Landscape swaps width and
                    ' height. For example, 850 by 1100 becomes 1100 by 850. Cancelling leaves the
                    ' project size unchanged.
                    Dim pageSize As Size = ProjectPrinter.PageSizeToSize(Project, dlg.PageSettings.PaperSize)
                    If dlg.PageSettings.Landscape Then
                        Designer.Project.Size = New Size(pageSize.Height, pageSize.Width)
                    Else
                        Designer.Project.Size = pageSize
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub OnPrintClicked(sender As System.Object, e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            ' Printing uses the same _projectPrinter document as the preview and page setup
            ' dialogs, so page settings chosen there apply here.
            _projectPrinter.Print()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Designer.Invalidate()
    End Sub
End Class
End Namespace
