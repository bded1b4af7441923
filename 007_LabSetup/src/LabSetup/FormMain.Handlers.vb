' Backs the main setup form: it copies the form's controls into the shared _mainSettings object
' and writes it to a settings file in the application directory, and it handles the form's buttons
' and list events. Tax rows live in AdvancedListViewTaxes until SaveMainSettings rebuilds
' _mainSettings.Taxes from them. Voice preview and call message preview both read the voice from
' ComboBoxTTSVoice and the rate from TrackBarVoiceRate before using the shared _speechSynthesizer.
' The call message template is edited through InsertTextAtCursor, which the placeholder and file
' browse handlers share.
Imports LabEngine
Imports LabEngine.AdvancedListView
Imports System.Drawing.Printing
Imports System.IO
Imports MySql.Data.MySqlClient

Namespace LabSetup
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pairs a parsed XML document with the file name it belongs to.
    ''' </summary>
    Public Structure Document
        Public Property XDoc As XDocument
        Public Property FileName As String

        Public Sub New(ByVal xdoc As XDocument, ByVal fileName As String)
            Me.XDoc = xdoc
            Me.FileName = fileName
        End Sub

    End Structure

    ''' <summary>
    ''' Location and size are stored only in the Normal state, so a maximized or minimized window
    ''' does not overwrite the last restored bounds; the settings are saved in every case.
    ''' </summary>
    Private Sub SaveWindowState()
        If Me.WindowState = FormWindowState.Normal Then
            My.Settings.FormMainLocation = Me.Location
            My.Settings.FormMainSize = Me.Size
        End If
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Collects every setup control into _mainSettings and then writes the whole object to disk, so
    ''' a partial edit is saved along with all other current values.
    ''' </summary>
    Private Sub SaveMainSettings()
        SaveWindowState()

        _mainSettings.CompanyName = TextBoxCompanyName.Text
        _mainSettings.CompanyAddress = TextBoxCompanyAddress.Text
        _mainSettings.CompanyCity = TextBoxCompanyCity.Text
        _mainSettings.CompanyCountry = TextBoxCompanyCountry.Text
        _mainSettings.CompanyPhone = TextBoxCompanyPhone.Text
        _mainSettings.CompanyTaxID = TextBoxCompanyTaxID.Text

        ' The tax list is rebuilt from scratch, so removed rows disappear and the saved order
        ' matches the list view order.
        _mainSettings.Taxes.Clear()
        For Each lv As ListViewItem In AdvancedListViewTaxes.Items
            Dim taxValue As Double
            ' A value that fails to parse is stored as 0 rather than stopping the save.
            Double.TryParse(lv.SubItems(1).Text, taxValue)
            _mainSettings.Taxes.Add(New MainSettings.Tax(lv.Text, taxValue))
        Next

        _mainSettings.Language = ComboBoxLanguage.SelectedItem
        _mainSettings.LicenseKey = TextBoxLicenseKey.Text


        _mainSettings.HighlightSelectedTests = CheckBoxHighlightSelectedTests.Checked
        _mainSettings.ReceiptsPrinter = ComboBoxReceiptsPrinter.Text
        _mainSettings.ReportsPrinter = ComboBoxReportsPrinter.Text
        _mainSettings.FormsPrinter = ComboBoxFormsPrinter.Text
        _mainSettings.LabelsPrinter = ComboBoxLabelsPrinter.Text
        _mainSettings.LabelsPrinterHorizontalOffset = TextBoxLabelsHorizontalOffset.Text

        _mainSettings.TTSVoiceName = ComboBoxTTSVoice.SelectedItem
        _mainSettings.TTSVoiceRate = TrackBarVoiceRate.Value
        _mainSettings.CallMessage = TextBoxCallMessage.Text
        ' SelectedIndex is -1 when no screen is chosen, and that value is stored as is.
        _mainSettings.CallerScreen = ComboBoxCallerScreen.SelectedIndex
        _mainSettings.CallerShowOpName = CheckBoxCallerShowOpName.Checked
        _mainSettings.CallerOpColTitle = TextBoxCallerOpColTitle.Text

        ' The settings file name is fixed and sits beside the executable.
        Dim settingsFilePath As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, StringDecoder.GetString(4020))

        _mainSettings.Save(settingsFilePath)
    End Sub

    ''' <summary>
    ''' Adds one editable tax row, then selects it and scrolls it into view so the user can type at
    ''' once.
    ''' </summary>
    Private Sub AddTaxItem(ByVal taxName As String, ByVal taxValue As Double)
        Dim Item As New AdvancedListViewItem(taxName, SubItemEditMode.EditBox)
        ' Needed so the font set on the value sub-item below is applied instead of the row's
        ' style.
        Item.UseItemStyleForSubItems = False
        With Item.SubItems.Add(New AdvancedListViewSubItem(taxValue.ToString(StringDecoder.GetString(4325)), SubItemEditMode.EditBox, False))
            .Font = _formFont
            ' This Tag marks the value column; OnTaxSubItemChanged reformats only sub-items
            ' carrying it.
            .Tag = StringDecoder.GetString(1956)
        End With

        AdvancedListViewTaxes.Items.Add(Item)
        Item.Selected = True
        Item.EnsureVisible()

        AdvancedListViewTaxes.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    Private Sub OnAddTaxClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddTax.Click
        AddTaxItem(StringDecoder.GetString(4330), 0.0)
    End Sub

    Private Sub OnRemoveTaxClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteTax.Click
        ' Safe to index 0 here because OnTaxSelectionChanged enables this button only when exactly
        ' one row is selected.
        AdvancedListViewTaxes.Items.Remove(AdvancedListViewTaxes.SelectedItems(0))
    End Sub

    Private Sub OnTaxSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdvancedListViewTaxes.SelectedIndexChanged
        If AdvancedListViewTaxes.SelectedItems.Count = 1 Then
            ButtonDeleteTax.Enabled = True
        Else
            ButtonDeleteTax.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' After an edit of a tagged value cell, the text is parsed and rewritten in the fixed number
    ''' format, so invalid input becomes 0 shown in that format.
    ''' </summary>
    Private Sub OnTaxSubItemChanged(ByVal sender As Object, ByVal e As LabEngine.AdvancedListView.SubItemChangedEventArgs) Handles AdvancedListViewTaxes.SubItemChanged
        If e.SubItem.Tag IsNot Nothing Then
            If e.SubItem.Tag.ToString = StringDecoder.GetString(1956) Then
                Dim taxValue As Double
                Double.TryParse(e.SubItem.Text, taxValue)
                e.SubItem.Text = taxValue.ToString(StringDecoder.GetString(4325))
                AdvancedListViewTaxes.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tries to open a connection built from the four host, user, password and database boxes and
    ''' reports the result.
    ''' </summary>
    Private Sub TestDatabaseConnection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTestConnection.Click

        Dim sqlConnection As MySqlConnection = Nothing

        Try
            sqlConnection = New MySqlConnection(String.Format(StringDecoder.GetString(4349), TbHost.Text, TbUserName.Text, TbPassword.Text, TbDatabase.Text))
            sqlConnection.Open()
        Catch ex As Exception
            MsgBox(StringDecoder.GetString(4452) & ex.Message, MsgBoxStyle.Exclamation)
            If sqlConnection IsNot Nothing Then
                sqlConnection.Dispose()
            End If
            ' Clearing the variable here makes the Finally block skip the success message, so it
            ' appears only when Open succeeded.
            sqlConnection = Nothing
        Finally
            If sqlConnection IsNot Nothing Then
                MsgBox(StringDecoder.GetString(4505), MsgBoxStyle.Information)
                sqlConnection.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every Resize event, but saves only while _initializing is False.
    ''' </summary>
    Private Sub AutoSaveOnResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If _initializing = False Then
            SaveMainSettings()
        End If
    End Sub

    Private Sub SpeakTestText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTestVoice.Click
        Try
            ' Voice entries hold the voice name before the first colon; for an item "Voice
            ' A:English" the name is "Voice A".
            Dim tokens() As String = ComboBoxTTSVoice.SelectedItem.ToString.Split(":")
            Dim selectedVoice As String = tokens(0)

            _speechSynthesizer.SelectVoice(selectedVoice)
            ' Shifts the track bar value down by 10, so a value of 10 gives rate 0 and a value of
            ' 0 gives -10.
            _speechSynthesizer.Rate = TrackBarVoiceRate.Value - 10
            _speechSynthesizer.Speak(TextBoxTestVoicePrompt.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, StringDecoder.GetString(4560))
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the current selection in TextBoxCallMessage with txt and puts the caret right after
    ''' the inserted text. Example: text "Hello world" with selection start 6 and length 5,
    ''' inserting "X" gives "Hello X"; IndexOf("X", 6) is 6, so the caret goes to 7.
    ''' </summary>
    Private Sub InsertTextAtCursor(ByVal txt As String)
        Dim BK As Integer
        With TextBoxCallMessage
            BK = .SelectionStart
            .Text = .Text.Substring(0, .SelectionStart) & txt & .Text.Substring(.SelectionStart + .SelectionLength)
            .SelectionStart = .Text.IndexOf(txt, BK) + txt.Length
            .SelectionLength = 0
            .Focus()
        End With
    End Sub

    Private Sub OnConfigureReceiptMargins(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReceiptsPrinterMargins.Click
        ' The paper is 300 by 10000 hundredths of an inch, that is 3 inches wide and 100 inches
        ' long.
        Me.ShowPrinterSettingsWindow(ComboBoxReceiptsPrinter.Text, _mainSettings.ReceiptsPrinterMargins, New Size(300, 10000))
    End Sub

    ''' <summary>
    ''' Edits the printer's margins on a page of the given paper size (hundredths of an inch). The
    ''' margins passed in are replaced only when the dialog is closed with OK.
    ''' </summary>
    Private Sub ShowPrinterSettingsWindow(ByVal printer As String, ByRef margins As Margins, ByVal paperSize As Size)
        Using dialog As New PageSetupDialog With {.PageSettings = New PageSettings(New PrinterSettings With {.PrinterName = printer})}
            dialog.PageSettings.PaperSize = New PaperSize(printer, paperSize.Width, paperSize.Height)
            If margins IsNot Nothing Then dialog.PageSettings.Margins = margins
            ' The ByRef argument receives the new margins only on OK; Cancel leaves it unchanged.
            If dialog.ShowDialog(Me) = DialogResult.OK Then margins = dialog.PageSettings.Margins
        End Using
    End Sub

    Private Sub UpdateLicenseStatus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLicenseKey.TextChanged
        ' The key is written into the settings on each text change so IsLicensed checks the text
        ' now in the box and the icon follows every keystroke.
        _mainSettings.LicenseKey = TextBoxLicenseKey.Text
        If _mainSettings.IsLicensed Then
            Me.PictureBoxIsLicensed.Image = Resources2.ValidLicensed
        Else
            Me.PictureBoxIsLicensed.Image = Resources2.InvalidLicense
        End If
    End Sub

    ''' <summary>
    ''' Previews the call message template with sample data: a random title, a random first name and
    ''' a random number from 0 to 999 fill the template before it is spoken.
    ''' </summary>
    Private Sub PlayCallMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonTestMessage.Click
        Try
            Dim Titles() As String = {"Mr", "Mrs", "Dr", "Prof"}
            Dim Fnames() As String = {"Robert", "Johnatan", "Emma", "Olivia"}
            Dim RND As New Random
            Dim Msg As New LabEngine.CallMessage(TextBoxCallMessage.Text, Titles(RND.Next(Titles.Length)), Fnames(RND.Next(Fnames.Length)), RND.Next(1000).ToString)

            Dim tokens() As String
            Dim selectedVoice As String

            tokens = ComboBoxTTSVoice.SelectedItem.ToString.Split(":")
            selectedVoice = tokens(0)

            _speechSynthesizer.SelectVoice(selectedVoice)
            _speechSynthesizer.Rate = TrackBarVoiceRate.Value - 10
            ' The wait cursor covers the time Play takes.
            Me.Cursor = Cursors.WaitCursor
            Msg.Play(_speechSynthesizer, False)
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, StringDecoder.GetString(4560))
        End Try
    End Sub

    Private Sub OnBrowseFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAudioFile.Click
        Dim OpenFileDialog As New OpenFileDialog
        Try
            With OpenFileDialog
                .Filter = StringDecoder.GetString(4864)
                .Title = StringDecoder.GetString(4941)

                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The chosen file path is wrapped in the fixed format and inserted at the
                    ' caret in the call message.
                    InsertTextAtCursor(String.Format(StringDecoder.GetString(4976), OpenFileDialog.FileName))
                End If
            End With
        Finally
            ' The dialog is disposed even when showing it or inserting the text throws.
            If OpenFileDialog IsNot Nothing Then
                OpenFileDialog.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a fixed placeholder token at the caret in the call message; the next two handlers do
    ''' the same with their own tokens.
    ''' </summary>
    Private Sub OnClientNameClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InsertTextAtCursor(StringDecoder.GetString(4999))
    End Sub

    Private Sub OnReceiptNumberClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InsertTextAtCursor(StringDecoder.GetString(5026))
    End Sub

    Private Sub OnOperatorNameClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InsertTextAtCursor(StringDecoder.GetString(5059))
    End Sub

    ''' <summary>
    ''' Starts the fixed target; if that fails, a message is shown and the application keeps
    ''' running, but on success the whole application exits.
    ''' </summary>
    Private Shared Sub OnLinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim Proc As New Process
        With Proc
            .StartInfo.FileName() = StringDecoder.GetString(5090)

            Try
                .Start()
            Catch ex As Exception
                MsgBox(StringDecoder.GetString(5117) & ex.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try

            Application.Exit()

        End With
    End Sub

    ''' <summary>
    ''' Returns the element it is given, unchanged.
    ''' </summary>
    Private Shared Function PassThroughXElement(ByVal element As XElement) As XElement
        Return element
    End Function

    ''' <summary>
    ''' Splits text on "=" and returns the segment at index with a fixed substring removed; for
    ''' "Key=Value" index 1 gives "Value" before removal. An index past the last segment throws.
    ''' </summary>
    Private Shared Function GetSettingValue(ByVal text As String, ByVal index As Integer) As String
        Return text.Split("="c)(index).Replace(StringDecoder.GetString(5196), "")
    End Function

    ''' <summary>
    ''' Stores the same string in Text and Tag, so Tag keeps the value as set even after the user
    ''' edits Text.
    ''' </summary>
    Private Shared Sub SetTextAndTag(ByVal s As String, ByVal ctl As TextBox)
        ctl.Text = s
        ctl.Tag = s
    End Sub

    Private Sub OnVoiceSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' With no voice selected, the test controls are disabled and the method stops before
        ' reading SelectedItem.
        Dim valid As Boolean = (ComboBoxTTSVoice.SelectedIndex > -1)
        ButtonTestVoice.Enabled = valid
        TextBoxTestVoicePrompt.Enabled = valid
        TrackBarVoiceRate.Enabled = valid
        If Not valid Then Exit Sub
        Dim voiceName As String = ComboBoxTTSVoice.SelectedItem.ToString
        Dim tokens() As String = voiceName.Split(":")
        Dim selectedVoice As String = tokens(0)

        ' Each language is matched either by a fixed string or by its plain name in the item text;
        ' any voice not matched gets the same prompt as the first branch.
        If voiceName.Contains(StringDecoder.GetString(1227)) OrElse voiceName.Contains("English") Then
            TextBoxTestVoicePrompt.Text = StringDecoder.GetString(5214) & selectedVoice & StringDecoder.GetString(5301)
        ElseIf voiceName.Contains(StringDecoder.GetString(1212)) OrElse voiceName.Contains("Português") Then
            TextBoxTestVoicePrompt.Text = StringDecoder.GetString(5319) & selectedVoice & StringDecoder.GetString(5366)
        Else
            TextBoxTestVoicePrompt.Text = StringDecoder.GetString(5214) & selectedVoice & StringDecoder.GetString(5301)
        End If
    End Sub

    Private Sub OnUpdateChecked(ByVal sender As Object, ByVal e As LabEngine.AutoUpdate.AutoUpdateEventArgs)
        ' Invoke runs the update on the form's UI thread, which is required to touch
        ' LinkLabelUpdate when this event comes from another thread.
        Me.Invoke(New MethodInvoker(Sub()
                                        If e.UpdateAvailable Then
                                            InitializeLinkLabel()
                                        Else
                                            LinkLabelUpdate.Text = StringDecoder.GetString(5850)
                                        End If
                                    End Sub))
    End Sub
End Class
End Namespace
