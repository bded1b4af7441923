' Exposes the lab database through Entity Framework, with one DbSet per entity class for querying
' and change tracking. The model comes from metadata named by the connection string, not from the
' classes themselves.
Option Strict On
Option Explicit On

Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure

Public Class LabDataEntities
    Inherits DbContext

    Public Sub New()
        ' Resolves the connection string named LabDataEntities from the application configuration;
        ' construction fails if none exists.
        MyBase.New("name=LabDataEntities")
    End Sub

    Protected Overrides Sub OnModelCreating(modelBuilder As DbModelBuilder)
        ' Code First only calls this when it builds a model from the classes, so throwing here
        ' stops that path and keeps the model metadata authoritative.
        Throw New UnintentionalCodeFirstException()
    End Sub

    Public Property call_messages() As DbSet(Of call_messages)
    Public Property clients() As DbSet(Of client)
    Public Property clients_labels() As DbSet(Of clients_labels)
    Public Property clients_tests() As DbSet(Of clients_tests)
    Public Property forms() As DbSet(Of form)
    Public Property forms_categories() As DbSet(Of forms_categories)
    Public Property label_types() As DbSet(Of label_types)
    Public Property labels() As DbSet(Of label)
    Public Property op_privileges_frm_categories() As DbSet(Of op_privileges_frm_categories)
    Public Property operators() As DbSet(Of [operator])
    Public Property operators_labels() As DbSet(Of operators_labels)
    Public Property operators_privileges() As DbSet(Of operators_privileges)
    Public Property operators_types() As DbSet(Of operators_types)
    Public Property results() As DbSet(Of result)
    Public Property tests() As DbSet(Of test)
    Public Property tests_forms() As DbSet(Of tests_forms)
    Public Property tests_forms_data() As DbSet(Of tests_forms_data)

End Class
