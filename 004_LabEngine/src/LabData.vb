Imports System.Data.Entity
Imports System.IO

''' <summary>
''' One database context (Data) with the label, privilege and schema helpers the programs share.
''' </summary>
Public Class LabData
    Implements IDisposable

#Region "Predefined types"
    ''' <summary>
    ''' Each value is a row index into DefaultLabelTypes. The display name has several spellings,
    ''' all the one Name type; UserName and Operator_Name stay apart because LabAdmin compares their
    ''' ToString with the type names.
    ''' </summary>
    Public Enum PredefinedFieldTypes
        UserName = 0
        Password = 1
        Gender = 2
        Name = 3
        Operator_Name = 4
        NameText = Name
        fsShortName = Name
        PerformedBy = Name
    End Enum

    ''' <summary>
    ''' One row per PredefinedFieldTypes value: type name, type guid, label name, default value.
    ''' </summary>
    Public Shared ReadOnly DefaultLabelTypes As String(,) = {
        {"UserName", "d39007a3-38a5-40c3-b284-01ce0ba66134", "User Name", ""},
        {"Password", "2b71a2a5-6c9c-4f18-86b2-a7c2b73cf509", "Password", ""},
        {"Gender", "7495b1cb-a9f2-44cb-b65a-bfb3a3d1e730", "Gender", "Undefined"},
        {"Name", "848db063-f184-4c7e-bb30-88c7c238fd89", "Name", ""},
        {"Operator_Name", "b8437e0b-55b2-41dc-a260-1d7bd32ebdb7", "Operator Name", ""}}

    ''' <summary>
    ''' One row per privilege: name, guid. Row 0 is the one OperatorCanSignForm checks.
    ''' </summary>
    Public Shared ReadOnly DefaultPrivileges As String(,) = {
        {"Sign", "9ef9b8ab-a661-466d-987a-4dd8cceb2bbb"}}

    Public Shared ReadOnly MandatoryClientLabelTypes As Integer() = {PredefinedFieldTypes.Name, PredefinedFieldTypes.Gender}
    Public Shared ReadOnly MandatoryOperatorLabelTypes As Integer() = {PredefinedFieldTypes.UserName, PredefinedFieldTypes.Password, PredefinedFieldTypes.Name}
#End Region

    Public ReadOnly Property Data As LabDataEntities

    ''' <summary>
    ''' Labels with their types, read at first use and again after RefreshCacheData.
    ''' </summary>
    Private _labels As List(Of label)

    ''' <summary>
    ''' Throws when the database can't be reached.
    ''' </summary>
    Public Sub New()
        Data = New LabDataEntities
        Data.Database.Connection.Open()
        Data.Database.Connection.Close()
    End Sub

    ''' <summary>
    ''' Brings the database up to the schema shipped in LabEngine (schema.sql, whose statements
    ''' create only what is missing).
    ''' </summary>
    Public Shared Sub FinalizeUpgrade()
        Using reader As New StreamReader(GetType(LabData).Assembly.GetManifestResourceStream("LabEngine.schema.sql")),
              db As New LabData
            db.Data.Database.ExecuteSqlCommand(reader.ReadToEnd)
        End Using
    End Sub

    Public Sub RefreshCacheData()
        _labels = Nothing
    End Sub

    Public Function GetLabelsByType(type As PredefinedFieldTypes) As IEnumerable(Of label)
        If _labels Is Nothing Then _labels = Data.labels.Include("label_types").ToList
        Dim guid = DefaultLabelTypes(type, 1)
        Return _labels.Where(Function(l) l.label_types.guid = guid)
    End Function

    Public Function GetClientsLabelsByLabelType(type As PredefinedFieldTypes) As IQueryable(Of clients_labels)
        Dim guid = DefaultLabelTypes(type, 1)
        Return Data.clients_labels.Where(Function(cl) cl.label.label_types.guid = guid)
    End Function

    Public Function GetOperatorsLabelsByLabelType(type As PredefinedFieldTypes) As IQueryable(Of operators_labels)
        Dim guid = DefaultLabelTypes(type, 1)
        Return Data.operators_labels.Where(Function(ol) ol.label.label_types.guid = guid)
    End Function

    ''' <summary>
    ''' A labelId of -1 means the first label of the type.
    ''' </summary>
    Public Function GetClientLabelsByType(client As client, type As PredefinedFieldTypes, labelId As Integer) As IEnumerable(Of clients_labels)
        If labelId = -1 Then labelId = GetLabelsByType(type).First.id
        Return client.clients_labels.Where(Function(cl) cl.labelId = labelId)
    End Function

    ''' <summary>
    ''' A labelId of -1 means the first label of the type.
    ''' </summary>
    Public Function GetOperatorLabelsByType(op As [operator], type As PredefinedFieldTypes, labelId As Integer) As IEnumerable(Of operators_labels)
        If labelId = -1 Then labelId = GetLabelsByType(type).First.id
        Return op.operators_labels.Where(Function(ol) ol.labelId = labelId)
    End Function

    ''' <summary>
    ''' Returns "" when the client has no such label.
    ''' </summary>
    Public Function GetFirstClientLabelValueByType(client As client, type As PredefinedFieldTypes, labelId As Integer) As String
        Dim first = GetClientLabelsByType(client, type, labelId).FirstOrDefault
        Return If(first Is Nothing, "", first.value)
    End Function

    ''' <summary>
    ''' Whether the operator's type holds the sign privilege for the form's category.
    ''' </summary>
    Public Function OperatorCanSignForm(op As [operator], form As form) As Boolean
        Dim guid = DefaultPrivileges(0, 1)
        Return Data.op_privileges_frm_categories.Any(Function(p) p.operatorTypeId = op.operatorTypeId AndAlso
                                                         p.categoryId = form.categoryId AndAlso
                                                         p.operators_privileges.guid = guid AndAlso p.value)
    End Function

    ''' <summary>
    ''' The stored form of an operator's password (the value of a label of the Password type): a new
    ''' random salt and the PBKDF2 (SHA-256) hash of the password with it, in Base64.
    ''' </summary>
    Public Shared Function HashPassword(password As String) As String
        Using pbkdf2 As New Security.Cryptography.Rfc2898DeriveBytes(password, 16, 100000, Security.Cryptography.HashAlgorithmName.SHA256)
            Return Convert.ToBase64String(pbkdf2.Salt.Concat(pbkdf2.GetBytes(32)).ToArray)
        End Using
    End Function

    ''' <summary>
    ''' Whether the password hashes, with the stored salt, to the stored form HashPassword gave.
    ''' </summary>
    Public Shared Function VerifyPassword(password As String, stored As String) As Boolean
        If Not IsPasswordHash(stored) Then Return False
        Dim bytes = Convert.FromBase64String(stored)
        Using pbkdf2 As New Security.Cryptography.Rfc2898DeriveBytes(password, bytes.Take(16).ToArray, 100000, Security.Cryptography.HashAlgorithmName.SHA256)
            Return pbkdf2.GetBytes(32).SequenceEqual(bytes.Skip(16))
        End Using
    End Function

    ''' <summary>
    ''' Whether a stored password value has the form HashPassword gives (a plain one has not).
    ''' </summary>
    Public Shared Function IsPasswordHash(stored As String) As Boolean
        Try
            Return Convert.FromBase64String(If(stored, "")).Length = 48
        Catch ex As FormatException
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Data.Dispose()
    End Sub

End Class
