Imports LabEngine
Imports LabEngine.LabData
Imports System.ComponentModel
Imports System.Data.Entity
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Threading

Namespace LabAdmin
Partial Public Class FormDBManager
	Inherits System.Windows.Forms.Form

#Region " FORM METHODS "

#Region " FORM EVENTS "

	Private Sub RestoreWindowState()
		If My.Application.SplashScreen IsNot Nothing Then
			' While the splash screen is still up, the timer is rearmed as a one-shot 100 ms later
			' (no repeat), and restoring and login wait until it is gone.
			_refreshTimer.Change(100, Timeout.Infinite)
			Exit Sub
		End If

		Me.StartPosition = FormStartPosition.Manual
		Me.Location = My.Settings.FormDBManagerWindowLocation
		Me.Size = My.Settings.FormDBManagerWindowSize
		Me.WindowState = [Enum].Parse(GetType(FormWindowState), My.Settings.FormDBManagerWindowState)

		' Cleared only after placement is applied, so any Resize raised by the assignments above
		' is skipped by HandleResize instead of overwriting the stored values.
		_isLoadingPrivileges = False

		ShowLogin()

	End Sub

	Private Sub SaveWindowState()

		' A minimized state is never stored, so the next start never opens minimized.
		If Me.WindowState <> FormWindowState.Minimized Then
			My.Settings.FormDBManagerWindowState = Me.WindowState
		End If

		' Bounds are taken only in Normal state, so maximized bounds never replace the restored
		' ones.
		If Me.WindowState = FormWindowState.Normal Then
			My.Settings.FormDBManagerWindowLocation = Me.Location
			My.Settings.FormDBManagerWindowSize = Me.Size
		End If

		My.Settings.Save()

	End Sub

	''' <summary>
	''' The watermark alpha drops by one every 33 ms, so starting at
	''' 255 it fades out in about 8.4 s. The loop never exits, and at zero it only sleeps.
	''' </summary>
	Private Sub RunWatermarkFade()
		While True
			Thread.Sleep(33)
			If _watermarkAlpha > 0 Then
				_watermarkAlpha -= 1
				If FormDesignerView.IsHandleCreated Then FormDesignerView.BeginInvoke(New MethodInvoker(AddressOf FormDesignerView.Invalidate))
			End If
		End While
	End Sub

	Private Sub RefreshView()
		'Imposto tutte variabili contenenti eventuali elementi da modificare nel DB così da annullarne l'uso. Lo scopo è obbligare un nuovo accesso al ManagerElements per evitare accessi con contex non corretto
		_selectedClientItem = Nothing
		_selectedLabelItem2 = Nothing
		_selectedOperatorItem = Nothing
		_selectedLabelItem = Nothing
		_selectedOperatorTypeItem = Nothing
		_privilegesOperatorTypeItem = Nothing
		_privilegesCategoryItem = Nothing
		_selectedPrivilegeItem = Nothing
		_checkedItem = Nothing
		_selectedCategoryItem = Nothing

		' Without a database the tabs stay disabled. Otherwise only the selected tab's lists are
		' reloaded.
		If TextHelpers.CurrentLabData Is Nothing Then
			MainTabControl.Enabled = False
			Exit Sub
		Else
			MainTabControl.Enabled = True
			Select Case MainTabControl.SelectedTab.Name
				Case SecondaryTabPage.Name
					LoadClients(0)
				Case PrimaryTabPage.Name
					LoadOperators(0)
					LoadOperatorTypes(0)
				Case TertiaryTabPage.Name
					ReloadForms(0)
					ReloadCategories(0)
				Case QuaternaryTabPage.Name
					LoadPrivilegesOperatorTypes(0)
					LoadCategories(0)
					LoadOperatorPrivileges(0)
					UpdateOperatorTypeSelection()
			End Select

		End If
	End Sub

	Private Sub AdjustListColumns(CLV_ListView As AdvancedListView)

		' ColumnContent on an empty list would shrink columns to nothing, so header width is used
		' instead.
		If CLV_ListView.Items.Count > 0 Then
			'Aumento se ci sono elementi perchè le righe ci potrebbero essere e varie e il resize riduce il caricamento dei calcoli
			CLV_ListView.SuspendLayout()
			CLV_ListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
			CLV_ListView.ResumeLayout()
		Else
			CLV_ListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
		End If

		'Nota!! system.windows.forms.listview.resizecolumns cambia le proprietà WidthCore dei columnheader
		If CLV_ListView.Columns.Count > 0 Then
			Dim ColumnHeader As ColumnHeader
			' A width of -2 makes the last column fill the remaining width.
			CLV_ListView.Columns.Item(CLV_ListView.Columns.Count - 1).Width = -2
			If CLV_ListView.Columns.Count = 1 Then
				ColumnHeader = CLV_ListView.Columns.Item(0)
				ColumnHeader.Width = ColumnHeader.Width - 2
			End If
		End If

	End Sub

	'Inserisco il testo semitrasparente
	Private Sub DrawWatermark(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FormDesignerView.PostRender
		' An alpha of zero means the watermark has faded out, and skipping here keeps FromArgb
		' inside 0 to 255.
		If _watermarkAlpha <= 0 Then Exit Sub

		Dim g As Graphics = e.Graphics
		Dim r As Rectangle = FormDesignerView.DisplayRectangle
		r.Width -= 1
		r.Height -= 1
		Using font As Font = New Font(EncodedStrings.ReadString(5510), 48, FontStyle.Bold)
			Using br As Brush = New SolidBrush(Color.FromArgb(_watermarkAlpha, Color.LightGray))
				Dim sz As Size = TextRenderer.MeasureText(EncodedStrings.ReadString(5523), font)
				Dim pt As Point = New Point(CInt(r.Width / 2 - (sz.Width / 2)), CInt(r.Height / 2 - (sz.Height / 2)))
				Using mx As Matrix = New Matrix()
					' pt centres the text in unrotated space, and rotating -45 degrees about the
					' same centre keeps it centred on the diagonal. For example, r.Width 400 and
					' sz.Width 200 give x = 100.
					mx.RotateAt(-45, New Point(CInt(r.Width / 2), CInt(r.Height / 2)))
					g.Transform = mx
					g.DrawString(EncodedStrings.ReadString(5523), font, br, pt)
				End Using
			End Using
		End Using
	End Sub

	''' <summary>
	''' Window state is saved on every resize once
	''' _isLoadingPrivileges is False.
	''' </summary>
	Private Sub HandleResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		If Not _isLoadingPrivileges Then
			SaveWindowState()
		End If
	End Sub


#End Region

#Region " TABCOLLECTIONS VALUES "
	Private Sub OpenTemplateDesigner()
		Dim fd As New FormFormDesigner()
		Try
			AddHandler fd.FormSaved, AddressOf HandleTemplateSaved
			fd.Project = Project.GetTemplateProject(TextHelpers.CurrentLabData)
			fd.ProjectFileName = Project.GetTemplateProjectFileName()

			fd.IsTemplate = True

			fd.ShowDialog(Me)
		Finally
			If fd IsNot Nothing Then
				fd.Dispose()
			End If
		End Try
	End Sub

	Private Sub ImportFormsFromFolder()
		Dim c As LabEngine.form
		Dim p As Project

		Using FSB As New FolderBrowserDialog
			FSB.Description = EncodedStrings.ReadString(5538)
			FSB.SelectedPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments

			If FSB.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then


				Dim folderInfo As New DirectoryInfo(FSB.SelectedPath)
				' Only *.lab files directly in the chosen folder are read. Each file has its own
				' Try, so one bad file is reported and the rest still load.
				For Each fileInfo As FileInfo In folderInfo.GetFiles("*.lab")
					Try
						p = Project.Load(TextHelpers.CurrentLabData, fileInfo.FullName)
						c = New LabEngine.form
						c.name = p.Name
						c.guid = Guid.NewGuid.ToString
						c.operatorId = _currentOperator.id
						' First throws when no category exists, and the catch then reports it for
						' that file.
						c.categoryId = TextHelpers.CurrentLabData.Data.forms_categories.First.id
						c.data = p.ToByteArray(True)
						c.active = True

						TextHelpers.CurrentLabData.Data.forms.Add(c)
					Catch ex As Exception
						MsgBox(EncodedStrings.ReadString(5664) & ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
					End Try
				Next
				' One SaveChanges for the whole folder: if it fails, none of the imported forms
				' are stored.
				Dim res As Integer = TextHelpers.CurrentLabData.Data.SaveChanges

				MainTabControl.SelectedTab = TertiaryTabPage

			End If
		End Using

		RefreshView()

	End Sub

	Private Sub ExportFormsToFolder()
		'Al momento carico tutti i form e gli esporto in una cartella specificata dall'operatore
		Dim str As Func(Of Project, String, String, String) = AddressOf BuildProjectFilePath

		Using FSB As New FolderBrowserDialog
			FSB.Description = EncodedStrings.ReadString(5717)
			FSB.SelectedPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments

			If FSB.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

				For Each f As LabEngine.form In TextHelpers.CurrentLabData.Data.forms.ToList
					Dim p As Project = Project.FromByteArray(TextHelpers.CurrentLabData, f.data, True, True)
					Dim fp As String = str(p, FSB.SelectedPath, "")
					If File.Exists(fp) Then
						' AbortRetryIgnore (2) Or OkCancel (1) gives style 3, which is
						' YesNoCancel, so the replies are Yes, No or Cancel.
						Select Case MsgBox(EncodedStrings.ReadString(5855) & fp & EncodedStrings.ReadString(5876), MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel)
							Case MsgBoxResult.Yes
							Case MsgBoxResult.No
								Dim i As Integer = 0
								Do
									' If the reply is No, the suffixes "000", "001" and so on are
									' tried until a free name is found. After 999 the suffix grows
									' to four digits.
									fp = str(p, FSB.SelectedPath, i.ToString().PadLeft(3, "0"c))
									i += 1
								Loop While File.Exists(fp)
							' Files already written before Cancel stay in the folder.
							Case MsgBoxResult.Cancel
								MsgBox(EncodedStrings.ReadString(5977), MsgBoxStyle.Information)
								Exit Sub
						End Select
					End If
					p.Save(fp)
				Next

				MsgBox(EncodedStrings.ReadString(6080), MsgBoxStyle.Information)
			End If
		End Using

	End Sub


	Private Sub AddLabelType(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddMenuItem.Click
		Dim value As String

		value = InputBox(EncodedStrings.ReadString(6163), EncodedStrings.ReadString(6202), "")

		' InputBox returns "" on Cancel, so cancelling and an empty name both add nothing.
		If value <> "" Then
			Dim newLT As New label_types
			With newLT
				.name = value
				.isSystemType = False
				.guid = Guid.NewGuid.ToString
			End With

			TextHelpers.CurrentLabData.Data.label_types.Add(newLT)

			Dim res As Integer = TextHelpers.CurrentLabData.Data.SaveChanges
			ReloadLabelTypesAndSelection()

		End If

	End Sub

	Private Sub RenameLabelType(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditMenuItem.Click
		Dim actualItem As label_types = SelectedLabelType()

		If actualItem Is Nothing Then Exit Sub

		Dim value As String = InputBox(EncodedStrings.ReadString(6223), EncodedStrings.ReadString(6202), actualItem.name)
		If value <> "" Then
			' An unchanged name skips the save and the reload.
			If actualItem.name <> value Then
				actualItem.name = value
				Dim res As Integer = TextHelpers.CurrentLabData.Data.SaveChanges

				ReloadLabelTypesAndSelection()

			End If
		End If
	End Sub

	Private Sub DeleteLabelType(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteMenuItem.Click
		Dim actualItem As label_types = SelectedLabelType()

		If actualItem Is Nothing Then Exit Sub
		' Labels are made only by the seeding, one per system type, in the same order as the types.
		' So the labels of the removed type go back, in id order, to the system types that no label
		' has; a type with more labels than such types stays, as an operator in use does.
		Dim freeTypes = TextHelpers.CurrentLabData.Data.label_types.Where(Function(t) t.isSystemType AndAlso Not t.labels.Any).OrderBy(Function(t) t.id).ToList
		Dim typeLabels = actualItem.labels.OrderBy(Function(l) l.id).ToList
		If typeLabels.Count > freeTypes.Count Then
			MsgBox("The label type is in use and can't be removed.", vbOKOnly Or MsgBoxStyle.Information)
			Exit Sub
		End If
		For i As Integer = 0 To typeLabels.Count - 1
			typeLabels(i).label_types = freeTypes(i)
		Next

		TextHelpers.CurrentLabData.Data.label_types.Remove(actualItem)
		Dim res As Integer = TextHelpers.CurrentLabData.Data.SaveChanges

		ReloadLabelTypesAndSelection()
	End Sub

	' The label type chosen in the label type box of the page shown.
	Private Function SelectedLabelType() As label_types
		Select Case MainTabControl.SelectedTab.Name
			Case SecondaryTabPage.Name
				Return CType(ClientLabelTypeComboBox.SelectedItem, label_types)
			Case PrimaryTabPage.Name
				Return CType(LabelTypeComboBox.SelectedItem, label_types)
		End Select
		Return Nothing
	End Function

	' Reloads both label type lists and the selected label's boxes on the page shown.
	Private Sub ReloadLabelTypesAndSelection()
		ReloadLabelTypeLists()
		Select Case MainTabControl.SelectedTab.Name
			Case SecondaryTabPage.Name
				RefreshClientLabelSelection()
			Case PrimaryTabPage.Name
				RefreshSelection()
		End Select
	End Sub

	Private Sub ShowLogin()
		Using loginForm As New LogIn()
			loginForm.Text = EncodedStrings.ReadString(6264)
			loginForm.DB = TextHelpers.CurrentLabData
			Dim result As Windows.Forms.DialogResult = loginForm.ShowDialog(Me)
			If result = Windows.Forms.DialogResult.Cancel Then
				System.Windows.Forms.Application.Exit()
				Exit Sub
			End If

			_currentOperator = loginForm.SelectedOperator
			' First throws if the operator has no name label.
			FormHeaderControl.OperatorName = TextHelpers.CurrentLabData.GetOperatorLabelsByType(_currentOperator, PredefinedFieldTypes.Name, -1).First.value
			Me.Enabled = True
			GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI")?.GetMethod("EnableWindow", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)?.Invoke(Nothing, {Handle, True})

			' RefreshView runs last, after the operator is known and the handlers are wired.
			ConfigureClientsList()
			WireEvents()
			InitializeOperatorsPage()
			WireUpEvents()
			InitializeTypesPage()
			InitializeEventHandlers()
			InitializeCategoriesGroup()
			WireEventHandlers()
			RefreshView()
		End Using
	End Sub

	Private Sub ResetTestFormData(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdateClientsTestsFormsMenuItem.Click
		If MsgBox(EncodedStrings.ReadString(6293), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
			' Only forms with state False are reset, and ToList loads them before their data rows
			' are queried.
			For Each testForm As tests_forms In TextHelpers.CurrentLabData.Data.tests_forms.Where(Function(t) t.state = False).ToList
				Try
					' Single throws when a form has zero or several data rows, and that form is
					' then silently left unchanged.
					TextHelpers.CurrentLabData.Data.tests_forms_data.Where(Function(t) t.testFormId = testForm.id).Single.testFormData = testForm.form.data
				Catch ex As Exception
				End Try
			Next

			Dim res As Integer = TextHelpers.CurrentLabData.Data.SaveChanges
			MsgBox(EncodedStrings.ReadString(6420), MsgBoxStyle.Information)
		End If
	End Sub

	Private Sub ReloadLabelTypeLists()
		ClientLabelTypeComboBox.Items.Clear()
		LabelTypeComboBox.Items.Clear()

		For Each lt As label_types In TextHelpers.CurrentLabData.Data.label_types
			ClientLabelTypeComboBox.Items.Add(lt)
			LabelTypeComboBox.Items.Add(lt)
		Next
	End Sub

	Private Sub InitializeEventHandlers()
		DeleteFormButton.Enabled = False
		ButtonFormEdit.Enabled = False
		FormDesignGroup.Enabled = False
		EighthGroupBox.Enabled = False
		FormDesignerView.Enabled = False

		AddHandler FormsListView.SelectedIndexChanged, AddressOf HandleFormSelected
		AddHandler FormsListView.DoubleClick, AddressOf HandleCheckToggleClick
		AddHandler FormsListView.ItemChecked, AddressOf HandleItemChecked
		AddHandler FormNameTextBox.TextChanged, AddressOf HandleFormNameChanged
		AddHandler FormDescriptionTextBox.TextChanged, AddressOf HandleFormDescriptionChanged
	End Sub

#End Region

#End Region

End Class
End Namespace
