Namespace LabSetup
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainTabControl As TabControl
    Friend WithEvents FirstTabPage As TabPage
    Friend WithEvents FirstTextBox As TextBox
    Friend WithEvents FirstLabel As Label
    Friend WithEvents SecondTextBox As TextBox
    Friend WithEvents SecondLabel As Label
    Friend WithEvents ThirdTextBox As TextBox
    Friend WithEvents ThirdLabel As Label
    Friend WithEvents SecondTabPage As TabPage
    Friend WithEvents FourthTextBox As TextBox
    Friend WithEvents FourthLabel As Label
    Friend WithEvents FifthTextBox As TextBox
    Friend WithEvents FifthLabel As Label
    Friend WithEvents SixthTextBox As TextBox
    Friend WithEvents SixthLabel As Label
    Friend WithEvents SeventhLabel As Label
    Friend WithEvents EighthLabel As Label
    Friend WithEvents NinthLabel As Label
    Friend WithEvents TenthLabel As Label
    Friend WithEvents SeventhTextBox As TextBox
    Friend WithEvents EighthTextBox As TextBox
    Friend WithEvents NinthTextBox As TextBox
    Friend WithEvents TenthTextBox As TextBox
    Friend WithEvents FirstButton As Button
    Friend WithEvents SecondButton As Button
    Friend WithEvents ThirdTabPage As TabPage
    Friend WithEvents ThirdButton As Button
    Friend WithEvents FourthButton As Button
    Friend WithEvents ItemListView As LabEngine.AdvancedListView
    Friend WithEvents FirstColumnHeader As ColumnHeader
    Friend WithEvents SecondColumnHeader As ColumnHeader
    Friend WithEvents EleventhTextBox As TextBox
    Friend WithEvents EleventhLabel As Label
    Friend WithEvents FourthTabPage As TabPage
    Friend WithEvents FirstComboBox As ComboBox
    Friend WithEvents TwelfthLabel As Label
    Friend WithEvents FifthButton As Button
    Friend WithEvents HelpLinkLabel As LinkLabel
    Friend WithEvents TwelfthTextBox As TextBox
    Friend WithEvents ThirteenthLabel As Label
    Friend WithEvents ThirteenthTextBox As TextBox
    Friend WithEvents FourteenthLabel As Label
    Friend WithEvents FirstCheckBox As CheckBox
    Friend WithEvents SecondComboBox As ComboBox
    Friend WithEvents FifteenthLabel As Label
    Friend WithEvents ThirdComboBox As ComboBox
    Friend WithEvents SixteenthLabel As Label
    Friend WithEvents FourthComboBox As ComboBox
    Friend WithEvents SeventeenthLabel As Label
    Friend WithEvents FifthComboBox As ComboBox
    Friend WithEvents EighteenthLabel As Label
    Friend WithEvents NineteenthLabel As Label
    Friend WithEvents FourteenthTextBox As TextBox
    Friend WithEvents FifthTabPage As TabPage
    Friend WithEvents LevelTrackBar As TrackBar
    Friend WithEvents FifteenthTextBox As TextBox
    Friend WithEvents SixthButton As Button
    Friend WithEvents TwentiethLabel As Label
    Friend WithEvents SixthComboBox As ComboBox
    Friend WithEvents TwentyFirstLabel As Label
    Friend WithEvents TwentySecondLabel As Label
    Friend WithEvents TwentyThirdLabel As Label
    Friend WithEvents SixteenthTextBox As TextBox
    Friend WithEvents TwentyFourthLabel As Label
    Friend WithEvents SeventhButton As Button
    Friend WithEvents EighthButton As Button
    Friend WithEvents NinthButton As Button

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxCompanyName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxCompanyAddress = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxCompanyCity = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxCompanyCountry = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxCompanyPhone = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBoxCompanyTaxID = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TbHost = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TbPort = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TbUserName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TbPassword = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TbDatabase = New System.Windows.Forms.TextBox()
        Me.ButtonTestConnection = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBoxLanguage = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBoxLicenseKey = New System.Windows.Forms.TextBox()
        Me.PictureBoxIsLicensed = New System.Windows.Forms.PictureBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBoxMachineID = New System.Windows.Forms.TextBox()
        Me.CheckBoxHighlightSelectedTests = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBoxReceiptsPrinter = New System.Windows.Forms.ComboBox()
        Me.ButtonReceiptsPrinterMargins = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBoxReportsPrinter = New System.Windows.Forms.ComboBox()
        Me.ButtonReportsPrinterMargins = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ComboBoxFormsPrinter = New System.Windows.Forms.ComboBox()
        Me.ButtonFormsPrinterMargins = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBoxLabelsPrinter = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBoxLabelsHorizontalOffset = New System.Windows.Forms.TextBox()
        Me.LinkLabelUpdate = New System.Windows.Forms.LinkLabel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComboBoxTTSVoice = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TrackBarVoiceRate = New System.Windows.Forms.TrackBar()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBoxTestVoicePrompt = New System.Windows.Forms.TextBox()
        Me.ButtonTestVoice = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBoxCallMessage = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ButtonClientName = New System.Windows.Forms.Button()
        Me.ButtonReceiptNumber = New System.Windows.Forms.Button()
        Me.ButtonOperatorName = New System.Windows.Forms.Button()
        Me.ButtonAudioFile = New System.Windows.Forms.Button()
        Me.ButtonTestMessage = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ComboBoxCallerScreen = New System.Windows.Forms.ComboBox()
        Me.CheckBoxCallerShowOpName = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBoxCallerOpColTitle = New System.Windows.Forms.TextBox()
        Me.AdvancedListViewTaxes = New LabEngine.AdvancedListView()
        Me.ButtonAddTax = New System.Windows.Forms.Button()
        Me.ButtonDeleteTax = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.TabControlSections = New System.Windows.Forms.TabControl()
        Me.TabPageCompanyInfo = New System.Windows.Forms.TabPage()
        Me.TabPageDBConn = New System.Windows.Forms.TabPage()
        Me.TabPageTaxInfo = New System.Windows.Forms.TabPage()
        Me.TabPageSystem = New System.Windows.Forms.TabPage()
        Me.TabPageSpeechSynthesizer = New System.Windows.Forms.TabPage()
        Me.TabPageLabCaller = New System.Windows.Forms.TabPage()
        Me.ColumnHeaderTaxName = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderTaxPercentage = New System.Windows.Forms.ColumnHeader()
        CType(Me.TrackBarVoiceRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxIsLicensed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabPageCompanyInfo
        '
        Me.TabPageCompanyInfo.Controls.Add(Me.Label1)
        Me.TabPageCompanyInfo.Controls.Add(Me.TextBoxCompanyName)
        Me.TabPageCompanyInfo.Controls.Add(Me.Label2)
        Me.TabPageCompanyInfo.Controls.Add(Me.TextBoxCompanyAddress)
        Me.TabPageCompanyInfo.Controls.Add(Me.Label3)
        Me.TabPageCompanyInfo.Controls.Add(Me.TextBoxCompanyCity)
        Me.TabPageCompanyInfo.Controls.Add(Me.Label4)
        Me.TabPageCompanyInfo.Controls.Add(Me.TextBoxCompanyCountry)
        Me.TabPageCompanyInfo.Controls.Add(Me.Label5)
        Me.TabPageCompanyInfo.Controls.Add(Me.TextBoxCompanyPhone)
        Me.TabPageCompanyInfo.Controls.Add(Me.Label11)
        Me.TabPageCompanyInfo.Controls.Add(Me.TextBoxCompanyTaxID)
        Me.TabPageCompanyInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCompanyInfo.Size = New System.Drawing.Size(472, 318)
        Me.TabPageCompanyInfo.Name = "TabPageCompanyInfo"
        Me.TabPageCompanyInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCompanyInfo.TabIndex = 0
        Me.TabPageCompanyInfo.Text = "Company"
        Me.TabPageCompanyInfo.UseVisualStyleBackColor = True
        '
        'TabPageDBConn
        '
        Me.TabPageDBConn.Controls.Add(Me.Label6)
        Me.TabPageDBConn.Controls.Add(Me.TbHost)
        Me.TabPageDBConn.Controls.Add(Me.Label7)
        Me.TabPageDBConn.Controls.Add(Me.TbPort)
        Me.TabPageDBConn.Controls.Add(Me.Label8)
        Me.TabPageDBConn.Controls.Add(Me.TbUserName)
        Me.TabPageDBConn.Controls.Add(Me.Label9)
        Me.TabPageDBConn.Controls.Add(Me.TbPassword)
        Me.TabPageDBConn.Controls.Add(Me.Label10)
        Me.TabPageDBConn.Controls.Add(Me.TbDatabase)
        Me.TabPageDBConn.Controls.Add(Me.ButtonTestConnection)
        Me.TabPageDBConn.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDBConn.Size = New System.Drawing.Size(472, 318)
        Me.TabPageDBConn.Name = "TabPageDBConn"
        Me.TabPageDBConn.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDBConn.TabIndex = 1
        Me.TabPageDBConn.Text = "Database"
        Me.TabPageDBConn.UseVisualStyleBackColor = True
        '
        'TabPageTaxInfo
        '
        Me.TabPageTaxInfo.Controls.Add(Me.AdvancedListViewTaxes)
        Me.TabPageTaxInfo.Controls.Add(Me.ButtonAddTax)
        Me.TabPageTaxInfo.Controls.Add(Me.ButtonDeleteTax)
        Me.TabPageTaxInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTaxInfo.Size = New System.Drawing.Size(472, 318)
        Me.TabPageTaxInfo.Name = "TabPageTaxInfo"
        Me.TabPageTaxInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTaxInfo.TabIndex = 2
        Me.TabPageTaxInfo.Text = "Taxes"
        Me.TabPageTaxInfo.UseVisualStyleBackColor = True
        '
        'TabPageSystem
        '
        Me.TabPageSystem.Controls.Add(Me.Label12)
        Me.TabPageSystem.Controls.Add(Me.ComboBoxLanguage)
        Me.TabPageSystem.Controls.Add(Me.Label14)
        Me.TabPageSystem.Controls.Add(Me.TextBoxLicenseKey)
        Me.TabPageSystem.Controls.Add(Me.PictureBoxIsLicensed)
        Me.TabPageSystem.Controls.Add(Me.Label13)
        Me.TabPageSystem.Controls.Add(Me.TextBoxMachineID)
        Me.TabPageSystem.Controls.Add(Me.CheckBoxHighlightSelectedTests)
        Me.TabPageSystem.Controls.Add(Me.Label15)
        Me.TabPageSystem.Controls.Add(Me.ComboBoxReceiptsPrinter)
        Me.TabPageSystem.Controls.Add(Me.ButtonReceiptsPrinterMargins)
        Me.TabPageSystem.Controls.Add(Me.Label16)
        Me.TabPageSystem.Controls.Add(Me.ComboBoxReportsPrinter)
        Me.TabPageSystem.Controls.Add(Me.ButtonReportsPrinterMargins)
        Me.TabPageSystem.Controls.Add(Me.Label18)
        Me.TabPageSystem.Controls.Add(Me.ComboBoxFormsPrinter)
        Me.TabPageSystem.Controls.Add(Me.ButtonFormsPrinterMargins)
        Me.TabPageSystem.Controls.Add(Me.Label17)
        Me.TabPageSystem.Controls.Add(Me.ComboBoxLabelsPrinter)
        Me.TabPageSystem.Controls.Add(Me.Label19)
        Me.TabPageSystem.Controls.Add(Me.TextBoxLabelsHorizontalOffset)
        Me.TabPageSystem.Controls.Add(Me.LinkLabelUpdate)
        Me.TabPageSystem.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSystem.Size = New System.Drawing.Size(472, 318)
        Me.TabPageSystem.Name = "TabPageSystem"
        Me.TabPageSystem.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSystem.TabIndex = 3
        Me.TabPageSystem.Text = "System"
        Me.TabPageSystem.UseVisualStyleBackColor = True
        '
        'TabPageSpeechSynthesizer
        '
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.Label20)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.ComboBoxTTSVoice)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.Label21)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.TrackBarVoiceRate)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.Label22)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.TextBoxTestVoicePrompt)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.ButtonTestVoice)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.Label24)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.TextBoxCallMessage)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.Label23)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.ButtonClientName)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.ButtonReceiptNumber)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.ButtonOperatorName)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.ButtonAudioFile)
        Me.TabPageSpeechSynthesizer.Controls.Add(Me.ButtonTestMessage)
        Me.TabPageSpeechSynthesizer.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSpeechSynthesizer.Size = New System.Drawing.Size(472, 318)
        Me.TabPageSpeechSynthesizer.Name = "TabPageSpeechSynthesizer"
        Me.TabPageSpeechSynthesizer.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSpeechSynthesizer.TabIndex = 4
        Me.TabPageSpeechSynthesizer.Text = "Speech"
        Me.TabPageSpeechSynthesizer.UseVisualStyleBackColor = True
        '
        'TabPageLabCaller
        '
        Me.TabPageLabCaller.Controls.Add(Me.Label25)
        Me.TabPageLabCaller.Controls.Add(Me.ComboBoxCallerScreen)
        Me.TabPageLabCaller.Controls.Add(Me.CheckBoxCallerShowOpName)
        Me.TabPageLabCaller.Controls.Add(Me.Label26)
        Me.TabPageLabCaller.Controls.Add(Me.TextBoxCallerOpColTitle)
        Me.TabPageLabCaller.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLabCaller.Size = New System.Drawing.Size(472, 318)
        Me.TabPageLabCaller.Name = "TabPageLabCaller"
        Me.TabPageLabCaller.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageLabCaller.TabIndex = 5
        Me.TabPageLabCaller.Text = "LabCaller"
        Me.TabPageLabCaller.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Name:"
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        '
        'TextBoxCompanyName
        '
        Me.TextBoxCompanyName.Location = New System.Drawing.Point(160, 12)
        Me.TextBoxCompanyName.Name = "TextBoxCompanyName"
        Me.TextBoxCompanyName.Size = New System.Drawing.Size(300, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Address:"
        Me.Label2.Location = New System.Drawing.Point(8, 44)
        Me.Label2.Name = "Label2"
        '
        'TextBoxCompanyAddress
        '
        Me.TextBoxCompanyAddress.Location = New System.Drawing.Point(160, 41)
        Me.TextBoxCompanyAddress.Name = "TextBoxCompanyAddress"
        Me.TextBoxCompanyAddress.Size = New System.Drawing.Size(300, 20)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Text = "City:"
        Me.Label3.Location = New System.Drawing.Point(8, 73)
        Me.Label3.Name = "Label3"
        '
        'TextBoxCompanyCity
        '
        Me.TextBoxCompanyCity.Location = New System.Drawing.Point(160, 70)
        Me.TextBoxCompanyCity.Name = "TextBoxCompanyCity"
        Me.TextBoxCompanyCity.Size = New System.Drawing.Size(300, 20)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Country:"
        Me.Label4.Location = New System.Drawing.Point(8, 102)
        Me.Label4.Name = "Label4"
        '
        'TextBoxCompanyCountry
        '
        Me.TextBoxCompanyCountry.Location = New System.Drawing.Point(160, 99)
        Me.TextBoxCompanyCountry.Name = "TextBoxCompanyCountry"
        Me.TextBoxCompanyCountry.Size = New System.Drawing.Size(300, 20)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Phone:"
        Me.Label5.Location = New System.Drawing.Point(8, 131)
        Me.Label5.Name = "Label5"
        '
        'TextBoxCompanyPhone
        '
        Me.TextBoxCompanyPhone.Location = New System.Drawing.Point(160, 128)
        Me.TextBoxCompanyPhone.Name = "TextBoxCompanyPhone"
        Me.TextBoxCompanyPhone.Size = New System.Drawing.Size(300, 20)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Text = "Tax ID:"
        Me.Label11.Location = New System.Drawing.Point(8, 160)
        Me.Label11.Name = "Label11"
        '
        'TextBoxCompanyTaxID
        '
        Me.TextBoxCompanyTaxID.Location = New System.Drawing.Point(160, 157)
        Me.TextBoxCompanyTaxID.Name = "TextBoxCompanyTaxID"
        Me.TextBoxCompanyTaxID.Size = New System.Drawing.Size(300, 20)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Text = "Host:"
        Me.Label6.Location = New System.Drawing.Point(8, 15)
        Me.Label6.Name = "Label6"
        '
        'TbHost
        '
        Me.TbHost.Location = New System.Drawing.Point(160, 12)
        Me.TbHost.Name = "TbHost"
        Me.TbHost.Size = New System.Drawing.Size(300, 20)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Text = "Port:"
        Me.Label7.Location = New System.Drawing.Point(8, 44)
        Me.Label7.Name = "Label7"
        '
        'TbPort
        '
        Me.TbPort.Location = New System.Drawing.Point(160, 41)
        Me.TbPort.Name = "TbPort"
        Me.TbPort.Size = New System.Drawing.Size(300, 20)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Text = "User name:"
        Me.Label8.Location = New System.Drawing.Point(8, 73)
        Me.Label8.Name = "Label8"
        '
        'TbUserName
        '
        Me.TbUserName.Location = New System.Drawing.Point(160, 70)
        Me.TbUserName.Name = "TbUserName"
        Me.TbUserName.Size = New System.Drawing.Size(300, 20)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Text = "Password:"
        Me.Label9.Location = New System.Drawing.Point(8, 102)
        Me.Label9.Name = "Label9"
        '
        'TbPassword
        '
        Me.TbPassword.PasswordChar = "*"c
        Me.TbPassword.Location = New System.Drawing.Point(160, 99)
        Me.TbPassword.Name = "TbPassword"
        Me.TbPassword.Size = New System.Drawing.Size(300, 20)
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Text = "Database:"
        Me.Label10.Location = New System.Drawing.Point(8, 131)
        Me.Label10.Name = "Label10"
        '
        'TbDatabase
        '
        Me.TbDatabase.Location = New System.Drawing.Point(160, 128)
        Me.TbDatabase.Name = "TbDatabase"
        Me.TbDatabase.Size = New System.Drawing.Size(300, 20)
        '
        'ButtonTestConnection
        '
        Me.ButtonTestConnection.Text = "Test Connection"
        Me.ButtonTestConnection.Location = New System.Drawing.Point(8, 157)
        Me.ButtonTestConnection.Name = "ButtonTestConnection"
        Me.ButtonTestConnection.Size = New System.Drawing.Size(120, 23)
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Text = "Language:"
        Me.Label12.Location = New System.Drawing.Point(8, 15)
        Me.Label12.Name = "Label12"
        '
        'ComboBoxLanguage
        '
        Me.ComboBoxLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguage.Items.AddRange(New Object() {"English", "Spanish"})
        Me.ComboBoxLanguage.Location = New System.Drawing.Point(160, 12)
        Me.ComboBoxLanguage.Name = "ComboBoxLanguage"
        Me.ComboBoxLanguage.Size = New System.Drawing.Size(300, 20)
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Text = "License key:"
        Me.Label14.Location = New System.Drawing.Point(8, 44)
        Me.Label14.Name = "Label14"
        '
        'TextBoxLicenseKey
        '
        Me.TextBoxLicenseKey.Location = New System.Drawing.Point(160, 41)
        Me.TextBoxLicenseKey.Name = "TextBoxLicenseKey"
        Me.TextBoxLicenseKey.Size = New System.Drawing.Size(276, 20)
        '
        'PictureBoxIsLicensed
        '
        Me.PictureBoxIsLicensed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxIsLicensed.Location = New System.Drawing.Point(442, 43)
        Me.PictureBoxIsLicensed.Name = "PictureBoxIsLicensed"
        Me.PictureBoxIsLicensed.Size = New System.Drawing.Size(16, 16)
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Text = "Machine ID:"
        Me.Label13.Location = New System.Drawing.Point(8, 73)
        Me.Label13.Name = "Label13"
        '
        'TextBoxMachineID
        '
        Me.TextBoxMachineID.ReadOnly = True
        Me.TextBoxMachineID.Location = New System.Drawing.Point(160, 70)
        Me.TextBoxMachineID.Name = "TextBoxMachineID"
        Me.TextBoxMachineID.Size = New System.Drawing.Size(300, 20)
        '
        'CheckBoxHighlightSelectedTests
        '
        Me.CheckBoxHighlightSelectedTests.AutoSize = True
        Me.CheckBoxHighlightSelectedTests.Text = "Highlight selected tests"
        Me.CheckBoxHighlightSelectedTests.Location = New System.Drawing.Point(160, 99)
        Me.CheckBoxHighlightSelectedTests.Name = "CheckBoxHighlightSelectedTests"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Text = "Receipts printer:"
        Me.Label15.Location = New System.Drawing.Point(8, 131)
        Me.Label15.Name = "Label15"
        '
        'ComboBoxReceiptsPrinter
        '
        Me.ComboBoxReceiptsPrinter.Location = New System.Drawing.Point(160, 128)
        Me.ComboBoxReceiptsPrinter.Name = "ComboBoxReceiptsPrinter"
        Me.ComboBoxReceiptsPrinter.Size = New System.Drawing.Size(210, 20)
        '
        'ButtonReceiptsPrinterMargins
        '
        Me.ButtonReceiptsPrinterMargins.Text = "Margins..."
        Me.ButtonReceiptsPrinterMargins.Location = New System.Drawing.Point(376, 127)
        Me.ButtonReceiptsPrinterMargins.Name = "ButtonReceiptsPrinterMargins"
        Me.ButtonReceiptsPrinterMargins.Size = New System.Drawing.Size(84, 23)
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Text = "Reports printer:"
        Me.Label16.Location = New System.Drawing.Point(8, 160)
        Me.Label16.Name = "Label16"
        '
        'ComboBoxReportsPrinter
        '
        Me.ComboBoxReportsPrinter.Location = New System.Drawing.Point(160, 157)
        Me.ComboBoxReportsPrinter.Name = "ComboBoxReportsPrinter"
        Me.ComboBoxReportsPrinter.Size = New System.Drawing.Size(210, 20)
        '
        'ButtonReportsPrinterMargins
        '
        Me.ButtonReportsPrinterMargins.Text = "Margins..."
        Me.ButtonReportsPrinterMargins.Location = New System.Drawing.Point(376, 156)
        Me.ButtonReportsPrinterMargins.Name = "ButtonReportsPrinterMargins"
        Me.ButtonReportsPrinterMargins.Size = New System.Drawing.Size(84, 23)
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Text = "Forms printer:"
        Me.Label18.Location = New System.Drawing.Point(8, 189)
        Me.Label18.Name = "Label18"
        '
        'ComboBoxFormsPrinter
        '
        Me.ComboBoxFormsPrinter.Location = New System.Drawing.Point(160, 186)
        Me.ComboBoxFormsPrinter.Name = "ComboBoxFormsPrinter"
        Me.ComboBoxFormsPrinter.Size = New System.Drawing.Size(210, 20)
        '
        'ButtonFormsPrinterMargins
        '
        Me.ButtonFormsPrinterMargins.Text = "Margins..."
        Me.ButtonFormsPrinterMargins.Location = New System.Drawing.Point(376, 185)
        Me.ButtonFormsPrinterMargins.Name = "ButtonFormsPrinterMargins"
        Me.ButtonFormsPrinterMargins.Size = New System.Drawing.Size(84, 23)
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Text = "Labels printer:"
        Me.Label17.Location = New System.Drawing.Point(8, 218)
        Me.Label17.Name = "Label17"
        '
        'ComboBoxLabelsPrinter
        '
        Me.ComboBoxLabelsPrinter.Location = New System.Drawing.Point(160, 215)
        Me.ComboBoxLabelsPrinter.Name = "ComboBoxLabelsPrinter"
        Me.ComboBoxLabelsPrinter.Size = New System.Drawing.Size(300, 20)
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Text = "Labels horizontal offset:"
        Me.Label19.Location = New System.Drawing.Point(8, 247)
        Me.Label19.Name = "Label19"
        '
        'TextBoxLabelsHorizontalOffset
        '
        Me.TextBoxLabelsHorizontalOffset.Location = New System.Drawing.Point(160, 244)
        Me.TextBoxLabelsHorizontalOffset.Name = "TextBoxLabelsHorizontalOffset"
        Me.TextBoxLabelsHorizontalOffset.Size = New System.Drawing.Size(300, 20)
        '
        'LinkLabelUpdate
        '
        Me.LinkLabelUpdate.AutoSize = True
        Me.LinkLabelUpdate.Text = ""
        Me.LinkLabelUpdate.Location = New System.Drawing.Point(160, 273)
        Me.LinkLabelUpdate.Name = "LinkLabelUpdate"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Text = "Voice:"
        Me.Label20.Location = New System.Drawing.Point(8, 15)
        Me.Label20.Name = "Label20"
        '
        'ComboBoxTTSVoice
        '
        Me.ComboBoxTTSVoice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTTSVoice.Location = New System.Drawing.Point(160, 12)
        Me.ComboBoxTTSVoice.Name = "ComboBoxTTSVoice"
        Me.ComboBoxTTSVoice.Size = New System.Drawing.Size(300, 20)
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Text = "Rate:"
        Me.Label21.Location = New System.Drawing.Point(8, 44)
        Me.Label21.Name = "Label21"
        '
        'TrackBarVoiceRate
        '
        Me.TrackBarVoiceRate.Maximum = 20
        Me.TrackBarVoiceRate.Value = 10
        Me.TrackBarVoiceRate.Location = New System.Drawing.Point(160, 41)
        Me.TrackBarVoiceRate.Name = "TrackBarVoiceRate"
        Me.TrackBarVoiceRate.Size = New System.Drawing.Size(300, 45)
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Text = "Sample text:"
        Me.Label22.Location = New System.Drawing.Point(8, 95)
        Me.Label22.Name = "Label22"
        '
        'TextBoxTestVoicePrompt
        '
        Me.TextBoxTestVoicePrompt.Location = New System.Drawing.Point(160, 92)
        Me.TextBoxTestVoicePrompt.Name = "TextBoxTestVoicePrompt"
        Me.TextBoxTestVoicePrompt.Size = New System.Drawing.Size(300, 20)
        '
        'ButtonTestVoice
        '
        Me.ButtonTestVoice.Text = "Test Voice"
        Me.ButtonTestVoice.Location = New System.Drawing.Point(8, 121)
        Me.ButtonTestVoice.Name = "ButtonTestVoice"
        Me.ButtonTestVoice.Size = New System.Drawing.Size(120, 23)
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Text = "Call message:"
        Me.Label24.Location = New System.Drawing.Point(8, 153)
        Me.Label24.Name = "Label24"
        '
        'TextBoxCallMessage
        '
        Me.TextBoxCallMessage.Multiline = True
        Me.TextBoxCallMessage.Location = New System.Drawing.Point(160, 150)
        Me.TextBoxCallMessage.Name = "TextBoxCallMessage"
        Me.TextBoxCallMessage.Size = New System.Drawing.Size(300, 60)
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Text = "Insert:"
        Me.Label23.Location = New System.Drawing.Point(8, 219)
        Me.Label23.Name = "Label23"
        '
        'ButtonClientName
        '
        Me.ButtonClientName.Text = "Client name"
        Me.ButtonClientName.Location = New System.Drawing.Point(160, 216)
        Me.ButtonClientName.Name = "ButtonClientName"
        Me.ButtonClientName.Size = New System.Drawing.Size(96, 23)
        '
        'ButtonReceiptNumber
        '
        Me.ButtonReceiptNumber.Text = "Receipt number"
        Me.ButtonReceiptNumber.Location = New System.Drawing.Point(260, 216)
        Me.ButtonReceiptNumber.Name = "ButtonReceiptNumber"
        Me.ButtonReceiptNumber.Size = New System.Drawing.Size(96, 23)
        '
        'ButtonOperatorName
        '
        Me.ButtonOperatorName.Text = "Operator name"
        Me.ButtonOperatorName.Location = New System.Drawing.Point(360, 216)
        Me.ButtonOperatorName.Name = "ButtonOperatorName"
        Me.ButtonOperatorName.Size = New System.Drawing.Size(96, 23)
        '
        'ButtonAudioFile
        '
        Me.ButtonAudioFile.Text = "Audio file..."
        Me.ButtonAudioFile.Location = New System.Drawing.Point(160, 244)
        Me.ButtonAudioFile.Name = "ButtonAudioFile"
        Me.ButtonAudioFile.Size = New System.Drawing.Size(96, 23)
        '
        'ButtonTestMessage
        '
        Me.ButtonTestMessage.Text = "Test Message"
        Me.ButtonTestMessage.Location = New System.Drawing.Point(8, 273)
        Me.ButtonTestMessage.Name = "ButtonTestMessage"
        Me.ButtonTestMessage.Size = New System.Drawing.Size(120, 23)
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Text = "Caller screen:"
        Me.Label25.Location = New System.Drawing.Point(8, 15)
        Me.Label25.Name = "Label25"
        '
        'ComboBoxCallerScreen
        '
        Me.ComboBoxCallerScreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCallerScreen.Location = New System.Drawing.Point(160, 12)
        Me.ComboBoxCallerScreen.Name = "ComboBoxCallerScreen"
        Me.ComboBoxCallerScreen.Size = New System.Drawing.Size(300, 20)
        '
        'CheckBoxCallerShowOpName
        '
        Me.CheckBoxCallerShowOpName.AutoSize = True
        Me.CheckBoxCallerShowOpName.Text = "Show operator name"
        Me.CheckBoxCallerShowOpName.Location = New System.Drawing.Point(160, 41)
        Me.CheckBoxCallerShowOpName.Name = "CheckBoxCallerShowOpName"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Text = "Operator column title:"
        Me.Label26.Location = New System.Drawing.Point(8, 73)
        Me.Label26.Name = "Label26"
        '
        'TextBoxCallerOpColTitle
        '
        Me.TextBoxCallerOpColTitle.Location = New System.Drawing.Point(160, 70)
        Me.TextBoxCallerOpColTitle.Name = "TextBoxCallerOpColTitle"
        Me.TextBoxCallerOpColTitle.Size = New System.Drawing.Size(300, 20)
        '
        'AdvancedListViewTaxes
        '
        Me.AdvancedListViewTaxes.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AdvancedListViewTaxes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderTaxName, Me.ColumnHeaderTaxPercentage})
        Me.AdvancedListViewTaxes.FullRowSelect = True
        Me.AdvancedListViewTaxes.View = System.Windows.Forms.View.Details
        Me.AdvancedListViewTaxes.Location = New System.Drawing.Point(8, 8)
        Me.AdvancedListViewTaxes.Name = "AdvancedListViewTaxes"
        Me.AdvancedListViewTaxes.Size = New System.Drawing.Size(340, 280)
        '
        'ButtonAddTax
        '
        Me.ButtonAddTax.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ButtonAddTax.Text = "Add"
        Me.ButtonAddTax.Location = New System.Drawing.Point(356, 8)
        Me.ButtonAddTax.Name = "ButtonAddTax"
        Me.ButtonAddTax.Size = New System.Drawing.Size(100, 23)
        '
        'ButtonDeleteTax
        '
        Me.ButtonDeleteTax.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ButtonDeleteTax.Text = "Delete"
        Me.ButtonDeleteTax.Location = New System.Drawing.Point(356, 37)
        Me.ButtonDeleteTax.Name = "ButtonDeleteTax"
        Me.ButtonDeleteTax.Size = New System.Drawing.Size(100, 23)
        '
        'ButtonSave
        '
        Me.ButtonSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.Location = New System.Drawing.Point(336, 362)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(81, 23)
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.Location = New System.Drawing.Point(423, 362)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(81, 23)
        '
        'TabControlSections
        '
        Me.TabControlSections.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControlSections.Controls.Add(Me.TabPageCompanyInfo)
        Me.TabControlSections.Controls.Add(Me.TabPageDBConn)
        Me.TabControlSections.Controls.Add(Me.TabPageTaxInfo)
        Me.TabControlSections.Controls.Add(Me.TabPageSystem)
        Me.TabControlSections.Controls.Add(Me.TabPageSpeechSynthesizer)
        Me.TabControlSections.Controls.Add(Me.TabPageLabCaller)
        Me.TabControlSections.Location = New System.Drawing.Point(12, 12)
        Me.TabControlSections.Name = "TabControlSections"
        Me.TabControlSections.Size = New System.Drawing.Size(480, 344)
        '
        'ColumnHeaderTaxName
        '
        Me.ColumnHeaderTaxName.Text = "Name"
        Me.ColumnHeaderTaxName.Width = 200
        '
        'ColumnHeaderTaxPercentage
        '
        Me.ColumnHeaderTaxPercentage.Text = "Percentage"
        Me.ColumnHeaderTaxPercentage.Width = 100
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 397)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.TabControlSections)
        Me.Name = "FormMain"
        Me.Text = "LabSetup"
        CType(Me.TrackBarVoiceRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxIsLicensed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
