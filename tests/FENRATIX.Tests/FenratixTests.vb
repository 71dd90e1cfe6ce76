Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports FENRATIX
Imports Xunit

''' <summary>
''' A fresh database on the SQL Server stand-in (BaseSchema.sql and four employees with mailboxes:
''' ANNA and CARL in the Exchange stand-in, GHOST nowhere, KATE there but with an old password
''' stored), the Exchange stand-in started on a free port with a store of their messages, and
''' FENRATIX's Exchange settings pointing at it.
''' </summary>
Public Class ExchangeFixture
    Implements IDisposable

    ''' <summary>
    ''' Connection string of the fresh database; tests read its DataSource and InitialCatalog, and
    ''' Exec and Cache open a new connection with it on every call.
    ''' </summary>
    Public ReadOnly Db As SqlConnectionStringBuilder
    Public ReadOnly EwsUrl As String
    ''' <summary>
    ''' Root ends as the nearest ancestor of the test assembly's folder that contains a "stubs"
    ''' folder, and Exchange.exe is resolved under it.
    ''' </summary>
    Public ReadOnly Root As String
    ''' <summary>
    ''' The Exchange server process started by the constructor; Dispose kills it if it is still
    ''' running.
    ''' </summary>
    Private ReadOnly mExchange As Process

    Public Sub New()
        Root = Path.GetDirectoryName(GetType(ExchangeFixture).Assembly.Location)
        ' Walks up one folder at a time; with no "stubs" folder the walk reaches the drive root,
        ' where GetDirectoryName returns Nothing and Path.Combine throws.
        Do Until Directory.Exists(Path.Combine(Root, "stubs"))
            Root = Path.GetDirectoryName(Root)
        Loop

        Db = NewDatabase("Fenratix")
        ' The test assembly's config, and FENRATIX.exe.config beside it, which the program opens to save.
        For Each file As String In {AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, GetType(frmMain).Assembly.Location & ".config"}
            ' Opens each config file by path and overwrites the "Calbefen" entry, so that entry
            ' must already exist in both files; Modified mode writes back only the changed
            ' settings.
            Dim map As New ExeConfigurationFileMap With {.ExeConfigFilename = file}
            Dim config As Configuration = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None)
            config.ConnectionStrings.ConnectionStrings("Calbefen").ConnectionString = Db.ConnectionString
            config.Save(ConfigurationSaveMode.Modified)
        Next
        ' Called only after both files are saved, so the new connection string is on disk when it
        ' runs.
        ExchangeConfig.RefreshConnectionStrings()

        Using cn As New SqlConnection(Db.ConnectionString)
            cn.Open()
            ' The schema script runs before the inserts below, which need tblEmployeeExchange to
            ' exist.
            DrariMex.Lib.ExecuteSql(cn, DrariMex.Lib.GetMyResourceString("DrariMex.BaseSchema.sql"), False)
            For Each emp As String() In {New String() {"ANNA", "anna", "-pw"}, New String() {"CARL", "carl", "-pw"}, New String() {"GHOST", "ghost", "-pw"}, New String() {"KATE", "kate", "-old"}}
                ' Exec opens its own connection for each insert and binds the five values to @p0
                ' through @p4 by position.
                Exec("INSERT INTO tblEmployeeExchange (EmpCode, ExchUserName, ExchPassword, ExchSmtp, NotifyFolder) VALUES (@p0, @p1, @p2, @p3, @p4)",
                     emp(0), emp(1), emp(1) & emp(2), emp(1) & "@example.local", "Inbox")
            Next
        End Using

        Dim port As Integer = FreePort()
        ' A fresh GUID ("N" format, 32 hex digits) keeps each run's store file apart in the temp
        ' folder.
        Dim store As String = Path.Combine(Path.GetTempPath(), "fenratix-" & Guid.NewGuid.ToString("N") & ".xml")
        ' The store holds 2 messages for anna, 3 for carl and 1 for kate; the Pull tests wait for
        ' exactly these counts.
        File.WriteAllText(store, "<Exchange xmlns=""http://schemas.microsoft.com/exchange/services/2006/types"">" &
            Mailbox("anna", "Budget", "Lunch") & Mailbox("carl", "Site visit", "Invoice 17", "Holiday") & Mailbox("kate", "Memo") & "</Exchange>")
        ' Arguments are the port, the store path and the user:password pairs the process accepts;
        ' svc is the account used by the program and by Ews, and output is redirected so readiness
        ' can be detected.
        mExchange = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" svc:svc-pw anna:anna-pw carl:carl-pw kate:kate-pw",
            Path.Combine(Root, "stubs/Exchange/bin/Debug/Exchange.exe"), port, store)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the listening line appears, so no request is sent before the port is bound;
        ' if output ends first, ReadLine returns Nothing and StartsWith throws.
        Do Until mExchange.StandardOutput.ReadLine().StartsWith("Exchange stand-in listening")
        Loop

        ' The EWS endpoint on loopback at the chosen port; Ews, the program settings and the
        ' command-line test all use it.
        EwsUrl = "http://127.0.0.1:" & port & "/EWS/Exchange.asmx"
        ' A constructor that throws gives xUnit no fixture to dispose, so the Catch kills the
        ' Exchange process itself before rethrowing.
        Try
        ' The EWS proxy loads System.Web, which under Mono then serves ConfigurationManager from a
        ' web configuration (in a program, from its exe config; here, not from the test domain's
        ' config): let it do so once, then put the test domain's configuration back.
        Dim system As FieldInfo = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static)
        ' Keeps ConfigurationManager's private static configuration system so it can be put back
        ' after the first EWS call replaces it.
        Dim client As Object = system.GetValue(Nothing)
        ' The first EWS call, made with a throwaway config holding only the URL; its return value
        ' is not used, only the loading it triggers.
        AppCheck.CanConnectEws(New ExchangeConfig With {.EwsUrl = EwsUrl})
        ' Restores the saved configuration system, so later ConfigurationManager reads see the
        ' test domain's config again.
        system.SetValue(Nothing, client)
        ' Points the program's shared settings at the Exchange process through the service
        ' account, then Update persists them.
        With ExchangeConfig.Instance
            .EwsUrl = EwsUrl
            .Username = "svc"
            .Password = "svc-pw"
            ' Counted in minutes: the timer test expects an Interval of SubscriberIdleTime ×
            ' 60000, so 1 gives 60000 ms; tests that change it restore 1.
            .SubscriberIdleTime = 1
            .Update()
        End With
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds one User element whose password "{user}-pw" matches the command line, with Inbox
    ''' under the root folder and one message per subject from Bob to the user. Mailbox("kate",
    ''' "Memo") gives one message with subject "Memo" and body "About Memo". Subjects go in
    ''' unescaped, so they must contain no XML markup characters.
    ''' </summary>
    Private Shared Function Mailbox(ByVal user As String, ByVal ParamArray subjects As String()) As String
        Dim sb As New StringBuilder
        sb.AppendFormat("<User Name=""{0}"" Password=""{0}-pw"" EmailAddress=""{0}@example.local"" DisplayName=""{0}"">", user)
        sb.Append("<Folder DistinguishedId=""msgfolderroot"" DisplayName=""Top of Information Store""><Folder DistinguishedId=""inbox"" DisplayName=""Inbox"">")
        For Each s As String In subjects
            sb.AppendFormat("<Message><Subject>{0}</Subject><Body BodyType=""Text"">About {0}</Body><From><Mailbox><Name>Bob</Name><EmailAddress>bob@example.local</EmailAddress></Mailbox></From>" &
                            "<ToRecipients><Mailbox><EmailAddress>{1}@example.local</EmailAddress></Mailbox></ToRecipients></Message>", s, user)
        Next
        sb.Append("</Folder></Folder></User>")
        Return sb.ToString()
    End Function

    Public Shared Function FreePort() As Integer
        ' Port 0 lets the OS pick a free port, which is read back and released so the Exchange
        ' process can bind it; nothing holds it after Stop.
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Public Function Exec(ByVal sql As String, ByVal ParamArray values As Object()) As Object
        Using cn As New SqlConnection(Db.ConnectionString), cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The cached items of an employee: item id → subject.</summary>
    Public Function Cache(ByVal empCode As String) As Dictionary(Of String, String)
        ' A new dictionary on each call, so callers get a snapshot; a duplicate ItemId would make
        ' Add throw, and a NULL column would make GetString throw.
        Cache = New Dictionary(Of String, String)
        Using cn As New SqlConnection(Db.ConnectionString), cmd As New SqlCommand("SELECT ItemId, Subject FROM tblExchangeItems WHERE EmpCode = @p0", cn)
            cmd.Parameters.AddWithValue("@p0", empCode)
            cn.Open()
            Using dr As SqlDataReader = cmd.ExecuteReader()
                While dr.Read
                    Cache.Add(dr.GetString(0), dr.GetString(1))
                End While
            End Using
        End Using
    End Function

    ''' <summary>One EWS operation sent to the stand-in as the service account.</summary>
    Public Sub Ews(ByVal operation As String)
        Using wc As New WebClient
            ' HTTP Basic credentials for the service account, built by hand as Base64 of the ASCII
            ' "svc:svc-pw".
            wc.Headers(HttpRequestHeader.Authorization) = "Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes("svc:svc-pw"))
            wc.Headers(HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
            ' Wraps the operation in a SOAP 1.1 envelope that declares the t and m prefixes the
            ' operation strings use; UploadString POSTs it, an HTTP error status raises
            ' WebException, and the reply is discarded.
            wc.UploadString(EwsUrl, "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:t=""http://schemas.microsoft.com/exchange/services/2006/types"" " &
                "xmlns:m=""http://schemas.microsoft.com/exchange/services/2006/messages""><soap:Body>" & operation & "</soap:Body></soap:Envelope>")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The HasExited check avoids calling Kill on a process that has already ended.
        If Not mExchange.HasExited Then mExchange.Kill()
    End Sub
End Class

''' <summary>
''' xUnit builds one ExchangeFixture for this class and passes it to every test instance, so all
''' tests share the database, the Exchange process and the program's singletons.
''' </summary>
Public Class FenratixTests
    Implements IClassFixture(Of ExchangeFixture)

    Private ReadOnly mFx As ExchangeFixture
    ''' <summary>
    ''' A ListBox not placed on any form, which receives pull messages so tests can assert on them
    ''' without a main form.
    ''' </summary>
    Private ReadOnly mProgress As New ListBox

    Public Sub New(ByVal fx As ExchangeFixture)
        mFx = fx
        ' Each test instance rewires the shared manager: progress goes to this instance's list,
        ' and the form, timer and button references are set to Nothing.
        With ReminderTaskManager.GetInstance()
            .ProgressText = mProgress
            .MainForm = Nothing
            .PullTimer = Nothing
            .TimerButton = Nothing
        End With
    End Sub

    ''' <summary>One pull of the employee's mailboxes as frmMain queues it; waits for the cache to show what is expected.</summary>
    Private Sub Pull(ByVal empCode As String, ByVal expected As Func(Of Dictionary(Of String, String), Boolean))
        ' Queues one GetExchReminder work item per mailbox that has one; mailboxes without one are
        ' skipped.
        For Each mbox As UserMailbox In MailboxManager.GetInstance().GetMailbox(empCode)
            If mbox.HasMailbox Then
                ReminderTaskManager.GetInstance().RunWorker(New WorkItem With {.EmpCode = empCode, .Mailbox = mbox, .WorkType = WorkItemTypes.GetExchReminder})
            End If
        Next
        ' Polls the cache every 200 ms for up to 30 s and returns either way, leaving the caller's
        ' asserts to decide. For example, Pull("ANNA", c.Count = 2) ends once two ANNA rows exist.
        Dim until As Date = Now.AddSeconds(30)
        Do Until expected(mFx.Cache(empCode)) OrElse Now > until
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    Private Shared Function Member(Of T)(ByVal o As Object, ByVal name As String) As T
        ' VB implements WithEvents designer fields as properties, which is why GetProperty finds
        ' controls; an unknown name makes GetProperty return Nothing and the call throw.
        Return CType(o.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o, Nothing), T)
    End Function

    ''' <summary>Answers every message box with Yes while a form of the test runs its message loop.</summary>
    Private Shared Function AnswerYes() As Windows.Forms.Timer
        ' A Forms timer ticks on the UI thread only while a message loop runs, for instance inside
        ' a modal message box, and setting DialogResult closes that box with Yes.
        Dim t As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' ToArray copies OpenForms first, so closing a form during the loop
                               ' does not change the collection being enumerated.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If f.GetType().Name = "MessageBoxForm" Then f.DialogResult = DialogResult.Yes
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub CommandLine_SavesAndTestsTheSettings_ThenExitsZero()
        ' The program runs from a fresh temp copy, so rewriting its config leaves the fixture's
        ' FENRATIX.exe.config alone.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "fenratix-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim bin As String = Path.GetDirectoryName(GetType(ReminderTaskManager).Assembly.Location)
        For Each f As String In Directory.GetFiles(bin)
            If f.EndsWith(".dll") OrElse f.EndsWith("FENRATIX.exe") Then File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        ' The starting config points at port 1 and another catalog, so the assert on the file
        ' passes only if the /sqlserver and /sqldb arguments were written into it.
        File.WriteAllText(Path.Combine(dir, "FENRATIX.exe.config"), "<?xml version=""1.0""?><configuration><connectionStrings><add name=""Calbefen"" " &
            "connectionString=""Data Source=127.0.0.1,1;Initial Catalog=Nowhere;User ID=sa;Password=stand-in"" providerName=""System.Data.SqlClient""/></connectionStrings></configuration>")
        ' Empties the settings table, so the rows read below can only come from this run.
        mFx.Exec("DELETE FROM zstblSetupEx")

        ' The "?a=b" suffix checks that the URL is stored as given, query string included.
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" /sqlserver={1} /sqldb={2} /ewsurl={3} /ewsuser=svc /ewspwd=svc-pw",
            Path.Combine(dir, "FENRATIX.exe"), mFx.Db.DataSource, mFx.Db.InitialCatalog, mFx.EwsUrl & "?a=b")) With {.UseShellExecute = False}
        Using p As Process = Process.Start(start)
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(0, p.ExitCode)
        End Using

        ' The program rewrote its own connection string to the fixture's server and database.
        Assert.Contains("Data Source=" & mFx.Db.DataSource & ";Initial Catalog=" & mFx.Db.InitialCatalog, File.ReadAllText(Path.Combine(dir, "FENRATIX.exe.config")))
        Assert.Equal(mFx.EwsUrl & "?a=b", mFx.Exec("SELECT KeyValue FROM zstblSetupEx WHERE KeyField = 'Setup.Exchange.EwsUrl'"))
        Assert.Equal("svc", mFx.Exec("SELECT KeyValue FROM zstblSetupEx WHERE KeyField = 'Setup.Exchange.Username'"))
    End Sub

    <Fact>
    Public Sub EditSettings_SavesTestsAndCloses()
        Dim f As New frmConfig
        Dim answer As Windows.Forms.Timer = AnswerYes()
        Try
            f.Show()
            ' Edits the object bound to bsConfig, as the form's fields would; AnswerYes answers
            ' any message box the click raises, which would otherwise block the test.
            Dim edited As ExchangeConfig = Member(Of BindingSource)(f, "bsConfig").DataSource
            edited.SubscriberIdleTime = 7
            Member(Of Button)(f, "btnUpdate").PerformClick()

            Assert.Equal(DialogResult.OK, f.DialogResult)
            ' The setting is stored as the text "7".
            Assert.Equal("7", mFx.Exec("SELECT KeyValue FROM zstblSetupEx WHERE KeyField = 'Setup.Exchange.SubscriberIdleTime'"))
            Assert.Equal(7, ExchangeConfig.Instance.SubscriberIdleTime)
        Finally
            answer.Dispose()
            f.Dispose()
            ' Restored even on failure, so later tests get the 1-minute baseline.
            ExchangeConfig.Instance.SubscriberIdleTime = 1
            ExchangeConfig.Instance.Update()
        End Try
    End Sub

    <Fact>
    Public Sub StartStopTimer_PullsEverySubscriberIdleTimeMinutes()
        Using f As New frmMain
            Dim timer As Windows.Forms.Timer = Member(Of Windows.Forms.Timer)(f, "PullTimer")
            ' The first toggle starts the timer; with SubscriberIdleTime 1 the interval must be
            ' 60000.
            f.Timer_ToggleButton()
            Assert.True(timer.Enabled)
            Assert.Equal(ExchangeConfig.Instance.SubscriberIdleTime * 60000, timer.Interval)
            Assert.Equal("Stop Timer", Member(Of ToolStripButton)(f, "tsiStartTimer").Text)
            f.Timer_ToggleButton()
            Assert.False(timer.Enabled)
            ' A pull that was running when Stop was clicked ends: the timer stays stopped.
            GetType(frmMain).GetMethod("PullBackgroundWorker_RunWorkerCompleted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, Nothing})
            Assert.False(timer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Pull_StoresEachMailboxItemInTheCache()
        Dim mbm As MailboxManager = MailboxManager.GetInstance()
        ' Reloads from the database first, because another test deletes and reinserts GHOST;
        ' Initialize's result is not asserted because GHOST makes it False.
        mbm.RefreshContainer()
        mbm.Initialize()
        Assert.True(mbm.HasMailbox("ANNA"))

        Pull("ANNA", Function(c) c.Count = 2)

        Assert.Equal({"Budget", "Lunch"}, mFx.Cache("ANNA").Values.OrderBy(Function(s) s))
        ' Read from mProgress, which the constructor gave to the manager.
        Assert.Contains("ANNA: 2 new or changed item(s)", mProgress.Items.Cast(Of String)())
    End Sub

    ''' <summary>
    ''' GHOST's mailbox is not found, though KATE's after it is (through the service account, as
    ''' her stored password is old): the check fails. Without GHOST it passes.
    ''' </summary>
    <Fact>
    Public Sub Pull_MailboxNotFound_IsCountedInvalidAndPullsNothing()
        Dim mbm As MailboxManager = MailboxManager.GetInstance()
        mbm.RefreshContainer()

        ' The reload reads all four employees, GHOST included.
        Assert.False(mbm.Initialize())
        mbm.DoCount()
        Assert.False(mbm.HasMailbox("GHOST"))
        Assert.True(mbm.HasMailbox("KATE"))
        ' Of the four employees, only GHOST counts as invalid and the other three as valid.
        Assert.Equal(1, mbm.InvalidCount)
        Assert.Equal(3, mbm.ValidCount)

        ' The Finally reinserts the same row the fixture created, so later tests see all four
        ' employees again.
        mFx.Exec("DELETE FROM tblEmployeeExchange WHERE EmpCode = @p0", "GHOST")
        Try
            mbm.RefreshContainer()
            Assert.True(mbm.Initialize())
        Finally
            mFx.Exec("INSERT INTO tblEmployeeExchange (EmpCode, ExchUserName, ExchPassword, ExchSmtp, NotifyFolder) VALUES (@p0, @p1, @p2, @p3, @p4)", "GHOST", "ghost", "ghost-pw", "ghost@example.local", "Inbox")
        End Try
    End Sub

    <Fact>
    Public Sub Pull_ChangedItemIsStoredAgain_RemovedItemIsDeleted()
        ' Waits until Site visit, Invoice 17 and Holiday are all cached.
        Pull("CARL", Function(c) c.Count = 3)
        Dim ids As Dictionary(Of String, String) = mFx.Cache("CARL")
        ' Item ids are assigned by the Exchange process, so they are looked up by subject.
        Dim changed As String = ids.First(Function(kv) kv.Value = "Site visit").Key
        Dim removed As String = ids.First(Function(kv) kv.Value = "Holiday").Key

        ' Renames the item on the server through the service account, with no involvement from the
        ' program.
        mFx.Ews("<m:UpdateItem ConflictResolution=""AlwaysOverwrite"" MessageDisposition=""SaveOnly""><m:ItemChanges><t:ItemChange><t:ItemId Id=""" & changed & """/><t:Updates>" &
                "<t:SetItemField><t:FieldURI FieldURI=""item:Subject""/><t:Message><t:Subject>Site visit moved</t:Subject></t:Message></t:SetItemField></t:Updates></t:ItemChange></m:ItemChanges></m:UpdateItem>")
        mFx.Ews("<m:DeleteItem DeleteType=""HardDelete""><m:ItemIds><t:ItemId Id=""" & removed & """/></m:ItemIds></m:DeleteItem>")
        ' Waits for both changes together: two items left, one of them with the new subject.
        Pull("CARL", Function(c) c.Count = 2 AndAlso c.ContainsValue("Site visit moved"))

        Dim after As Dictionary(Of String, String) = mFx.Cache("CARL")
        ' The changed item keeps its id and only its subject is rewritten.
        Assert.Equal("Site visit moved", after(changed))
        Assert.False(after.ContainsKey(removed))
        Assert.Equal(2, after.Count)
    End Sub

    <Fact>
    Public Sub RereadSettings_ReadsTheDatabaseAgainAndRestartsTheWorker()
        Dim answer As Windows.Forms.Timer = AnswerYes()
        Try
            Using f As New frmMain
                ' Changes a clone and saves it, so Instance still holds 1 and can only get 5
                ' through the reread.
                Dim other As ExchangeConfig = CType(ExchangeConfig.Instance.Clone(), ExchangeConfig)
                other.SubscriberIdleTime = 5
                other.Update()
                Member(Of ToolStripMenuItem)(f, "tsiReread").PerformClick()

                Assert.Equal(5, ExchangeConfig.Instance.SubscriberIdleTime)
                Dim button As ToolStripButton = Member(Of ToolStripButton)(f, "tsiStartTimer")
                Dim until As Date = Now.AddSeconds(30)
                ' The button comes back once the worker has restarted; waits up to 30 s.
                Do Until button.Enabled OrElse Now > until
                    Threading.Thread.Sleep(200)
                Loop
                Assert.True(button.Enabled)
            End Using
        Finally
            answer.Dispose()
            ' Restores the 1-minute baseline for later tests.
            ExchangeConfig.Instance.SubscriberIdleTime = 1
            ExchangeConfig.Instance.Update()
        End Try
    End Sub

    <Fact>
    Public Sub ClearLog_EmptiesTheProgressList()
        Using f As New frmMain
            Dim list As ListBox = Member(Of ListBox)(f, "lstProgress")
            list.Items.Add("Pulling started.")
            ' Clicking Clear Log must empty the form's own progress list.
            Member(Of ToolStripMenuItem)(f, "tsiClearLog").PerformClick()
            Assert.Equal(0, list.Items.Count)
        End Using
    End Sub

End Class
