Imports System.IO
Imports System.Drawing.Printing
Imports System.Xml.Serialization

''' <summary>
''' The settings every program reads from settings.dat in its own folder, stored as XML.
''' </summary>
Public Class MainSettings

    Public Class Tax
        Public Property Name As String
        Public Property Percentage As Double

        ' The serializer needs a parameterless constructor.
        Public Sub New()
        End Sub

        Public Sub New(name As String, percentage As Double)
            Me.Name = name
            Me.Percentage = percentage
        End Sub
    End Class

    Public Property CompanyName As String
    Public Property CompanyAddress As String
    Public Property CompanyCity As String
    Public Property CompanyCountry As String
    Public Property CompanyPhone As String
    Public Property CompanyTaxID As String
    Public Property Taxes As New List(Of Tax)
    Public Property Language As String
    Public Property LicenseKey As String
    Public Property MonitoringFolder As String
    Public Property HighlightSelectedTests As Boolean

    Public Property ReceiptsPrinter As String
    Public Property ReceiptsPrinterMargins As Margins
    Public Property ReceiptCopies As Integer
    Public Property ReportsPrinter As String
    Public Property ReportsPrinterMargins As Margins
    Public Property ReportsMargins As Integer
    Public Property ReportsShowCost As Boolean
    Public Property FormsPrinter As String
    Public Property LabelsPrinter As String
    Public Property LabelsPrinterHorizontalOffset As Integer

    Public Property TTSVoiceName As String
    Public Property TTSVoiceRate As Integer
    Public Property CallMessage As String
    Public Property CallerScreen As Integer
    Public Property CallerShowOpName As Boolean
    Public Property CallerOpColTitle As String

    ''' <summary>
    ''' A key is valid when it decrypts to this machine's ID. Any failure counts as unlicensed.
    ''' </summary>
    Public ReadOnly Property IsLicensed As Boolean
        Get
            Try
                Return SysInformation.Decrypt(LicenseKey) = SysInformation.GetMachineID()
            Catch
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the file is missing or can't be read.
    ''' </summary>
    Public Shared Function Load(path As String) As MainSettings
        Try
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                Return CType(New XmlSerializer(GetType(MainSettings)).Deserialize(stream), MainSettings)
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    Public Sub Save(path As String)
        Using stream As New FileStream(path, FileMode.Create)
            Call New XmlSerializer(GetType(MainSettings)).Serialize(stream, Me)
        End Using
    End Sub

End Class
