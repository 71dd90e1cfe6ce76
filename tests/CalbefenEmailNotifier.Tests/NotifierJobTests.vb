Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' The notifier's jobs through its MainForm (see Notifier), on a database of the SQL Server stand-in and an SMTP
''' server of the test's own. MainForm reads its settings from Application.ExecutablePath &amp; ".config",
''' so the process's executable path is set to a folder of the test's own first.
''' </summary>
Public Class NotifierJobTests
    Implements IDisposable

    ''' <summary>
    ''' The Mono runtime's own function, reached through "__Internal" in the running process. Start
    ''' calls it to set the process's main arguments, so the executable path it reports lies in this
    ''' test's folder.
    ''' </summary>
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv() As String) As Integer
    End Function

    Private ReadOnly mDb As SqlConnectionStringBuilder = NewDatabase("Notifier")
    Private ReadOnly mCn As New SqlConnection(mDb.ConnectionString)
    Private ReadOnly mSmtp As New SmtpSink
    ''' <summary>
    ''' These 8 hex characters make the folder, the employee addresses and the AppDomain name unique
    ''' to this test instance.
    ''' </summary>
    Private ReadOnly mToken As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    ''' <summary>
    ''' The folder is created as the field is set and deleted with everything in it by Dispose. The
    ''' file name is the executable path Start sets plus ".config".
    ''' </summary>
    Private ReadOnly mConfig As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "notifier" & mToken)).FullName, "CalbefenEmailNotifier.exe.config")
    Private mDomain As AppDomain
    Private N As Notifier

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own database, SMTP sink and
    ''' folder.
    ''' </summary>
    Public Sub New()
        mCn.Open()
        For Each script As String In {"BaseSchema.sql", "zstblSetup.sql", "tblJobs.sql", "tblJobsNotes.sql"}
            DrariMex.Lib.ExecuteSql(mCn, DrariMex.Lib.GetMyResourceString("DrariMex." & script), False)
        Next
        ' NotifyDays 127 has all seven day bits set, so every day reminds. The SMTP user and
        ' password are stored base64; the tests expect the sink to see them decoded. UseLocalSmtp,
        ' NotifySmtpUseSSL, UseSimpleNotify and IsExchange start at 0 and single tests turn them
        ' on.
        Sql("INSERT INTO zstblSetup (strCompanyEMail, EnableNotify, EnableMsgCollapse, UseLocalSmtp, NotifyTime, NotifyDays, NotifySubj, NotifySmtpServer, NotifySmtpPort, " &
            "NotifySmtpUseSSL, NotifySmtpAuth, NotifySmtpUser, NotifySmtpPass, UseSimpleNotify, txtDisipline, IsExchange) " &
            "VALUES ('office@example.com', 1, 0, 0, @p0, 127, 'Register reminders', '127.0.0.1', @p1, 0, 1, @p2, @p3, 0, 'Survey', 0)",
            Now, mSmtp.Port, B64("notifier@example.com"), B64("s3cret"))
        Sql("INSERT INTO tlkpDiaryStatus (Status, [Status Description], Notify) VALUES ('Open', 'Awaiting', 1), ('Done', 'Finished', 0)")
        For Each emp As String In {"ANN", "BOB", "CAT"}
            ' ANN, BOB and CAT get unique, well-formed addresses and the role 'Member'. DAN gets
            ' an address the tests expect to be logged as invalid.
            Sql("INSERT INTO tblEmployees ([Employee Code], strEmployeeEMail, strGroupRole) VALUES (@p0, @p1, 'Member')", emp, Mail(emp))
        Next
        Sql("INSERT INTO tblEmployees ([Employee Code], strEmployeeEMail) VALUES ('DAN', @p0)", "dan." & mToken & "@nowhere")
        Sql("INSERT INTO tblClients ([Client Code], [Company Name]) VALUES ('C1', 'Acme Pty')")
        Sql("INSERT INTO tblJobs ([Job Number], txtJobName, [Work Status], Client, [Street Name], Locality) VALUES ('J100', 'Boundary survey', 'Active', 'C1', 'High St', 'Springfield')")
        ' This renames txtJobReference to "Survey No" for the discipline 'Survey', the same as
        ' zstblSetup.txtDisipline. The reminder test expects that label in the body.
        Sql("INSERT INTO zstblCustomFields (strDisipline, strFieldName, strNewFieldName) VALUES ('Survey', 'txtJobReference', 'Survey No')")
    End Sub

    ''' <summary>The program's shipped config, pointed at the test's database and SMTP server, then its start.</summary>
    Private Sub Start(ByVal configured As Boolean)
        ' This must come before the form is created. The one argument is mConfig without
        ' ".config", so the executable path plus ".config" names mConfig.
        mono_runtime_set_main_args(1, {Path.ChangeExtension(mConfig, Nothing)})
        Dim ds As New DataSet
        ' The shipped config is loaded as a DataSet. In its second table, row 0 column 1 takes the
        ' base64 connection string, and row 1 column 4 is the value the tests read back as "1"
        ' once settings are saved.
        ds.ReadXml(GetType(CalbefenEmailNotifier.MainForm).Assembly.Location & ".config")
        ds.Tables(1).Rows(0)(1) = B64(mDb.ConnectionString)
        ds.Tables(1).Rows(1)(4) = If(configured, "1", "0")
        ds.WriteXml(mConfig)
        ' The new AppDomain reads mConfig as its configuration file and loads assemblies from the
        ' test's own folder.
        mDomain = AppDomain.CreateDomain("notifier" & mToken, Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = mConfig})
        ' Notifier is built inside the new domain; N is a proxy to it, so each call on N runs the
        ' form in that domain.
        N = CType(mDomain.CreateInstanceAndUnwrap(GetType(Notifier).Assembly.FullName, GetType(Notifier).FullName), Notifier)
        N.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The domain exists only if Start ran. Unloading it drops the form and its timers before
        ' the sink and connection close.
        If mDomain IsNot Nothing Then AppDomain.Unload(mDomain)
        mSmtp.Dispose()
        mCn.Dispose()
        ' The folder is deleted with everything in it, including any store.xml or notify.log a
        ' test wrote.
        Directory.Delete(Path.GetDirectoryName(mConfig), True)
    End Sub

    Private Function Sql(ByVal text As String, ParamArray values() As Object) As Object
        Using cm As New SqlCommand(text, mCn)
            For i As Integer = 0 To values.Length - 1
                cm.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            Return cm.ExecuteScalar()
        End Using
    End Function

    Private Sub AddRegister(ByVal notify As String, ByVal status As String, ByVal due As Date, ByVal leadDays As Object, ByVal re As String)
        ' Every item points at job J100 and client C1, so reminder bodies can show the job's name
        ' and the custom field.
        Sql("INSERT INTO tblRegister (EmpNotify, strRegisterStatus, dteRegisterDate, RmndDueDay, strJobReference, strClientCode, strRegisterType, strRe, Details) " &
            "VALUES (@p0, @p1, @p2, @p3, 'J100', 'C1', 'Letter', @p4, 'Notes on the item')", notify, status, due, leadDays, re)
    End Sub

    Private Sub QueueMail(ByVal address As String)
        ' The message has a CRLF between its two lines; the tests expect it to arrive as "<br>".
        Sql("INSERT INTO tblEmailItem (EmailAddr, Subject, Message, DateCreated) VALUES (@p0, 'Job J100 approved', @p1, @p2)", address, "Line one" & vbCrLf & "Line two", Now)
    End Sub

    ''' <summary>A tick of the notifier's timer in the minute zstblSetup's NotifyTime names.</summary>
    Private Sub RunNotifyTimer()
        ' Near a minute's end, the code waits into the next minute, so the NotifyTime set below
        ' and the tick fall in the same minute. At 57 s it sleeps (61 - 57) * 1000 = 4000 ms and
        ' resumes at about 1 s past.
        If Now.Second >= 55 Then Threading.Thread.Sleep((61 - Now.Second) * 1000)
        Sql("UPDATE zstblSetup SET NotifyTime = @p0", Now)
        ' TimeHandler is reset before every tick, so repeated ticks in one test start from the
        ' same value.
        N.Field("TimeHandler") = Date.MinValue
        ' The handler is called directly with Nothing for both sender and event args.
        N.Call("TimerNotify_Elapsed", Nothing, Nothing)
    End Sub

    Private Function Mail(ByVal emp As String) As String
        Return emp.ToLowerInvariant() & "." & mToken & "@example.com"
    End Function

    Private Function Body(ByVal emp As String) As String
        ' Fails unless exactly one message went to that employee's address.
        Return Assert.Single(mSmtp.MailsTo(Mail(emp))).Body
    End Function

    Private Shared Function B64(ByVal text As String) As String
        ' Encodes with ASCII, the same encoding the connection-string check decodes with.
        Return Convert.ToBase64String(Encoding.ASCII.GetBytes(text))
    End Function

    Private Function Setting(ByVal row As Integer, ByVal column As Integer) As String
        Dim ds As New DataSet
        ds.ReadXml(mConfig)
        ' Reads the config back from disk, as the form last wrote it, using the same table layout
        ' as Start.
        Return CStr(ds.Tables(1).Rows(row)(column))
    End Function

    Private Shared Function LogText() As String
        ' The log is taken from the user-level TEMP variable plus a backslash path. A missing file
        ' gives "", so the asserts fail instead of throwing.
        Dim log As String = Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User) & "\LatiEmailNotify.log"
        Return If(File.Exists(log), File.ReadAllText(log), "")
    End Function

    <Fact>
    Public Sub SaveSettings_TestsTheConnection_WritesTheConfig_StartsTheTimers_AndHidesToTheTray()
        Start(False)
        ' The first try names a database that does not exist. The test expects an error box, the
        ' flag at row 1 column 4 to stay "0", and the notify timer to stay off.
        N.SetText("txtServer", mDb.DataSource)
        N.SetText("txtDatabase", "NoSuchDb" & mToken)
        N.SetText("txtUN", "sa")
        N.SetText("txtPW", "pw")
        N.Call("btnStart_Click", Nothing, Nothing)
        Assert.Contains("Calbefen Email Notifier Error Message", N.Boxes)
        Assert.Equal("0", Setting(1, 4))
        Assert.False(N.TimerEnabled("TimerNotify"))

        N.SetText("txtDatabase", mDb.InitialCatalog)
        N.Call("btnStart_Click", Nothing, Nothing)
        Dim saved As String = Encoding.ASCII.GetString(Convert.FromBase64String(Setting(0, 1)))
        ' The saved string is built from the four text boxes in this order, then stored base64 at
        ' row 0 column 1.
        Assert.Equal(String.Format("Data Source={0};Initial Catalog={1};User ID=sa;Password=pw", mDb.DataSource, mDb.InitialCatalog), saved)
        Assert.Equal("1", Setting(1, 4))
        Assert.Equal("1", Setting(2, 4))
        Assert.True(N.TimerEnabled("TimerNotify") AndAlso N.TimerEnabled("SchedTimer") AndAlso N.TimerEnabled("WorkflowTimer"))
        Assert.False(N.Visible)
        Assert.Contains("Database =NoSuchDb" & mToken & ", Config=" & mConfig, LogText())
        Assert.Contains("Connection String was configured", LogText())
    End Sub

    <Fact>
    Public Sub Tray_ShowsAndHidesTheWindow_AndCloseEndsTheNotifier()
        ' With the configured flag "1", the form is expected to start hidden in the tray.
        Start(True)
        Assert.False(N.Visible)
        N.Call("NotifyIcon1_MouseDoubleClick", Nothing, Nothing)
        Assert.True(N.Visible)
        N.Call("btnCancel_Click", Nothing, Nothing)
        Assert.False(N.Visible)
        N.Call("btnClose_Click", Nothing, Nothing)
        Assert.True(N.IsDisposed)
        ' Closing is expected to write "0" to row 2 column 4, which was "1" after a successful
        ' save.
        Assert.Equal("0", Setting(2, 4))
    End Sub

    <Fact>
    Public Sub Reminders_AreMailedPerEmployee_AtTheConfiguredTime_BySmtpWithTheSetupsServerAndCredentials()
        ' ANN is overdue, BOB's item is five days out, and DAN's item is overdue but his address
        ' is malformed.
        AddRegister("ANN", "Open", Now.AddDays(-1), Nothing, "Lodge the plan")
        AddRegister("BOB", "Open", Now.AddDays(5), Nothing, "Not due yet")
        AddRegister("DAN", "Open", Now.AddDays(-1), Nothing, "For a bad address")
        Start(True)
        RunNotifyTimer()
        Dim sent As SmtpSink.Mail = Assert.Single(mSmtp.Mails())
        ' DAN is skipped with an "Invalid email" log line, so only ANN is mailed, in one message.
        Assert.Equal({Mail("ANN")}, sent.To)
        ' From and the AUTH user are both the decoded setup user; the password is decoded too.
        Assert.Equal({"notifier@example.com", "notifier@example.com", "s3cret"}, {sent.From, sent.User, sent.Password})
        ' The subject is NotifySubj, " - " and today's date as yyyy.MM.dd.
        Assert.Contains("Subject: Register reminders - " & Now.ToString("yyyy.MM.dd"), sent.Data)
        For Each text As String In {"Survey No", "J100", "Boundary survey", "Lodge the plan", "Notes on the item"}
            Assert.Contains(text, sent.Body)
        Next
        Assert.Contains("Invalid email (dan." & mToken & "@nowhere) DAN", LogText())
        Assert.Contains("Email sent to " & Mail("ANN"), LogText())
        ' The run ended as done (a bad address last in the list does not fail it), so tomorrow reminds again.
        Assert.Equal(0, CType(N.Field("dtNotified"), DataTable).Rows.Count)
    End Sub

    <Fact>
    Public Sub GroupReminders_AreMailedToEachMemberOfTheGroup()
        Sql("INSERT INTO tblNotifyGroups (GroupCode) VALUES ('SURVEY')")
        ' The role does not notify when none accepted. BOB and CAT belong to the SURVEY group, and
        ' the item is assigned to that group code instead of an employee.
        Sql("INSERT INTO tblNotifyGroupsRole (strGroupRole, bolNotifyIfNoneAccepted) VALUES ('Member', 0)")
        Sql("INSERT INTO tblEmployeesGroups (EmpCode, GroupCode, strGroupRole) VALUES ('BOB', 'SURVEY', 'Member'), ('CAT', 'SURVEY', 'Member')")
        AddRegister("SURVEY", "Open", Now.AddDays(-1), Nothing, "Group item")
        Start(True)
        RunNotifyTimer()

        Assert.Contains("Group item", Body("BOB"))
        Assert.Contains("Group item", Body("CAT"))
        ' ANN has the role 'Member' too but is not in the group, so she gets nothing.
        Assert.Empty(mSmtp.MailsTo(Mail("ANN")))
    End Sub

    <Fact>
    Public Sub DayMask_RemindsOnlyOnTheDaysSet()
        AddRegister("ANN", "Open", Now.AddDays(-1), Nothing, "Lodge the plan")
        ' Bit 0 is Monday and bit 6 is Sunday: for Sunday (0), (0 + 6) Mod 7 = 6 gives 64; for
        ' Monday (1), 0 gives 1. Then 127 - today clears only today's bit.
        Dim today As Integer = 1 << ((Now.DayOfWeek + 6) Mod 7)
        Sql("UPDATE zstblSetup SET NotifyDays = @p0", 127 - today)
        Start(True)
        RunNotifyTimer()
        Assert.Empty(mSmtp.Mails())
        Assert.Contains("No notification set for " & Now.DayOfWeek.ToString(), LogText())

        ' Now only today's bit is set; the second tick runs on the same form instance.
        Sql("UPDATE zstblSetup SET NotifyDays = @p0", today)
        RunNotifyTimer()
        Assert.Contains("Lodge the plan", Body("ANN"))
    End Sub

    <Fact>
    Public Sub RemindOnceOnly_RemindsOnTheReminderDayOnly()
        Sql("INSERT INTO zstblSetupEx (KeyField, KeyValue) VALUES ('Setup.Notify.EmailNotifier.RemindOnceOnly', '1')")
        ' Due in three days with four lead days, this item's reminder day was yesterday. The
        ' second item, due in two days with two lead days, has its reminder day today. With the
        ' flag on, only today's item is expected.
        AddRegister("ANN", "Open", Now.AddDays(3), 4, "Reminded yesterday")
        AddRegister("ANN", "Open", Now.AddDays(2), 2, "Reminder today")
        Start(True)
        RunNotifyTimer()
        Assert.Contains("Reminder today", Body("ANN"))
        Assert.DoesNotContain("Reminded yesterday", Body("ANN"))

        Sql("UPDATE zstblSetupEx SET KeyValue = '0'")
        RunNotifyTimer()
        ' Last() picks the newest message, because MailsTo keeps the order the sink received them.
        Assert.Contains("Reminded yesterday", mSmtp.MailsTo(Mail("ANN")).Last().Body)
    End Sub

    <Fact>
    Public Sub FullNotify_ListsNotifyingStatusesOnly_SimpleNotify_Every()
        AddRegister("ANN", "Open", Now.AddDays(-1), Nothing, "Still open")
        ' 'Done' does not notify, so the first tick is expected to leave this item out. With
        ' UseSimpleNotify on, both items are expected.
        AddRegister("ANN", "Done", Now.AddDays(-1), Nothing, "Already done")
        Start(True)
        RunNotifyTimer()
        Assert.Contains("Still open", Body("ANN"))
        Assert.DoesNotContain("Already done", Body("ANN"))

        Sql("UPDATE zstblSetup SET UseSimpleNotify = 1")
        RunNotifyTimer()
        Dim simple As String = mSmtp.MailsTo(Mail("ANN")).Last().Body
        Assert.Contains("Still open", simple)
        Assert.Contains("Already done", simple)
    End Sub

    <Fact>
    Public Sub CrewSchedules_AreMailedToEachCrewChief()
        Sql("INSERT INTO tblJobsNotes ([Job Number], TaskCode, strTaskName) VALUES ('J100', 'FIELD', 'Field work')")
        ' One row for tomorrow with crew "ANN~BOB", and one for CAT dated a week back. The test
        ' expects a single mail, to ANN only.
        Sql("INSERT INTO tblCrewSchedules (JobNo, TaskNo, SchedDate, EmpCrew, Notes, EstHours, LastUpdated) VALUES ('J100', 1, @p0, 'ANN~BOB', 'Bring the GPS', 6, @p2), " &
            "('J100', 1, @p1, 'CAT', 'Last week', 2, @p2)", Now.Date.AddDays(1), Now.Date.AddDays(-7), Now)
        Start(True)
        N.Call("SchedTimer_Elapsed", Nothing, Nothing)

        Dim sent As SmtpSink.Mail = Assert.Single(mSmtp.Mails())
        Assert.Equal({Mail("ANN")}, sent.To)
        Assert.Contains("Subject: Scheduled Jobs/Tasks", sent.Data)
        For Each text As String In {Now.Date.AddDays(1).ToString("yyyy.MM.dd"), "J100", "Boundary survey", "FIELD", "Acme Pty", "High St", "NOTES: Bring the GPS"}
            Assert.Contains(text, sent.Body)
        Next
        Assert.Contains("Done Crew Schedule email sending", LogText())
    End Sub

    <Fact>
    Public Sub QueuedMails_AreSentAndTheirRowsDeleted_AnInvalidAddressStays()
        QueueMail(Mail("ANN"))
        ' The second address is malformed. The test expects it to be logged and its row to stay,
        ' while ANN's mail is sent.
        QueueMail("nobody" & mToken & "@nowhere")
        Start(True)
        N.Call("WorkflowTimer_Elapsed", Nothing, Nothing)

        Dim sent As SmtpSink.Mail = Assert.Single(mSmtp.Mails())
        Assert.Equal({Mail("ANN")}, sent.To)
        Assert.Contains("Subject: Job J100 approved", sent.Data)
        Assert.Contains("Line one<br>Line two", sent.Body)
        Assert.Equal("nobody" & mToken & "@nowhere", Sql("SELECT EmailAddr FROM tblEmailItem"))
        Assert.Contains("Invalid email (nobody" & mToken & "@nowhere)", LogText())
    End Sub

    <Fact>
    Public Sub QueuedMails_ABusyMailboxThatStaysBusy_KeepsItsMail_AndTheSentOnesAreStillDeleted()
        QueueMail(Mail("ANN"))
        ' The sink answers 450 to this address every time, so its mail is expected to stay queued.
        QueueMail("busy" & mToken & "@example.com")
        Start(True)
        N.Call("WorkflowTimer_Elapsed", Nothing, Nothing)

        Assert.Single(mSmtp.Mails())
        Assert.Equal("busy" & mToken & "@example.com", Sql("SELECT EmailAddr FROM tblEmailItem"))
    End Sub

    <Fact>
    Public Sub FailedSend_SslRefusedByTheServer_KeepsTheQueuedMail_AndLogsTheError()
        ' With SSL on, the client asks for STARTTLS. The sink refuses, so no mail arrives and the
        ' queued row stays.
        Sql("UPDATE zstblSetup SET NotifySmtpUseSSL = 1")
        QueueMail(Mail("ANN"))
        Start(True)
        N.Call("WorkflowTimer_Elapsed", Nothing, Nothing)

        Assert.True(mSmtp.StartTlsAsked)
        Assert.Empty(mSmtp.Mails())
        Assert.Equal(1, Sql("SELECT COUNT(*) FROM tblEmailItem"))
        Assert.Contains("Exception caught in RetryIfBusy()", LogText())
    End Sub

    <Fact>
    Public Sub LocalSmtp_SendsToThisMachinesSmtpServer_FromTheCompanyAddressWithoutCredentials()
        Sql("UPDATE zstblSetup SET UseLocalSmtp = 1")
        QueueMail(Mail("ANN"))
        Start(True)
        ' A second sink bound to loopback port 25 takes the local-SMTP send. The test expects no
        ' AUTH, so User stays Nothing.
        Using local As New SmtpSink(25)
            N.Call("WorkflowTimer_Elapsed", Nothing, Nothing)

            Dim sent As SmtpSink.Mail = Assert.Single(local.Mails())
            Assert.Equal("office@example.com", sent.From)
            Assert.Null(sent.User)
        End Using
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM tblEmailItem"))
    End Sub

    <Fact>
    Public Sub Exchange_SendsTheQueuedMailThroughEws_WhenIsExchange()
        ' Binding to port 0 and stopping at once yields a port number to hand the stub.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Dim stub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/Exchange/bin/Debug/Exchange.exe"))
        Dim store As String = Path.Combine(Path.GetDirectoryName(mConfig), "store.xml")
        ' The server field carries host and port for this mode. The user becomes "notifier", and
        ' the password stays the constructor's, matching the credentials the stub is started with.
        Sql("UPDATE zstblSetup SET IsExchange = 1, NotifySmtpServer = @p0, NotifySmtpUser = @p1", "127.0.0.1:" & port, B64("notifier"))
        QueueMail(Mail("ANN"))
        ' The stub runs under mono with its port, the store file it writes sent messages to, and
        ' user:password.
        Using ews As Process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" notifier:s3cret", stub, port, store)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Try
                ' Reads stub output until a line containing "listening". If the output ends first,
                ' ReadLine returns Nothing and Contains throws.
                While Not ews.StandardOutput.ReadLine().Contains("listening")
                End While
                Start(True)
                N.Call("WorkflowTimer_Elapsed", Nothing, Nothing)
            Finally
                ' Killing in Finally stops the stub even when the notifier call throws.
                ews.Kill()
            End Try
        End Using

        Dim t As XNamespace = "http://schemas.microsoft.com/exchange/services/2006/types"
        ' The stub's store is read back: exactly one message is expected under its Sent element,
        ' in the types namespace.
        Dim sent As XElement = Assert.Single(XDocument.Load(store).Root.Element(t + "Sent").Elements(t + "Message"))
        Assert.Equal("Job J100 approved", sent.Element(t + "Subject").Value)
        Assert.Equal(Mail("ANN"), sent.Element(t + "ToRecipients").Value)
        Assert.Contains("Line one<br>Line two", sent.Element(t + "Body").Value)
        Assert.Empty(mSmtp.Mails())
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM tblEmailItem"))
    End Sub

    <Fact>
    Public Sub ConfigTool_AppAndExchurlSwitches_KeepAValueWithAnEqualsSign()
        File.Copy(GetType(CalbefenEmailNotifier.MainForm).Assembly.Location & ".config", mConfig)
        ' In each switch, the value after the first "=" must stay whole:
        ' "/exchurl:Connectionstring=Data Source=x" gives key Connectionstring and value "Data
        ' Source=x".
        Dim result As String = New CalbefenEmailNotifier.ConfigurationClassv1().RunConfig({"/cfgfile:" & mConfig, "/app:EwsUrl=http://mail/ews?a=1", "/exchurl:Connectionstring=Data Source=x"})
        Assert.Contains("EwsUrl = http://mail/ews?a=1 sucessfully modified", result)
        Assert.Contains("Connectionstring = Data Source=x sucessfully modified", result)
    End Sub

    <Fact>
    Public Sub ErrorLogReader_ListsTheLinesAfterTheLastNumber_PastABlankLine_AndClosesTheLog()
        Dim log As String = Path.Combine(Path.GetDirectoryName(mConfig), "notify.log")
        ' Each numbered line has 31 dashes, then the number and "]". With lstNum "7", the reader
        ' is expected to list the line numbered 8 and the blank line after it.
        File.WriteAllLines(log, {New String("-"c, 31) & "7] old", New String("-"c, 31) & "8] new", ""})
        Dim reader As New CalbefenEmailNotifier.ErrorLogReader With {.LogPath = log, .lstNum = "7"}
        reader.getKey()
        Assert.Equal({New String("-"c, 31) & "8] new", ""}, reader.logsList)
        Assert.True(reader.hasNewError() AndAlso reader.hasItems())
        ' Opening with FileShare.None succeeds only if the reader has closed the log; otherwise it
        ' throws IOException and the test fails.
        File.Open(log, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub

End Class
