' Forwards the form designer window's menu, list and timer events to the embedded designer and the
' project it edits. Most event handlers are thin wrappers that call one command method, which then
' acts on Designer or on Designer.Project.Settings. The state shared across these methods is
' Designer.Project, the window's Project property, the printer settings used for margins, and one
' search dialog instance that is kept and reused. Undo and Redo must copy Designer.Project back
' into Project after the designer acts. A preview runs a clone of the project in a modal window
' while the designer is hidden.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports LabEngine

Namespace LabAdmin
Partial Public Class FormFormDesigner
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Shades the four margin strips in half-transparent gray so the design still shows through.
    ''' The strips are sized from the project size, not the paper size. With an 800x1100 project and
    ''' 100 on every side, the left strip is (0,100,100,900) and the top strip is (0,0,800,100). The
    ''' side strips leave out the corners, so the corners are not shaded twice.
    ''' </summary>
    Private Sub PaintMargins(sender As Object, e As PaintEventArgs) Handles Designer.PostRenderWithTranslation

        Dim g As Graphics = e.Graphics
        Dim marginLeft, marginRight, marginTop, marginBottom As Integer
        Dim rect As New Rectangle(Point.Empty, Designer.Project.Size)

        Dim realPaperSize As Size = ProjectPrinter.PageSizeToSize(Project, _printerSettings.DefaultPageSettings.PaperSize)

        ' The margin values from the default page settings go straight into the rectangle
        ' coordinates without any conversion.
        marginLeft = _printerSettings.DefaultPageSettings.Margins.Left
        marginRight = _printerSettings.DefaultPageSettings.Margins.Right
        marginTop = _printerSettings.DefaultPageSettings.Margins.Top
        marginBottom = _printerSettings.DefaultPageSettings.Margins.Bottom

        'nemam pojma asto to tu napalene...bol to neaky bug s windowom ktory mal scrollbar, sucastou scrollbaru je docksoft totiz

        Dim x As Integer = Designer.VerticalScrollbarValue
        Dim y As Integer = Designer.HorizontalScrollbarValue

        Using paperBrush As New SolidBrush(Color.FromArgb(128, Color.LightGray))

            'left margin
            g.FillRectangle(paperBrush, 0, marginTop, marginLeft, rect.Height - marginBottom - marginTop)

            'right margin
            g.FillRectangle(paperBrush, rect.Width - marginRight, marginTop, marginRight, rect.Height - marginBottom - marginTop)

            'top margin
            g.FillRectangle(paperBrush, 0, 0, rect.Width, marginTop)

            'bottom margin
            g.FillRectangle(paperBrush, 0, rect.Height - marginBottom, rect.Width, marginBottom)
        End Using

    End Sub

    ''' <summary>
    ''' Creates the search dialog only once, so its two handlers are attached a single time however
    ''' often the menu is used.
    ''' </summary>
    Private Sub ShowSearchReplace(sender As Object, e As EventArgs) Handles SearchReplaceToolStripMenuItem.Click

        If _searchReplace Is Nothing Then
            _searchReplace = New SearchReplace
            AddHandler _searchReplace.ItemsFound, AddressOf SearchReplace_ItemsFound
            AddHandler _searchReplace.FormClosed, AddressOf SearchReplace_FormClosed
        End If

        ' The project is set again on each call so the dialog searches the project currently in
        ' the designer. Show(Me) opens it modelessly with this window as its owner.
        _searchReplace.Project = Designer.Project
        _searchReplace.Show(Me)
        _searchReplace.Focus()

    End Sub

    ''' <summary>
    ''' Adds every field that the template project returns from GetAllFields to the current project.
    ''' No filtering happens here.
    ''' </summary>
    Private Sub ImportTemplateFields(sender As Object, e As EventArgs) Handles InsertTemplateToolStripMenuItem.Click

        Dim sysProject As Project = Project.GetTemplateProject(TextHelpers.CurrentLabData)

        For Each f As Field In sysProject.GetAllFields()
            Designer.Project.Fields.Add(f)
        Next

    End Sub

    ''' <summary>
    ''' Takes only a state object, the shape of a System.Threading timer callback, and hands the
    ''' refresh to RefreshOnUiThread.
    ''' </summary>
    Private Sub HandleFieldTreeTimer(sender As Object)
        RefreshOnUiThread()
    End Sub

    Private Sub HandleItemListKeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            RemoveSelectedExtras()
        End If
    End Sub

    Private Sub HandleListSelectionChanged(sender As Object, e As EventArgs)
        UpdateRemoveButtonState()
    End Sub

    Private Sub UpdateRemoveButtonState()
        ButtonExtraRemove.Enabled = ItemList.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Any sub-item edit rewrites the extras of every row. Each extra in a row's list gets column 0
    ''' as its key and column 1 as its value, so all extras in one row end up equal. Each row's Tag
    ''' must hold a List(Of BaseItemExtra), or DirectCast throws. The project is marked as changed
    ''' even if no value differed.
    ''' </summary>
    Private Sub SyncSubItemValues(sender As Object, e As AdvancedListView.SubItemChangedEventArgs)
        For Each item As ListViewItem In ItemList.Items
            For Each itemExtra As BaseItemExtra In DirectCast(item.Tag, List(Of BaseItemExtra))
                itemExtra.Extra.Key = item.SubItems(0).Text
                itemExtra.Extra.Value = item.SubItems(1).Text
            Next
        Next
        Designer.Project.HasChanged = True
    End Sub

    Private Sub HandleExtraAddClick(sender As Object, e As EventArgs)
        AddExtrasToSelection()
    End Sub

    Private Sub HandleExtraRemoveClick(sender As Object, e As EventArgs)
        RemoveSelectedExtras()
    End Sub

    Private Sub HandleProjectPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RefreshPropertyDisplay()
    End Sub

    Private Sub RefreshPropertyDisplay()
        UpdateTitle()
    End Sub

    Private Sub HandleSettingsPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        UpdateViewMenuChecks()
    End Sub

    Private Shared Function IsTemplateField(field As Field) As Boolean
        Return field.IsTemplate
    End Function

    ''' <summary>
    ''' Same timer shape as HandleFieldTreeTimer. Control.Invoke runs RestoreWindowLayout on the UI
    ''' thread and blocks until it returns. It needs the window handle to exist.
    ''' </summary>
    Private Sub HandleLayoutTimer(sender As Object)
        InvokeRestoreWindowLayout()
    End Sub

    Private Sub InvokeRestoreWindowLayout()
        Me.Invoke(New MethodInvoker(AddressOf RestoreWindowLayout))
    End Sub

    Private Sub HandleDesignerMouseUp(sender As Object, e As MouseEventArgs)
        RefreshInspector()
    End Sub

    Private Sub RefreshInspector()
        Inspector.Refresh()
    End Sub

    Private Sub HandleDesignerModeChanged(sender As Object, e As EventArgs)
        PreviewProject()
    End Sub

    ''' <summary>
    ''' Does nothing unless the designer has just entered Run mode. When the mode is set back to
    ''' Design at the end, this check makes any repeat call return at once.
    ''' </summary>
    Private Sub PreviewProject()
        If Designer.Mode = LabEngine.FormDesigner.Modes.Run Then
            Me.Hide()
            Using runner As New FormRunner()
                runner.Text = Designer.Project.Name
                runner.AutoSize = True
                ' The runner gets a clone, so InitBindingsValues and any input made during the
                ' preview leave the designed project untouched.
                runner.Designer.Project = CType(Designer.Project.Clone(), Project)
                runner.Designer.Mode = LabEngine.FormDesigner.Modes.Run
                runner.Designer.ClientSize = Designer.Project.Size
                runner.Designer.ShowScrollbars = False
                runner.Designer.CanChangeMode = False
                runner.Designer.Project.InitBindingsValues(True)
                ' AutoSize is switched on first to measure the preferred size, then off, so the
                ' size can be clamped to the working area. For example, a preferred size of
                ' 1200x1500 on a 1920x1040 working area gives 1200x1040.
                Dim preferredSize As Size = runner.Size
                runner.AutoSize = False
                Dim currentScreen As Screen = Screen.FromPoint(runner.Location)
                runner.Size = New Size(Math.Min(preferredSize.Width, currentScreen.WorkingArea.Width), Math.Min(preferredSize.Height, currentScreen.WorkingArea.Height))
                ' ShowDialog blocks until the preview closes. Only then is the designer shown
                ' again and put back into Design mode.
                runner.ShowDialog(Me)
            End Using
            Show()
            Designer.Mode = LabEngine.FormDesigner.Modes.Design
        End If
    End Sub

    Private Sub HandleCloseClick(sender As Object, e As EventArgs)
        CloseDesigner()
    End Sub

    Private Sub CloseDesigner()
        Close()
    End Sub

    Private Sub HandleFileNewClick(sender As Object, e As EventArgs)
        FileNew()
    End Sub

    Private Sub FileNew()
        NewProject()
    End Sub

    Private Sub HandleFileOpenClick(sender As Object, e As EventArgs)
        FileOpen()
    End Sub

    Private Sub FileOpen()
        OpenProject()
    End Sub

    Private Sub HandleFileSaveClick(sender As Object, e As EventArgs)
        FileSave()
    End Sub

    Private Sub FileSave()
        SaveProject(False)
    End Sub

    Private Sub HandleFileSaveAsClick(sender As Object, e As EventArgs)
        FileSaveAs()
    End Sub

    Private Sub FileSaveAs()
        SaveProjectAs(True)
    End Sub

    Private Sub HandleEditUndoClick(sender As Object, e As EventArgs)
        EditUndo()
    End Sub

    Private Sub EditUndo()
        Designer.EditSelected(LabEngine.FormDesigner.EditOperation.Undo)
        ' Undo puts a copy of a history entry into the designer without notice, so the window
        ' follows it like a newly opened project.
        Project = Designer.Project
    End Sub

    Private Sub HandleEditRedoClick(sender As Object, e As EventArgs)
        EditRedo()
    End Sub

    Private Sub EditRedo()
        Designer.EditSelected(LabEngine.FormDesigner.EditOperation.Redo)
        ' Needs the same follow-up as EditUndo, for the same reason.
        Project = Designer.Project
    End Sub

    Private Sub HandleEditCutClick(sender As Object, e As EventArgs)
        EditCut()
    End Sub

    ''' <summary>
    ''' Unlike Undo and Redo, the remaining edit operations leave the project instance in place, so
    ''' Project is not reassigned after them.
    ''' </summary>
    Private Sub EditCut()
        Designer.EditSelected(LabEngine.FormDesigner.EditOperation.Cut)
    End Sub

    Private Sub HandleEditCopyClick(sender As Object, e As EventArgs)
        EditCopy()
    End Sub

    Private Sub EditCopy()
        Designer.EditSelected(LabEngine.FormDesigner.EditOperation.Copy)
    End Sub

    Private Sub HandleEditPasteClick(sender As Object, e As EventArgs)
        EditPaste()
    End Sub

    Private Sub EditPaste()
        Designer.EditSelected(LabEngine.FormDesigner.EditOperation.Paste)
    End Sub

    Private Sub HandleEditDeleteClick(sender As Object, e As EventArgs)
        EditDelete()
    End Sub

    Private Sub EditDelete()
        Designer.EditSelected(LabEngine.FormDesigner.EditOperation.Delete)
    End Sub

    Private Sub HandleLinkClick(sender As Object, e As EventArgs)
        EnableLinking()
    End Sub

    ''' <summary>
    ''' This only sets a flag on the designer. Nothing in this window clears it.
    ''' </summary>
    Private Sub EnableLinking()
        Designer.DoLink = True
    End Sub

    Private Sub HandleUnlinkClick(sender As Object, e As EventArgs)
        EnableUnlinking()
    End Sub

    Private Sub EnableUnlinking()
        Designer.DoUnLink = True
    End Sub

    Private Sub HandleZoomInClick(sender As Object, e As EventArgs)
        ZoomIn()
    End Sub

    ''' <summary>
    ''' Each step changes Zoom by 0.1, and no bounds are checked here. From 1.0, two ZoomOut calls
    ''' give about 0.8. ResetZoom returns to exactly 1.0.
    ''' </summary>
    Private Sub ZoomIn()
        Designer.Zoom += 0.1
    End Sub

    Private Sub HandleZoomOutClick(sender As Object, e As EventArgs)
        ZoomOut()
    End Sub

    Private Sub ZoomOut()
        Designer.Zoom -= 0.1
    End Sub

    Private Sub HandleResetZoomClick(sender As Object, e As EventArgs)
        ResetZoom()
    End Sub

    Private Sub ResetZoom()
        Designer.Zoom = 1.0
    End Sub

    Private Sub HandleToggleGuidesClick(sender As Object, e As EventArgs)
        ToggleGuides()
    End Sub

    ''' <summary>
    ''' The view toggles only flip the settings flags. The menu check marks are refreshed by
    ''' UpdateViewMenuChecks, which runs from HandleSettingsPropertyChanged.
    ''' </summary>
    Private Sub ToggleGuides()
        Designer.Project.Settings.ShowGuides = Not Designer.Project.Settings.ShowGuides
    End Sub

    Private Sub HandleToggleGridClick(sender As Object, e As EventArgs)
        ToggleGrid()
    End Sub

    Private Sub ToggleGrid()
        Designer.Project.Settings.ShowGrid = Not Designer.Project.Settings.ShowGrid
    End Sub

    Private Sub HandleToggleRulerClick(sender As Object, e As EventArgs)
        ToggleRuler()
    End Sub

    Private Sub ToggleRuler()
        Designer.Project.Settings.ShowRuler = Not Designer.Project.Settings.ShowRuler
    End Sub

    Private Sub HandleToggleSnapClick(sender As Object, e As EventArgs)
        ToggleSnapToGrid()
    End Sub

    Private Sub ToggleSnapToGrid()
        Designer.Project.Settings.SnapToGrid = Not Designer.Project.Settings.SnapToGrid
    End Sub

    Private Sub HandleToggleLinksClick(sender As Object, e As EventArgs)
        ToggleLinks()
    End Sub

    Private Sub ToggleLinks()
        Designer.Project.Settings.ShowLinks = Not Designer.Project.Settings.ShowLinks
    End Sub

    ''' <summary>
    ''' Forwards the click to SelectAllFields, in the same way as the other menu handlers.
    ''' </summary>
    Private Sub HandleSelectAllFieldsClick(sender As Object, e As EventArgs)
        SelectAllFields()
    End Sub

End Class
End Namespace
