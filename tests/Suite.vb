Imports System.Configuration
Imports System.Data.Entity.Core.EntityClient
Imports System.IO
Imports LabEngine
Imports MySql.Data.MySqlClient
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: a fresh labtest database with the shipped schema, a seeded operator and client,
''' and a program run from its own copy of the build folder against that database.
''' </summary>
Public Module Suite

    Public ReadOnly BinDir As String = AppDomain.CurrentDomain.BaseDirectory

    Public ReadOnly TestDatabase As String = New MySqlConnectionStringBuilder(New EntityConnectionStringBuilder(ConfigurationManager.ConnectionStrings("LabDataEntities").ConnectionString).ProviderConnectionString).Database

    Public Function ServerConnectionString() As String
        Dim entity As New EntityConnectionStringBuilder(ConfigurationManager.ConnectionStrings("LabDataEntities").ConnectionString)
        Return New MySqlConnectionStringBuilder(entity.ProviderConnectionString) With {.Database = ""}.ConnectionString
    End Function

    ''' <summary>
    ''' Drops and recreates the tests' database (labtest), then lets LabData bring it up to the shipped schema.
    ''' </summary>
    Public Sub ResetDatabase()
        Using c As New MySqlConnection(ServerConnectionString())
            c.Open()
            Call New MySqlCommand("SET sql_notes = 0; DROP DATABASE IF EXISTS " & TestDatabase & "; CREATE DATABASE " & TestDatabase, c).ExecuteNonQuery()
        End Using
        LabData.FinalizeUpgrade()
    End Sub

    Public Function AddLabel(db As LabData, type As LabData.PredefinedFieldTypes) As label
        Dim t As New label_types With {.name = LabData.DefaultLabelTypes(type, 0), .guid = LabData.DefaultLabelTypes(type, 1), .isSystemType = True}
        Dim l As New label With {.name = LabData.DefaultLabelTypes(type, 2), .guid = Guid.NewGuid.ToString, .label_types = t}
        db.Data.labels.Add(l)
        Return l
    End Function

    ''' <summary>
    ''' One operator type, an operator with name, password ("secret", stored hashed) and user name
    ''' (the name in lower case) labels, and a first client.
    ''' </summary>
    Public Function Seed(db As LabData, operatorName As String, clientName As String) As [operator]
        Dim name = AddLabel(db, LabData.PredefinedFieldTypes.Name)
        Dim password = AddLabel(db, LabData.PredefinedFieldTypes.Password)
        Dim userName = AddLabel(db, LabData.PredefinedFieldTypes.UserName)
        Dim op As New [operator] With {.guid = Guid.NewGuid.ToString, .active = True, .operators_types = New operators_types With {.title = "Lab"}}
        op.operators_labels.Add(New operators_labels With {.label = name, .value = operatorName})
        op.operators_labels.Add(New operators_labels With {.label = password, .value = LabData.HashPassword("secret")})
        op.operators_labels.Add(New operators_labels With {.label = userName, .value = operatorName.ToLower})
        db.Data.operators.Add(op)
        Dim c As New client With {.guid = Guid.NewGuid.ToString}
        c.clients_labels.Add(New clients_labels With {.label = name, .value = clientName})
        db.Data.clients.Add(c)
        db.Data.SaveChanges()
        Return op
    End Function

    ''' <summary>
    ''' Copies the build folder to a new folder whose configuration points at the tests' database, with
    ''' settings.dat changed by the caller; programs started there stop with Dispose.
    ''' </summary>
    Public Class ProgramFolder
        Implements IDisposable

        Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "labsuite-" & Guid.NewGuid.ToString("N"))
        Public ReadOnly Settings As MainSettings

        Public Sub New()
            Directory.CreateDirectory(Dir)
            For Each f In Directory.GetFiles(BinDir)
                Dim target = Path.Combine(Dir, Path.GetFileName(f))
                If f.EndsWith(".config") Then
                    File.WriteAllText(target, File.ReadAllText(f).Replace("database=labdata", "database=" & TestDatabase))
                Else
                    File.Copy(f, target)
                End If
            Next
            Settings = MainSettings.Load(Path.Combine(Dir, "settings.dat"))
        End Sub

        Public Function Start(exe As String, Optional args As String = "") As Process
            Settings.Save(Path.Combine(Dir, "settings.dat"))
            Dim psi As New ProcessStartInfo("mono", exe & " " & args) With {.WorkingDirectory = Dir, .UseShellExecute = False}
            psi.EnvironmentVariables("LAB_SPEECH_DIR") = Path.Combine(Dir, "speech")
            Return Process.Start(psi)
        End Function

        ''' <summary>
        ''' Every process running in this folder (the program and what it started).
        ''' </summary>
        Public Function Running() As List(Of Integer)
            Dim psi As New ProcessStartInfo("bash", "-c 'for p in /proc/[0-9]*; do [ ""$(readlink $p/cwd)"" = " & Dir & " ] && echo ${p#/proc/}; done'") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Using p = Process.Start(psi)
                Return p.StandardOutput.ReadToEnd.Split({ChrW(10)}, StringSplitOptions.RemoveEmptyEntries).Select(AddressOf Integer.Parse).ToList
            End Using
        End Function

        ''' <summary>
        ''' Kills until none is left: a program may start another (LabAutoAdmission starts LabCaller)
        ''' while the first are killed, and a survivor would take the next test's single-instance start.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dim ids = Running()
            While ids.Count > 0
                For Each id In ids
                    Try
                        Process.GetProcessById(id).Kill()
                    Catch
                    End Try
                Next
                Threading.Thread.Sleep(500)
                ids = Running()
            End While
        End Sub
    End Class

    ''' <summary>
    ''' Polls until the condition holds or the seconds run out.
    ''' </summary>
    Public Function WaitFor(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do
            Try
                If condition() Then Return True
            Catch
            End Try
            Threading.Thread.Sleep(250)
        Loop While Now < until
        Return False
    End Function

    ''' <summary>
    ''' Stands in for the property grid around a type editor's drop-down: shows the drop-down on a
    ''' form and lets the test act on it there.
    ''' </summary>
    Public Class DropDownHost
        Implements IServiceProvider, Windows.Forms.Design.IWindowsFormsEditorService

        Private ReadOnly _act As Action(Of Control)

        Public Sub New(act As Action(Of Control))
            _act = act
        End Sub

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return Me
        End Function

        Public Sub DropDownControl(control As Control) Implements Windows.Forms.Design.IWindowsFormsEditorService.DropDownControl
            Using f As New System.Windows.Forms.Form
                f.Controls.Add(control)
                f.Show()
                Application.DoEvents()
                _act(control)
                f.Controls.Remove(control)
            End Using
        End Sub

        Public Sub CloseDropDown() Implements Windows.Forms.Design.IWindowsFormsEditorService.CloseDropDown
        End Sub

        Public Function ShowDialog(dialog As System.Windows.Forms.Form) As DialogResult Implements Windows.Forms.Design.IWindowsFormsEditorService.ShowDialog
            Return DialogResult.None
        End Function
    End Class

End Module
