' Short example of DrariMex: installs the database into a running server (creating it when missing),
' the base schema first,
' then every script ScriptManager queues, printing its progress events.
' Usage: DrariMex.Example.exe <server> <database> <user> <password>
Imports System.Data.SqlClient

Module Program

    Function Main(ByVal args() As String) As Integer
        ' Any count other than exactly four arguments prints the usage and exits with code 2,
        ' before any connection is made.
        If args.Length <> 4 Then
            Console.WriteLine("Usage: DrariMex.Example.exe <server> <database> <user> <password>")
            Return 2
        End If
        ' The first connection goes to master, because the target database may not exist yet.
        Dim target As New SqlConnectionStringBuilder With {.DataSource = args(0), .InitialCatalog = "master", .UserID = args(2), .Password = args(3)}
        Using cn As New SqlConnection(target.ConnectionString), find As New SqlCommand("SELECT COUNT(*) FROM master..sysdatabases WHERE name=@name", cn)
            cn.Open()
            find.Parameters.AddWithValue("@name", args(1))
            ' The name is passed as a parameter, so the lookup needs no quoting.
            If CInt(find.ExecuteScalar()) = 0 Then
                Console.WriteLine("Creating database " & args(1) & "...")
                ' A CREATE DATABASE name cannot be a parameter, so it is bracket-quoted with each
                ' "]" doubled; for example, "a]b" becomes "[a]]b]".
                Using create As New SqlCommand("CREATE DATABASE [" & args(1).Replace("]", "]]") & "]", cn)
                    create.ExecuteNonQuery()
                End Using
            End If
        End Using
        ' The same login is reused, now pointing at the target database, so the base schema lands
        ' there.
        target.InitialCatalog = args(1)
        Using cn As New SqlConnection(target.ConnectionString)
            cn.Open()
            Console.WriteLine("Executing BaseSchema.sql...")
            [Lib].ExecuteSql(cn, [Lib].GetMyResourceString("DrariMex.BaseSchema.sql"), False)
        End Using

        Dim failed As Boolean = False
        Using installer As New ScriptManager(args(0), args(1), args(2), args(3))
            AddHandler installer.InstallationStarted, Sub() Console.WriteLine("Installation started")
            AddHandler installer.ProgressChanged, Sub(e) Console.Write(e.Message)
            AddHandler installer.InstallationEnded, Sub() Console.WriteLine("Installation ended")
            ' The error handler only sets a flag; the message is read from installer.Exception
            ' after Run returns.
            AddHandler installer.InstallationError, Sub() failed = True
            installer.Run()
            If failed Then Console.WriteLine("Installation failed: " & installer.Exception.Message)
        End Using
        ' Exit code 0 means success, 1 an installation error and 2 wrong usage.
        Return If(failed, 1, 0)
    End Function

End Module
