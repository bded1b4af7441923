' Sets up and tears down the main settings form. On load, OnFormLoad calls LoadDocuments, which
' fills the connection text boxes from XML files in the application directory, and then
' LoadSettings, which fills the remaining controls from the options file or from defaults. If
' _mainSettings is still Nothing after that, the application exits. _documentElements links each
' loaded XDocument and file path to its setting element; SaveDocuments later rewrites that element
' in every file from the text boxes. Closing the form disposes the speech synthesizer and saves
' the window state.
Imports LabEngine
Imports System.Speech.Synthesis

Namespace LabSetup
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
    Friend WithEvents LogoPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents ButtonRunTests As System.Windows.Forms.Button
    Friend WithEvents TabPageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents LabelInfo As System.Windows.Forms.Label

    ''' <summary>
    ''' Runs on every close, including the Close call at the end of the save button handler. The
    ''' synthesizer is disposed before the window state is saved.
    ''' </summary>
    Private Sub HandleFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Me._speechSynthesizer.Dispose()
        Me.SaveWindowState()

    End Sub

    ''' <summary>
    ''' LoadDocuments runs before LoadSettings, so the connection boxes are filled even when the
    ''' settings fail and the program exits.
    ''' </summary>
    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Index 0 is the fallback; LoadSettings then tries to select the stored language instead.
        Me.ComboBoxLanguage.SelectedIndex = 0

        Me.LoadDocuments()
        Me.LoadSettings()
        ' LoadSettings has shown why the settings couldn't be read: the program ends.
        If Me._mainSettings Is Nothing Then
            Application.Exit()
            Return
        End If

        Me.TextBoxMachineID.Text = SysInformation.GetMachineID()

        ' Tax cells are edited by double-clicking. The delete button starts disabled because no
        ' tax row is selected yet.
        Me.AdvancedListViewTaxes.EnableSubItemEdit(True, AdvancedListView.SubItemEditMode.DoubleClick) = True
        Me.ButtonDeleteTax.Enabled = False

        '' Before anything finalize upgrade
        LabData.FinalizeUpgrade()

        '' Check for upgrades
        Dim AU As New AutoUpdate
        '' Updates form
        AddHandler AU.UpdateCheckCompleted, AddressOf Me.OnUpdateChecked

        '' Get available printers
        Dim sPrinter As String
        ' The printer names are added after LoadSettings has already set each combo's Text to the
        ' stored printer name.
        For Each sPrinter In Printing.PrinterSettings.InstalledPrinters
            Me.ComboBoxReceiptsPrinter.Items.Add(sPrinter)
            Me.ComboBoxReportsPrinter.Items.Add(sPrinter)
            Me.ComboBoxFormsPrinter.Items.Add(sPrinter)
            Me.ComboBoxLabelsPrinter.Items.Add(sPrinter)
        Next

        ' These handlers are attached only after a successful settings load; the early Return
        ' skips them.
        AddHandler Me.ButtonClientName.Click, AddressOf Me.OnClientNameClick
        AddHandler Me.ButtonReceiptNumber.Click, AddressOf Me.OnReceiptNumberClick
        AddHandler Me.ButtonOperatorName.Click, AddressOf Me.OnOperatorNameClick

    End Sub

    Private Sub InitializeLinkLabel()

        ' LinkArea(28, 20) makes the 20 characters starting at index 28 of the loaded text the
        ' clickable part, so it depends on the length and layout of that string.
        Me.LinkLabelUpdate.Text = StringDecoder.GetString(3617)

        ' Set with link bound
        Me.LinkLabelUpdate.LinkArea = New LinkArea(28, 20)

        '' Run when the link is clicked
        AddHandler Me.LinkLabelUpdate.LinkClicked, AddressOf Me.OnLinkClicked

    End Sub

    Private Sub HandleExitClick(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' SaveDocuments and SaveMainSettings both run before Close, so an exception in either skips
    ''' the close.
    ''' </summary>
    Private Sub HandleSaveAndExitClick(sender As Object, e As EventArgs) Handles ButtonSave.Click

        '' Set everything
        Me.SaveDocuments()
        ' The XML documents are written before the main settings. Close then raises FormClosing,
        ' which saves the window state.
        Me.SaveMainSettings()

        ' Close
        Me.Close()

    End Sub

    ''' <summary>
    ''' Any failure here, such as a malformed file, an empty result or a missing value attribute,
    ''' ends the whole load at the catch, and no later file or field is read.
    ''' </summary>
    Private Sub LoadDocuments()


        Dim xNS As XNamespace = XNamespace.Get("")

        Dim xConfigs As XName = xNS.GetName("configs")
        Dim xConfig As XName = xNS.GetName("config")
        ' The setting element's name is decoded at runtime; the same names are used again in
        ' SaveDocuments.
        Dim xSetting As XName = xNS.GetName(StringDecoder.GetString(3778))
        Dim xValue As XName = xNS.GetName("value")

        Try

            '' Locate all xml documents
            '' Load all configuration files from the application directory
            Dim directorySearch = New System.IO.DirectoryInfo(My.Application.Info.DirectoryPath).GetFiles(StringDecoder.GetString(3827))

            '' Go one by one
            For Each file In directorySearch

                ' Each file matching the decoded pattern is parsed and searched for
                ' configs/config/<setting> elements that have child elements.
                Dim xdoc As XDocument = XDocument.Load(file.FullName)

                Dim xElements = From el In xdoc.Elements(xConfigs).Elements(xConfig).Elements(xSetting) Where el.HasElements Select el
                If xElements.Any Then

                    ' Single throws when a file holds more than one matching element. Files with
                    ' none are skipped and are never rewritten on save.
                    Me._documentElements.Add(New Document(xdoc, file.FullName), xElements.Single)

                End If

            Next

            ' Only the first stored document is read to fill the boxes, but SaveDocuments writes
            ' the box values back into every stored document.
            Dim kvConfig = Me._documentElements.First
            ' The value attribute holds entries separated by "|", and each entry holds fields
            ' separated by ";". Only entries that contain the decoded marker are examined.
            Dim sEntries() As String = kvConfig.Value.Attribute(xValue).Value.Split("|"c)

            For Each sEntry In sEntries

                If sEntry.Contains(StringDecoder.GetString(3852)) Then

                    Dim fnGetValue = Function(setting As String, index As Integer) Me.GetSettingValue(setting, index)

                    Dim setUI = Sub(value As String, target As TextBox) Me.SetTextAndTag(value, target)

                    '' Split
                    For Each sFound In sEntry.Split(";"c)

                        ' A field is matched by its decoded prefix. The host field is read at
                        ' index 2 and the other three at index 1, through GetSettingValue.
                        If sFound.StartsWith(StringDecoder.GetString(3855)) Then
                            setUI(fnGetValue(sFound, 2), Me.TbHost)
                        End If

                        If sFound.StartsWith(StringDecoder.GetString(3908)) Then
                            setUI(fnGetValue(sFound, 1), Me.TbUserName)
                        End If

                        If sFound.StartsWith(StringDecoder.GetString(3923)) Then
                            setUI(fnGetValue(sFound, 1), Me.TbPassword)
                        End If

                        If sFound.StartsWith(StringDecoder.GetString(3940)) Then
                            setUI(fnGetValue(sFound, 1), Me.TbDatabase)
                        End If

                    Next

                End If

            Next


        Catch ex As Exception

            MsgBox("LoadTaxes" & ex.Message)

        End Try


    End Sub


    ''' <summary>
    ''' The four replacements are applied one after another: each reads the attribute as the
    ''' previous one left it, and the file is then saved once.
    ''' </summary>
    Private Sub SaveDocuments()

        Dim xNS As XNamespace = XNamespace.Get("")

        Dim xValue As XName = xNS.GetName("value")

        ' A box's value is replaced only in its own fields (the ";" parts that start with its key),
        ' so other fields with the same value, or a value that starts the same, stay as they are.
        Dim replaceField = Function(value As String, key As String, box As TextBox) String.Join("|", value.Split("|"c).Select(Function(entry) String.Join(";", entry.Split(";"c).Select(Function(field) If(field.StartsWith(key), field.Replace(StringDecoder.GetString(4002) & box.Tag, StringDecoder.GetString(4002) & box.Text), field)))))

        Dim kvConfig As KeyValuePair(Of Document, XElement)
        For Each kvConfig In Me._documentElements

            '' Get the contents
            kvConfig.Value.SetAttributeValue(xValue, replaceField(kvConfig.Value.Attribute(xValue).Value, StringDecoder.GetString(3855), Me.TbHost))
            ' With replaceField, a box whose Tag is "a" and Text is "b" changes only the
            ' prefix-plus-"a" text inside fields that start with its key.
            kvConfig.Value.SetAttributeValue(xValue, replaceField(kvConfig.Value.Attribute(xValue).Value, StringDecoder.GetString(3908), Me.TbUserName))
            kvConfig.Value.SetAttributeValue(xValue, replaceField(kvConfig.Value.Attribute(xValue).Value, StringDecoder.GetString(3923), Me.TbPassword))
            kvConfig.Value.SetAttributeValue(xValue, replaceField(kvConfig.Value.Attribute(xValue).Value, StringDecoder.GetString(3940), Me.TbDatabase))
            ' The document is saved back to the same path it was loaded from.
            kvConfig.Key.XDoc.Save(kvConfig.Key.FileName)
        Next

    End Sub

    ''' <summary>
    ''' Window placement is restored before the settings are read. _mainSettings stays Nothing only
    ''' if loading or building it throws.
    ''' </summary>
    Private Sub LoadSettings()

        Dim xNS As XNamespace = XNamespace.Get("")
        Dim xConfigs As XName = xNS.GetName("configs")
        Dim xConfig As XName = xNS.GetName(StringDecoder.GetString(4005))
        Dim xTaxes As XName = xNS.GetName("taxes")

        '' Initial form parameters
        Me.StartPosition = FormStartPosition.Manual
        ' Location only takes effect because StartPosition was set to Manual just before.
        Me.Location = My.Settings.FormMainLocation
        Me.Size = My.Settings.FormMainSize


        'Load paramters
        Me._initializing = False

        Try

            Dim bIsLicensed As Boolean
            ' The flag is true only when the options file exists; it does not read the file's
            ' content.
            Dim sOptionsPath As String = IO.Path.Combine(My.Application.Info.DirectoryPath, StringDecoder.GetString(4020))
            bIsLicensed = IO.File.Exists(sOptionsPath)

            '' Load settings from file
            If bIsLicensed Then

                ' A file that exists but cannot be parsed throws here, which leaves _mainSettings
                ' Nothing and ends the program.
                Me._mainSettings = LabEngine.MainSettings.Load(sOptionsPath)
            Else

                '' If no config file found, create a new one
                Me._mainSettings = New MainSettings With {.CallMessage = StringDecoder.GetString(4045),
                                                  .HighlightSelectedTests = True,
                                                  .ReportsMargins = 4,
                                                  .ReportsPrinterMargins = New Printing.Margins(0, 0, 0, 0),
                                                  .ReportsShowCost = False,
                                                  .ReceiptCopies = 1}

            End If

            '' MAIN TAB

            ' Settings used anywhere in the program

            '' Company Information
            If Me._mainSettings.IsLicensed = True Then

                Me.TextBoxCompanyName.Text = Me._mainSettings.CompanyName

            ElseIf bIsLicensed = True Then

                ' If the settings report themselves unlicensed but the file exists, the company
                ' name is taken from the first matching element's text in the raw XML instead.
                Dim xdElem = XDocument.Load(IO.Path.Combine(My.Application.Info.DirectoryPath, StringDecoder.GetString(4020)), LoadOptions.PreserveWhitespace)
                Me.TextBoxCompanyName.Text = xdElem.Elements(xConfigs).Elements(xConfig).Elements(xTaxes).Value

            End If

            Me.TextBoxCompanyAddress.Text = Me._mainSettings.CompanyAddress
            Me.TextBoxCompanyCity.Text = Me._mainSettings.CompanyCity
            Me.TextBoxCompanyCountry.Text = Me._mainSettings.CompanyCountry
            Me.TextBoxCompanyPhone.Text = Me._mainSettings.CompanyPhone
            Me.TextBoxCompanyTaxID.Text = Me._mainSettings.CompanyTaxID

            Me.CheckBoxHighlightSelectedTests.Checked = Me._mainSettings.HighlightSelectedTests

            '' TAXES
            Dim tTax As MainSettings.Tax
            For Each tTax In Me._mainSettings.Taxes
                Me.AddTaxItem(tTax.Name, tTax.Percentage)
            Next

            ' A width of -1 makes the ListView size the column to its longest item.
            Me.AdvancedListViewTaxes.Columns(1).Width = -1

            '' LANGUAGES
            Me.ComboBoxLanguage.SelectedItem = Me._mainSettings.Language
            ' A stored language that is not in the list leaves no selection, so the first item is
            ' used.
            If Me.ComboBoxLanguage.SelectedIndex = -1 Then
                Me.ComboBoxLanguage.SelectedIndex = 0
            End If

            '' COOP PRINTERS
            Me.ComboBoxReceiptsPrinter.Text = Me._mainSettings.ReceiptsPrinter
            Me.ComboBoxReportsPrinter.Text = Me._mainSettings.ReportsPrinter
            Me.ComboBoxFormsPrinter.Text = Me._mainSettings.FormsPrinter
            Me.ComboBoxLabelsPrinter.Text = Me._mainSettings.LabelsPrinter

            Me.TextBoxLabelsHorizontalOffset.Text = Me._mainSettings.LabelsPrinterHorizontalOffset.ToString()

            Me.TextBoxLicenseKey.Text = Me._mainSettings.LicenseKey

            '' TEXT TO SPEECH
            Me.ComboBoxTTSVoice.Text = Me._mainSettings.TTSVoiceName


            ' The items shown are 1 to 10, while CallerScreen is compared with the zero-based
            ' index. For example, a stored 2 selects the item "3", and any value outside 0 to 9
            ' falls back to index 0.
            For i As Integer = 0 To 9
                Me.ComboBoxCallerScreen.Items.Add(i + 1)
                If i = Me._mainSettings.CallerScreen Then
                    Me.ComboBoxCallerScreen.SelectedIndex = i
                End If
            Next

            If Me.ComboBoxCallerScreen.SelectedIndex = -1 Then
                Me.ComboBoxCallerScreen.SelectedIndex = 0
            End If

            Me.CheckBoxCallerShowOpName.Checked = Me._mainSettings.CallerShowOpName

            Me.TextBoxCallerOpColTitle.Text = Me._mainSettings.CallerOpColTitle

        Catch ex As Exception

            If My.Application.SplashScreen IsNot Nothing Then
                My.Application.SplashScreen.Hide()
            End If
            ' The splash screen is hidden first so that it does not cover the error message.
            MsgBox(StringDecoder.GetString(4273) & ex.Message)
        End Try
        ' Without settings (an options file that can't be read) nothing below can run.
        If Me._mainSettings Is Nothing Then Exit Sub

        '--------Settings-------'
        Me.ButtonTestVoice.Enabled = False
        Me.TextBoxTestVoicePrompt.Enabled = False
        Me.TrackBarVoiceRate.Enabled = False

        '' TEXT TO SPEECH
        '------------------------'
        AddHandler Me.ComboBoxTTSVoice.SelectedIndexChanged, AddressOf Me.OnVoiceSelectionChanged
        ' The handler is attached before the voices are listed, so selecting the stored voice
        ' below raises OnVoiceSelectionChanged.
        Dim voice As InstalledVoice
        For Each voice In Me._speechSynthesizer.GetInstalledVoices()

            ' get index of voice
            Dim sInfo As String = String.Format(StringDecoder.GetString(4308), voice.VoiceInfo.Name, voice.VoiceInfo.Culture.DisplayName)
            Me.ComboBoxTTSVoice.Items.Add(sInfo)
            ' The stored voice name must equal the formatted name-and-culture string exactly;
            ' otherwise nothing is selected.
            If sInfo = Me._mainSettings.TTSVoiceName Then
                Me.ComboBoxTTSVoice.SelectedIndex = Me.ComboBoxTTSVoice.Items.Count - 1
            End If

        Next

        ' When no options file exists, this shows the default call message set above.
        Me.TextBoxCallMessage.Text = Me._mainSettings.CallMessage
    End Sub

End Class

End Namespace
