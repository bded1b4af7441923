''' <summary>
''' Login dialog for lab operators that only becomes usable once DB is assigned, since that
''' assignment runs the setup that attaches input handlers, captions the fields from the database's
''' user-name and password labels, and loads the known user names. TryLogin matches the typed name
''' against operators' user-name label values, fetches that operator's stored password value and
''' checks it with LabData.VerifyPassword, closing with OK on success or showing LabelError
''' otherwise. SelectedOperator maps the typed name back to its operator after a successful login.
''' </summary>
Public Class LogIn

    Private _DB As LabData
    Private _userNames As List(Of String) = New List(Of String)
    Private UserNameLbl, PasswordLbl As label

    Public Property DB As LabData
        Get
            Return _DB
        End Get
        Set(value As LabData)
            _DB = value
            ' Setting DB is what wires the form, so it must happen before the dialog is shown.
            InitializeFromDatabase()
        End Set
    End Property

    Public ReadOnly Property SelectedOperator As LabEngine.operator
        Get
            ' Single throws unless exactly one operator has this user-name value, so read this
            ' only after an OK result.
            Return DB.Data.operators_labels.
                Where(Function(f) f.labelId = UserNameLbl.id AndAlso f.value = TextBoxUserName.Text).
                Select(Function(f) f.operator).
                Single
        End Get
    End Property

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TryLogin()
        ' Exact, case-sensitive match against the names loaded in InitializeFromDatabase; -1 sends
        ' control straight to the error label.
        Dim idx = _userNames.IndexOf(TextBoxUserName.Text)


        If idx <> -1 Then
            Dim selectedOperators = DB.GetOperatorsLabelsByLabelType(LabData.PredefinedFieldTypes.UserName).
                Where(Function(o) o.value = TextBoxUserName.Text)


            If selectedOperators.Any Then
                ' Single throws if two operators share the same user-name value.
                Dim selectedOperatorId = selectedOperators.Single.operatorId
                ' The operator must have exactly one password label, or Single throws.
                Dim password = DB.GetOperatorsLabelsByLabelType(LabData.PredefinedFieldTypes.Password).Where(Function(f) f.operatorId = selectedOperatorId).Single.value

                If LabData.VerifyPassword(TextBoxPassword.Text, password) Then
                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                    Return
                End If
            End If

        End If

        ' Reached for an unknown name or a failed password check; any edit to either textbox hides
        ' it again.
        LabelError.Visible = True

    End Sub

    Private Sub LogIn_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LabelError.Visible = False

    End Sub

    Private Sub InitializeFromDatabase()

        AddHandler TextBoxUserName.TextChanged, Sub()
                                                    LabelError.Visible = False
                                                End Sub

        AddHandler TextBoxPassword.TextChanged, Sub()
                                                    LabelError.Visible = False
                                                End Sub

        AddHandler ButtonOk.Click, Sub() TryLogin()

#Region "Key Enter"

        AddHandler TextBoxUserName.KeyUp, Sub(sender, e)

                                              If e.KeyCode = Windows.Forms.Keys.Enter Then
                                                  TextBoxPassword.Focus()
                                              End If

                                          End Sub


        ' Enter in the password box submits, just like the OK button.
        AddHandler TextBoxPassword.KeyUp, Sub(sender, e)

                                              If e.KeyCode = Windows.Forms.Keys.Enter Then
                                                  TryLogin()
                                              End If

                                          End Sub

#End Region

        ' First throws if the database defines no label of that type.
        UserNameLbl = DB.GetLabelsByType(LabData.PredefinedFieldTypes.UserName).First
        PasswordLbl = DB.GetLabelsByType(LabData.PredefinedFieldTypes.Password).First

        LabelUserName.Text = UserNameLbl.name
        LabelUserName.Focus()

        LabelPassword.Text = PasswordLbl.name

        TextBoxUserName.AutoCompleteMode = AutoCompleteMode.SuggestAppend

        Dim autoCompleteItems = New AutoCompleteStringCollection

        autoCompleteItems.AddRange(
            DB.Data.operators_labels.
                Where(Function(f) f.labelId = UserNameLbl.id).
                Select(Function(f) f.value).ToArray
            )

        TextBoxUserName.AutoCompleteCustomSource = autoCompleteItems

        TextBoxUserName.AutoCompleteSource = AutoCompleteSource.CustomSource

        ' Same values as the autocomplete list, kept as a List for the IndexOf lookup in TryLogin.
        _userNames = DB.Data.operators_labels.
            Where(Function(f) f.labelId = UserNameLbl.id).
            Select(Function(f) f.value).ToList

    End Sub
End Class
