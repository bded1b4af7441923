Imports System.IO
Imports LabEngine

Namespace LabResults
''' <summary>
''' A dialog that asks for an operator's name and password and closes with OK only if both match
''' stored label values and the operator may sign the current form. Setting DB wires the event
''' handlers, reads the name and password labels and fills the name list, so DB must be set before
''' the dialog is used. Form must be set before any check runs. CheckCredentials and
''' SelectedOperator both rely on the state that SetDbParameters fills in.
''' </summary>
Public Class FormSignOperator

    Public Property Form As LabEngine.form
    Private _db As LabData

    Public Property DB As LabData
        Get
            Return _db
        End Get
        Set(value As LabData)
            ' Each assignment runs SetDbParameters again.
            _db = value
            SetDbParameters()
        End Set
    End Property

    Private _operatorNameLabel As LabEngine.label
    Private _passwordLabel As LabEngine.label
    ''' <summary>
    ''' Holds every value stored under the name label. CheckCredentials uses it to reject an unknown
    ''' name before querying the database.
    ''' </summary>
    Dim allOperators As List(Of String) = New List(Of String)

    Public Sub New()
        ' If the settings cannot be loaded, the splash screen is hidden and an error is shown, but
        ' the form is still initialized.
        Dim settings As MainSettings = MainSettings.Load(Path.Combine(My.Application.Info.DirectoryPath, StringResources.GetString(2196)))
        If settings Is Nothing Then
            If My.Application.SplashScreen IsNot Nothing Then
                My.Application.SplashScreen.Hide()
            End If
            MsgBox(StringResources.GetString(2221), MsgBoxStyle.Critical)
        Else
            Dim language As String = settings.Language
            ' The culture is changed before InitializeComponent so that the form is built in that
            ' culture.
            If language = StringResources.GetString(2262) Then
                My.Application.ChangeCulture(StringResources.GetString(2277))
                My.Application.ChangeUICulture(StringResources.GetString(2288))
            End If
        End If
        InitializeComponent()
    End Sub

    Public ReadOnly Property SelectedOperator As [operator]
        Get
            ' Single throws unless exactly one operator has the typed name. For example, two
            ' operators both named "Ann" raise an exception.
            Dim w = DB.Data.operators_labels.Where(Function(ol) ol.labelId = _operatorNameLabel.id AndAlso ol.value = Me.TextBoxUserName.Text)
            Return w.Select(Function(ol) ol.operator).Single
        End Get
    End Property

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub CheckCredentials()
        Dim operatorIndex = allOperators.IndexOf(TextBoxUserName.Text)
        ' The invalid-password text is set first so that every failed step shows it. Only the
        ' can't-sign case replaces it, with %f swapped for the form's category name.
        LabelError.Text = LabResources.StdStrInvalidPassword
        If operatorIndex <> -1 Then
            Dim all = DB.GetOperatorsLabelsByLabelType(LabData.PredefinedFieldTypes.NAME).Where(Function(l) l.value = TextBoxUserName.Text)
            If all.Any Then
                Dim sel = all.First.operator
                ' First picks one operator when names repeat. Single throws if that operator has
                ' no password entry or more than one.
                Dim password = DB.GetOperatorsLabelsByLabelType(LabData.PredefinedFieldTypes.PASSWORD).Where(Function(l) l.operatorId = sel.id).Single
                If LabData.VerifyPassword(TextBoxPassword.Text, password.value) Then
                    If DB.OperatorCanSignForm(sel, Form) Then
                        DialogResult = DialogResult.OK
                        Me.Close()
                        Return
                    Else
                        LabelError.Text = LabResources.StdStrInvalidCredentials.Replace("%f", Form.forms_categories.name)
                    End If
                End If
            End If
        End If

        ' Only failures reach this line, because success returns early.
        LabelError.Visible = True
    End Sub

    Private Sub FormSignOperator_Load(sender As Object, e As EventArgs) Handles Me.Load
        LabelError.Visible = False
    End Sub

    Private Sub SetDbParameters()
        AddHandler TextBoxUserName.TextChanged,
            Sub()
                LabelError.Visible = False
            End Sub
        AddHandler TextBoxPassword.TextChanged,
            Sub()
                LabelError.Visible = False
            End Sub

        AddHandler ButtonOK.Click,
            Sub()
                CheckCredentials()
            End Sub
        ' Enter in the name box moves focus to the password box, and Enter in the password box
        ' submits like OK.
        AddHandler TextBoxUserName.KeyUp, Sub(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                TextBoxPassword.Focus()
            End If
        End Sub
        AddHandler TextBoxPassword.KeyUp, Sub(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                CheckCredentials()
            End If
        End Sub


        ' First throws if no label of that type exists, so the database must define both a name
        ' label and a password label.
        _operatorNameLabel = DB.GetLabelsByType(LabData.PredefinedFieldTypes.NAME).First
        _passwordLabel = DB.GetLabelsByType(LabData.PredefinedFieldTypes.PASSWORD).First
        LabelUserName.Text = _operatorNameLabel.name
        LabelUserName.Focus()
        LabelPassword.Text = _passwordLabel.name

        TextBoxUserName.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Dim allowedInputs As AutoCompleteStringCollection = New AutoCompleteStringCollection()
        allowedInputs.AddRange((From ol In DB.Data.operators_labels Where ol.labelId = _operatorNameLabel.id Select ol.value).ToArray)
        TextBoxUserName.AutoCompleteCustomSource = allowedInputs
        TextBoxUserName.AutoCompleteSource = AutoCompleteSource.CustomSource

        ' Uses the same query as the autocomplete list, but keeps the values as a list for IndexOf
        ' lookups.
        allOperators = (From ol In DB.Data.operators_labels Where ol.labelId = _operatorNameLabel.id Select ol.value).ToList


      End Sub
End Class
End Namespace
