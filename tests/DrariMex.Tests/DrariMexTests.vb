Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>Installs into the SQL Server stand-in that run-tests.sh starts (port in SQLSERVER_PORT).</summary>
Public Class DrariMexTests

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test calls NewDatabase afresh and
    ''' installs into its own target.
    ''' </summary>
    Private ReadOnly mTarget As SqlConnectionStringBuilder = NewDatabase("Drari")
    Private ReadOnly mProgress As New StringBuilder
    ''' <summary>
    ''' The event handlers append to this text in the order the events fire, so a test can check
    ''' both which events occurred and their sequence.
    ''' </summary>
    Private mEvents As String = ""

    Private Function Connect() As SqlConnection
        Dim cn As New SqlConnection(mTarget.ConnectionString)
        cn.Open()
        Return cn
    End Function

    ''' <summary>
    ''' Loads the base schema first, then runs an installer and records its events. A caller can
    ''' pass an installer built with another constructor; otherwise one is made from the target's
    ''' server, database and credentials.
    ''' </summary>
    Private Function Install(Optional ByVal installer As ScriptManager = Nothing) As ScriptManager
        Using cn As SqlConnection = Connect()
            [Lib].ExecuteSql(cn, [Lib].GetMyResourceString("DrariMex.BaseSchema.sql"), False)
        End Using
        If installer Is Nothing Then installer = New ScriptManager(mTarget.DataSource, mTarget.InitialCatalog, mTarget.UserID, mTarget.Password)
        AddHandler installer.InstallationStarted, Sub() mEvents &= "started;"
        AddHandler installer.ProgressChanged, Sub(e) mProgress.Append(e.Message)
        AddHandler installer.InstallationEnded, Sub() mEvents &= "ended;"
        AddHandler installer.InstallationError, Sub() mEvents &= "error;"
        installer.Run()
        Return installer
    End Function

    Private Function ProcedureExists(ByVal name As String) As Boolean
        ' sysobjects is searched by name only, so an object of any type with that name counts.
        Using cn As SqlConnection = Connect(), cm As New SqlCommand("SELECT COUNT(*) FROM sysobjects WHERE name = @name", cn)
            cm.Parameters.AddWithValue("@name", name)
            Return CInt(cm.ExecuteScalar()) > 0
        End Using
    End Function

    <Fact>
    Public Sub Run_InstallsEveryQueuedScriptInOrder_ThenEnds()
        Install().Dispose()

        ' Exactly one start and one end, with no error between them.
        Assert.Equal("started;ended;", mEvents)
        Dim progress As String = mProgress.ToString
        Assert.Contains("Executing tblJobs.sql...ok", progress)
        ' The table script must be reported before the stored procedure script.
        Assert.True(progress.IndexOf("Executing tblJobs.sql") < progress.IndexOf("Executing spJobGet.sql...ok"))
        Assert.DoesNotContain("failed", progress)
        ' Running the procedure proves it was created; ExecuteReader throws if it is missing or
        ' fails.
        Using cn As SqlConnection = Connect(), cm As New SqlCommand("dbo.spLkUpRegisterType", cn) With {.CommandType = CommandType.StoredProcedure}
            cm.ExecuteReader().Close()
        End Using
    End Sub

    <Fact>
    Public Sub Run_WithAnEnvironmentMode_RunsEachScriptOnce()
        ' The five-argument constructor with mode "Test" gets only the database name, so server
        ' and credentials are set afterwards through properties.
        Install(New ScriptManager(Nothing, "", mTarget.InitialCatalog, "", "Test") With {.Server = mTarget.DataSource, .UserId = mTarget.UserID, .Password = mTarget.Password}).Dispose()

        Assert.Equal("started;ended;", mEvents)
        ' Splitting on the marker gives one more piece than there are occurrences: text that
        ' reports the script once splits into 2 pieces, so the count is 1.
        Assert.Equal(1, mProgress.ToString.Split(New String() {"Executing tblJobs.sql"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub Example_InstallsWhenTheSetupLogCannotBeOpened()
        Dim temp As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        ' A folder where the log would go: the file cannot be opened.
        Directory.CreateDirectory(Path.Combine(temp, "LWSetup.log"))
        Dim example As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DrariMex.Example.exe")
        Dim start As New ProcessStartInfo("mono", String.Join(" ", example, mTarget.DataSource, mTarget.InitialCatalog, mTarget.UserID, mTarget.Password)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' GetTempPath follows TMPDIR under Mono, so the example looks for its setup log in the
        ' temp folder, where a directory already holds that name.
        start.EnvironmentVariables("TMPDIR") = temp
        Using p As Process = Process.Start(start)
            ' Reading all the output before WaitForExit keeps a full pipe from blocking the child
            ' process.
            Assert.EndsWith("Installation ended" & Environment.NewLine, p.StandardOutput.ReadToEnd())
            p.WaitForExit()
        End Using
        Directory.Delete(temp, True)
    End Sub

    <Fact>
    Public Sub ExecuteSql_CutsOnlyAtLinesHoldingGo()
        Using cn As SqlConnection = Connect(), cm As New SqlCommand("SELECT Goods FROM dbo.Stock", cn)
            ' The line "Goods int)" starts with "Go" but must not split the batch; "GO -- the
            ' table" and the lowercase "go" must both split it. The query then returns the
            ' inserted 2.
            [Lib].ExecuteSql(cn, "CREATE TABLE dbo.Stock (Id int," & vbCrLf & "Goods int)" & vbCrLf & "GO -- the table" & vbCrLf & "INSERT INTO dbo.Stock VALUES (1, 2)" & vbCrLf & "go" & vbCrLf, False)
            Assert.Equal(2, CInt(cm.ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub Run_StopsAtTheFirstFailingScript_AndRaisesInstallationError()
        ' A table that already holds the name of a procedure the installer creates makes that
        ' script fail.
        Using cn As SqlConnection = Connect(), cm As New SqlCommand("CREATE TABLE dbo.spLkUpClientType (Id int)", cn)
            cm.ExecuteNonQuery()
        End Using

        Using installer As ScriptManager = Install()
            Assert.Equal("started;error;", mEvents)
            Assert.StartsWith("An error occured during database installation.", installer.Exception.Message)
            ' The message names the setup log, which tells which script failed and why.
            Dim logPath As String = installer.Exception.Message.Substring(installer.Exception.Message.IndexOf("Technical details: ") + 19)
            ' FileShare.ReadWrite lets the read go ahead even if another handle still holds the
            ' log open for writing.
            Using log As New StreamReader(New FileStream(logPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                Dim text As String = log.ReadToEnd()
                Assert.Contains("Executing spLkUpClientType.sql...failed", text)
                Assert.Contains("Message: ", text)
            End Using
        End Using
        Assert.Contains("Executing spLkUpClientType.sql...failed", mProgress.ToString)
        ' Scripts that ran before the failing one are installed, and the later ones are not, so
        ' the run stopped at the first failure.
        Assert.True(ProcedureExists("spLkUpClientRelation"))
        Assert.False(ProcedureExists("spClientGet"))
    End Sub

End Class
