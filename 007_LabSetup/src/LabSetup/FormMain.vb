' Settings form for a lab application, declared as a designer-generated partial class, with tab
' pages for company details, database connection, taxes, system options, printers, speech
' synthesis and a caller screen. The controls are declared Friend WithEvents, so any code in the
' assembly can reach them and handlers can attach through Handles clauses. Alongside the controls
' the form keeps its working state: the loaded settings object, a map from documents to XML
' elements, a font, one speech synthesizer and a flag for the initializing phase. Dispose releases
' the designer component container and then always passes control to the base form.
Imports System.Security.AccessControl
Imports System.Xml.Linq
Imports LabEngine
Imports Microsoft.Win32
Imports System.Speech.Synthesis
Imports System.Text
Imports System.Drawing.Printing

Namespace LabSetup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Tab control that groups every settings section, so each TabPage below is one section of the
    ''' form.
    ''' </summary>
    Friend WithEvents TabControlSections As System.Windows.Forms.TabControl
    Friend WithEvents TabPageCompanyInfo As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxCompanyCity As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCompanyAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPageDBConn As System.Windows.Forms.TabPage
    Friend WithEvents TextBoxCompanyPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCompanyCountry As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Database connection fields: port, database name, password, user name and host, checked by
    ''' the Test Connection button.
    ''' </summary>
    Friend WithEvents TbPort As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TbDatabase As System.Windows.Forms.TextBox
    Friend WithEvents TbPassword As System.Windows.Forms.TextBox
    Friend WithEvents TbUserName As System.Windows.Forms.TextBox
    Friend WithEvents TbHost As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents TabPageTaxInfo As System.Windows.Forms.TabPage
    Friend WithEvents ButtonAddTax As System.Windows.Forms.Button
    Friend WithEvents ButtonDeleteTax As System.Windows.Forms.Button
    ''' <summary>
    ''' Tax list uses the LabEngine list view control rather than the standard one, with one column
    ''' for the tax name and one for its percentage; the Add and Delete buttons above act on it.
    ''' </summary>
    Friend WithEvents AdvancedListViewTaxes As LabEngine.AdvancedListView
    Friend WithEvents ColumnHeaderTaxName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderTaxPercentage As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextBoxCompanyTaxID As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TabPageSystem As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ButtonTestConnection As System.Windows.Forms.Button
    Friend WithEvents LinkLabelUpdate As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' License key and machine ID boxes, with a picture box further down that shows the license
    ''' state.
    ''' </summary>
    Friend WithEvents TextBoxLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMachineID As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxHighlightSelectedTests As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Each printer combo (receipts, labels, reports, forms) is paired with its own margins button,
    ''' except labels, which uses a horizontal offset text box instead.
    ''' </summary>
    Friend WithEvents ComboBoxReceiptsPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLabelsPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxReportsPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFormsPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLabelsHorizontalOffset As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Speech tab: voice choice, rate track bar and a prompt box for trying out the selected voice.
    ''' </summary>
    Friend WithEvents TabPageSpeechSynthesizer As System.Windows.Forms.TabPage
    Friend WithEvents TrackBarVoiceRate As System.Windows.Forms.TrackBar
    Friend WithEvents TextBoxTestVoicePrompt As System.Windows.Forms.TextBox
    Friend WithEvents ButtonTestVoice As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTTSVoice As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCallMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    ''' <summary>
    ''' These buttons sit next to the call message box and relate to placeholders such as client
    ''' name, receipt number and operator name.
    ''' </summary>
    Friend WithEvents ButtonClientName As System.Windows.Forms.Button
    Friend WithEvents ButtonReceiptNumber As System.Windows.Forms.Button
    Friend WithEvents ButtonReceiptsPrinterMargins As System.Windows.Forms.Button
    Friend WithEvents ButtonFormsPrinterMargins As System.Windows.Forms.Button
    Friend WithEvents ButtonReportsPrinterMargins As System.Windows.Forms.Button
    Friend WithEvents PictureBoxIsLicensed As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonTestMessage As System.Windows.Forms.Button
    Friend WithEvents ButtonAudioFile As System.Windows.Forms.Button
    Friend WithEvents ButtonOperatorName As System.Windows.Forms.Button
    ''' <summary>
    ''' Caller tab: target screen, whether to show the operator name, and that column's title.
    ''' </summary>
    Friend WithEvents TabPageLabCaller As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxCallerScreen As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxCallerShowOpName As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxCallerOpColTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label

    ''' <summary>
    ''' Settings object the form reads and edits; it is Nothing until assigned.
    ''' </summary>
    Private _mainSettings As MainSettings

    ''' <summary>
    ''' Each Document key maps to exactly one XElement, because dictionary keys are unique; adding
    ''' the same Document twice with Add throws.
    ''' </summary>
    Private _documentElements As New Dictionary(Of Document, XElement)

    ''' <summary>
    ''' Font family name comes from a numbered StringDecoder lookup; the size is 10 points, regular
    ''' style.
    ''' </summary>
    Dim _formFont As New Font(StringDecoder.GetString(1053), 10, FontStyle.Regular)

    ''' <summary>
    ''' One synthesizer is created per form instance and shared by every voice action on the form.
    ''' </summary>
    Dim _speechSynthesizer As New SpeechSynthesizer()

    ''' <summary>
    ''' True from construction onward, so code can tell setup-time control changes apart from later
    ''' user edits.
    ''' </summary>
    Dim _initializing As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False (finalizer path), managed components are left alone; the
            ' container may also be Nothing if no designer components were created.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
End Namespace
