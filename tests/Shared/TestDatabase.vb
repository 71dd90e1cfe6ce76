Imports System.Data.SqlClient

''' <summary>
''' Shared by the test projects (linked into each): new, empty databases on the SQL Server stand-in
''' that run-tests.sh starts (its port in SQLSERVER_PORT).
''' </summary>
Public Module TestDatabase

    ''' <summary>A connection to a database of a new name on the stand-in, not created yet.</summary>
    Public Function NewTarget(ByVal prefix As String) As SqlConnectionStringBuilder
        Dim port As String = Environment.GetEnvironmentVariable("SQLSERVER_PORT")
        If String.IsNullOrEmpty(port) Then Throw New InvalidOperationException("SQLSERVER_PORT is not set: run-tests.sh starts the SQL Server stand-in and sets it")
        Return New SqlConnectionStringBuilder With {.DataSource = "127.0.0.1," & port, .InitialCatalog = prefix & Guid.NewGuid.ToString("N").Substring(0, 8), .UserID = "sa", .Password = "stand-in"}
    End Function

    Public Sub CreateDatabase(ByVal target As SqlConnectionStringBuilder)
        Dim master As New SqlConnectionStringBuilder(target.ConnectionString) With {.InitialCatalog = "master"}
        Using cn As New SqlConnection(master.ConnectionString), cm As New SqlCommand("CREATE DATABASE [" & target.InitialCatalog & "]", cn)
            cn.Open()
            cm.ExecuteNonQuery()
        End Using
    End Sub

    Public Function NewDatabase(ByVal prefix As String) As SqlConnectionStringBuilder
        NewDatabase = NewTarget(prefix)
        CreateDatabase(NewDatabase)
    End Function

End Module
