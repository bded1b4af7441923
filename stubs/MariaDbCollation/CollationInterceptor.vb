Imports MySql.Data.MySqlClient

''' <summary>
''' Stand-in adapter, not part of the suite: MySql.Data 6.9.5 fails to open a connection to
''' MariaDB 10.10 or newer, whose SHOW COLLATION lists rows with a NULL Id. Named in the
''' connection string (commandinterceptors=MariaDbCollation.CollationInterceptor, MariaDbCollation),
''' it runs that one query without those rows.
''' </summary>
Public Class CollationInterceptor
    Inherits BaseCommandInterceptor

    Public Overrides Function ExecuteReader(sql As String, behavior As CommandBehavior, ByRef returnValue As MySqlDataReader) As Boolean
        If sql <> "SHOW COLLATION" Then Return False
        returnValue = New MySqlCommand("SHOW COLLATION WHERE Id IS NOT NULL", ActiveConnection).ExecuteReader(behavior)
        Return True
    End Function

End Class
