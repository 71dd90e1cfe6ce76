Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization
Imports Xunit

''' <summary>
''' The database the site that run-tests.sh starts (RALLEZO/run-site.sh, on RALLEZO_PORT) is
''' pointed at: RALLEZO_DB on the SQL Server stand-in, installed here by DrariMex's ScriptManager
''' and filled with the rows these tests read.
''' </summary>
Public Class SiteFixture

    ''' <summary>
    ''' The URL ends with a slash, so a service path such as "Authorization.asmx/Login", with or
    ''' without a query string, is appended to it directly.
    ''' </summary>
    Public ReadOnly BaseUrl As String

    ''' <summary>
    ''' Builds the database once for the test class and shares it: create, base schema, installer
    ''' scripts, then seed rows. The order matters because each step needs the tables made by the
    ''' steps before it.
    ''' </summary>
    Public Sub New()
        Dim port As String = Environment.GetEnvironmentVariable("RALLEZO_PORT")
        If String.IsNullOrEmpty(port) Then Throw New InvalidOperationException("RALLEZO_PORT is not set: run-tests.sh starts the site and sets it")
        BaseUrl = "http://127.0.0.1:" & port & "/"
        ' NewTarget supplies the server, user and password, but its generated database name is
        ' replaced by RALLEZO_DB on the next line.
        Dim target As SqlConnectionStringBuilder = NewTarget("x")
        target.InitialCatalog = Environment.GetEnvironmentVariable("RALLEZO_DB")
        ' CREATE DATABASE is issued against master, and SQL Server rejects it if the name already
        ' exists, so a reused RALLEZO_DB fails here.
        CreateDatabase(target)
        Using cn As New SqlConnection(target.ConnectionString)
            cn.Open()
            DrariMex.Lib.ExecuteSql(cn, DrariMex.Lib.GetMyResourceString("DrariMex.BaseSchema.sql"), False)
        End Using
        ' The installer gets the server, catalog and credentials as separate values, taken from
        ' the same builder used for the direct connections.
        Using installer As New DrariMex.ScriptManager(target.DataSource, target.InitialCatalog, target.UserID, target.Password)
            Dim failed As Boolean = False
            ' The handler only records that InstallationError was raised. After Run returns, the
            ' exception held by the installer is thrown, so the fixture and every test using it
            ' fail.
            AddHandler installer.InstallationError, Sub() failed = True
            installer.Run()
            If failed Then Throw installer.Exception
        End Using

        Using cn As New SqlConnection(target.ConnectionString)
            cn.Open()
            ' The statement ends with SELECT SCOPE_IDENTITY(), so Exec returns the new employee's
            ' identity. The value kept for ANNA becomes the Job Captain of J100 below.
            Dim emp As String = "INSERT INTO tblEmployees ([Employee Code], strPassword, [First Name], Surname, Inactive) VALUES (@p0, @p1, @p2, @p3, @p4); SELECT SCOPE_IDENTITY()"
            ' ANNA/Secret is the account LogIn uses. OLD is inactive, for the rejected-login test.
            ' TOM is the second login in the same session.
            Dim anna As Integer = Exec(cn, emp, "ANNA", "Secret", "Anna", "Baker", False)
            Exec(cn, emp, "OLD", "old", "Oscar", "Lind", True)
            Exec(cn, emp, "TOM", "tom", "Tom", "Yates", False)
            ' Amounts hidden, brief timesheet off: the job's timesheet lines come back masked.
            Exec(cn, "INSERT INTO zstblSetup (AllowDisbursements, CBCodeLimitWorkType, JobsLimitedToAssigned, HideTSAmounts, BriefTimesheet, TsUpdateTaskActQty, TaskRestrictTs) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
                 True, True, False, True, False, True, False)
            ' The Relationship and ClientType values match the lookup rows seeded below. Only C100
            ' is a "Customer", so the relation filter expects one client.
            Dim client As String = "INSERT INTO tblClients ([Client Code], [Company Name], IsCompany, Relationship, ClientType, Phone, OfficeAddress) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)"
            Exec(cn, client, "C100", "Harbour Traders", True, "Customer", "Retail", "02 5550 1000", "1 Quay St")
            Exec(cn, client, "C200", "Hill Farms", False, "Supplier", "Rural", "03 5550 2000", "9 Ridge Rd")
            ' ClientId takes the client code "C100", not a number. Both contacts belong to C100,
            ' which is why the contact list expects a count of 2.
            Dim contact As String = "INSERT INTO tblContacts (ClientId, IsMainContact, Salutation, GivenName, Surname, Email) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)"
            Exec(cn, contact, "C100", True, "Mr", "Sam", "Ship", "sam@harbour.test")
            Exec(cn, contact, "C100", False, "Ms", "Ivy", "Dock", "ivy@harbour.test")
            ' InvAmnt 1000 less Receipts 250 gives the "$750.00" that InvoiceGetList expects in
            ' column b.
            Exec(cn, "INSERT INTO tblInvoices (InvoiceRef, ClientCode, InvDate, InvAmnt, Receipts, ProductivityAmnt) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", "INV-1", "C100", New Date(2024, 1, 10), 1000D, 250D, 900D)
            Exec(cn, "INSERT INTO tlkpCBCodes (CBCode, CBDesc) VALUES (@p0, @p1)", "CB1", "Billable")
            Dim wt As String = "INSERT INTO tlkpWorkTypes ([Work Type Code], [Work Type Description], WorkTypeLongDesc, CBCode) VALUES (@p0, @p1, @p2, @p3)"
            Exec(cn, wt, "SV", "Survey", "Field survey", "CB1")
            ' OH carries CB2, which has no tlkpCBCodes row. With CBCodeLimitWorkType on, a
            ' work-type list filtered on CB1 therefore returns SV alone.
            Exec(cn, wt, "OH", "Office", DBNull.Value, "CB2")
            Exec(cn, "INSERT INTO tlkpTaskTypes (TaskCode, TaskDesc) VALUES (@p0, @p1)", "FLD", "Field work")
            Exec(cn, "INSERT INTO tlkpRegisterTypes (RegisterType) VALUES (@p0)", "Letter")
            Exec(cn, "INSERT INTO tlkpDiaryStatus (Status, [Status Description]) VALUES (@p0, @p1)", "O", "Open")
            Exec(cn, "INSERT INTO tlkpPayTypes (PayTypeCode, PayTypeExportCode, PayTypeDesc, [Current], Sort) VALUES (@p0, @p1, @p2, @p3, @p4)", "ORD", "ORD-01", "Ordinary", True, 1)
            Exec(cn, "INSERT INTO tblEquipment (EquipCode, EquipDesc) VALUES (@p0, @p1)", "GPS1", "GPS rover")
            Exec(cn, "INSERT INTO tlkpClientRelations (Description, Sort, [Current]) VALUES (@p0, @p1, @p2)", "Customer", CShort(1), True)
            Exec(cn, "INSERT INTO tlkpClientTypes (Description, Sort, [Current]) VALUES (@p0, @p1, @p2)", "Retail", CShort(1), True)
            ' This is the only field attribute row, so FieldAttributes expects a single row and
            ' the list handler expects UserField1.
            Exec(cn, "INSERT INTO zstblFieldAttributes (FieldName, Attribute) VALUES (@p0, @p1)", "UserField1", "Visible")
            Dim job As String = "INSERT INTO tblJobs ([Job Number], Client, JobType, txtJobName, [Job Description], [Work Status], [Job Date], [Job Captain], QoutedAmnt, DefCBCode, UseCBCode, DefaultWorkType, strJobState, TaskRequired) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13)"
            ' J100 has captain ANNA, quote 1500, TaskRequired 1 and date 5 March 2024. The tests
            ' expect "Anna Baker", "$1,500.00" and a day-first "5/3/2024" for it. J200 leaves the
            ' captain, default work type and state NULL through DBNull.Value.
            Exec(cn, job, "J100", "C100", "Survey", "Quay boundary", "Boundary survey", "Active", New Date(2024, 3, 5), anna, 1500D, "CB1", True, "SV", "NSW", 1)
            Exec(cn, job, "J200", "C200", "Set-out", "Ridge fence", "Fence set-out", "Quoted", New Date(2024, 5, 1), DBNull.Value, 800D, "CB1", False, DBNull.Value, DBNull.Value, 0)
            Dim task As String = "INSERT INTO tblJobsNotes ([Job Number], TaskCode, strTaskName, EmpCode) VALUES (@p0, @p1, @p2, @p3)"
            ' The task name holds HTML tags, and the list test expects "Set out lot 4" without
            ' them. T1 belongs to ANNA and T2 to TOM, so the J100 task list's first row follows
            ' whoever is logged in.
            Exec(cn, task, "J100", "T1", "<b>Set out</b> lot 4", "ANNA")
            Exec(cn, task, "J100", "T2", "Plan", "TOM")
            ' This is one line of 7.5 hours charged at 90, a charge of 675. Because HideTSAmounts
            ' is on, the test expects quantity "7.50" but charge "$0.00".
            Exec(cn, "INSERT INTO tblTimesheets ([Employee Code], [Date], [Job Number], [Work Type], [Work Description], [Hours Worked], txtUnit, CBCode, TaskCode, [Cost Rate], Cost, [Charge Rate], Charge) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)",
                 "ANNA", New Date(2024, 3, 6), "J100", "SV", "Pegs", 7.5F, "HRS", "CB1", "T1", 40D, 300D, 90D, 675D)
            ' The register entry is dated 7 March 2024, which the register list shows as
            ' "7/3/2024".
            Exec(cn, "INSERT INTO tblRegister (strRegisterType, dteRegisterDate, strFrom, strJobReference, strClientCode, strRe) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                 "Letter", New Date(2024, 3, 7), "Council", "J100", "C100", "Boundary letter")
        End Using
    End Sub

    Private Shared Function Exec(ByVal cn As SqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using cm As SqlCommand = cn.CreateCommand()
            cm.CommandText = sql
            For i As Integer = 0 To values.Length - 1
                cm.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim result As Object = cm.ExecuteScalar()
            ' SCOPE_IDENTITY() comes back as a decimal, which Convert.ToInt32 turns into the
            ' Integer that callers use as a key.
            Return If(result Is Nothing OrElse result Is DBNull.Value, 0, Convert.ToInt32(result))
        End Using
    End Function

End Class

''' <summary>
''' Each service method of the site as a browser calls it: a form-encoded POST with every
''' parameter, the session and login cookies kept in a cookie jar.
''' </summary>
Public Class ServiceTests
    Implements IClassFixture(Of SiteFixture)

    Private ReadOnly mSite As SiteFixture
    ''' <summary>
    ''' xUnit makes a new ServiceTests instance for each test, so every test starts with an empty
    ''' jar, that is, logged out.
    ''' </summary>
    Private mJar As New CookieContainer
    ''' <summary>
    ''' This holds the HTTP status of the most recent Post and is overwritten by each call.
    ''' </summary>
    Private mStatus As Integer

    Public Sub New(ByVal site As SiteFixture)
        mSite = site
    End Sub

    ''' <summary>Posts the fields ("name", value, ...) and returns the JSON reply; the status lands in mStatus.</summary>
    Private Function Post(ByVal method As String, ByVal ParamArray fields() As String) As Dictionary(Of String, Object)
        ' Fields come in name/value pairs, so an odd count would index past the end. Only values
        ' are escaped, and ("type", "Job") becomes "type=Job".
        Dim body As New StringBuilder
        For i As Integer = 0 To fields.Length - 1 Step 2
            body.Append(If(i = 0, "", "&")).Append(fields(i)).Append("=").Append(Uri.EscapeDataString(fields(i + 1)))
        Next
        Dim request As HttpWebRequest = CType(WebRequest.Create(mSite.BaseUrl & method), HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        ' The shared jar carries the session cookies set by Login into each later Post of the same
        ' test.
        request.CookieContainer = mJar
        request.Timeout = 120000
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body.ToString())
        Using s As Stream = request.GetRequestStream()
            s.Write(bytes, 0, bytes.Length)
        End Using
        Dim response As HttpWebResponse
        ' HttpWebRequest throws WebException for non-success codes. The filter takes the error
        ' response so that 408 replies still yield a status and a JSON body. Failures with no
        ' response at all propagate.
        Try
            response = CType(request.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            response = CType(ex.Response, HttpWebResponse)
        End Try
        mStatus = CInt(response.StatusCode)
        Using reader As New StreamReader(response.GetResponseStream())
            ' Every reply must be a JSON object. JavaScriptSerializer gives nested objects as
            ' Dictionary(Of String, Object), arrays as ArrayList and small whole numbers as
            ' Integer, which is what Rows and the Assert.Equal(2, …) checks rely on.
            Return New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(reader.ReadToEnd())
        End Using
    End Function

    Private Function LogIn() As Dictionary(Of String, Object)
        ' The user name is sent in lower case although the row holds "ANNA", and the login test
        ' still expects CurrEmpCode "ANNA".
        Return Post("Authorization.asmx/Login", "username", "anna", "password", "Secret")
    End Function

    Private Shared Function Rows(ByVal reply As Dictionary(Of String, Object)) As Object()
        ' This throws if the reply has no "data" key or if that value is not an array.
        Return CType(reply("data"), ArrayList).ToArray()
    End Function

    Private Shared Function Row(ByVal reply As Dictionary(Of String, Object), ByVal index As Integer) As Dictionary(Of String, Object)
        Return CType(Rows(reply)(index), Dictionary(Of String, Object))
    End Function

    <Fact>
    Public Sub LoginValidatesAndSendsTheAppControls()
        Dim reply As Dictionary(Of String, Object) = LogIn()
        Assert.Equal(True, reply("validated"))
        Dim apps As Dictionary(Of String, Object) = CType(reply("appcontrols"), Dictionary(Of String, Object))
        Assert.Equal("ANNA", apps("CurrEmpCode"))
        Assert.Equal(True, apps("HideTSAmounts"))
        Assert.Equal(True, apps("TsUpdTaskActQty"))
        Assert.Equal("j/n/Y", apps("ShortDate"))
        ' A second login in the same session starts from the new user's settings.
        reply = Post("Authorization.asmx/Login", "username", "tom", "password", "tom")
        Assert.Equal("TOM", CType(reply("appcontrols"), Dictionary(Of String, Object))("CurrEmpCode"))
        ' After switching to TOM, the first J100 task row is TOM's (T2), not ANNA's.
        Assert.Equal("TOM", Row(Post("ListHandler.asmx/GetList?JobNum=J100", "type", "TaskCode"), 0)("m"))
    End Sub

    <Fact>
    Public Sub FailedLoginsGiveTheReasonAndLeaveTheCallerLoggedOut()
        LogIn()
        Dim reply As Dictionary(Of String, Object) = Post("Authorization.asmx/Login", "username", "ANNA", "password", "wrong")
        Assert.Equal(False, reply("validated"))
        Assert.Equal("Password is invalid", reply("msg"))
        ' Even after a successful login, a failed one leaves the session without a user, so this
        ' data call gets 408.
        Post("Client.asmx/Form", "clientId", "C100", "action", "")
        Assert.Equal(408, mStatus)
        reply = Post("Authorization.asmx/Login", "username", "OLD", "password", "old")
        Assert.Equal("Can't login. User is in-active.", reply("msg"))
    End Sub

    <Fact>
    Public Sub DataCallsWithoutLoginAnswer408()
        ' No LogIn comes first, and the jar is fresh, so no session exists.
        Dim reply As Dictionary(Of String, Object) = Post("ListHandler.asmx/GetList", "type", "Job")
        Assert.Equal(408, mStatus)
        Assert.Equal(True, reply("expired"))
        Assert.Equal("Session Timeout", reply("msg"))
    End Sub

    <Fact>
    Public Sub LogOutEndsTheSession()
        LogIn()
        Assert.Equal(True, Post("Authorization.asmx/LogOut")("success"))
        ' The Invoice form is the probe: after LogOut it must get 408 like any call without a
        ' login.
        Post("Invoice.asmx/Form", "clientId", "C100", "action", "")
        Assert.Equal(408, mStatus)
    End Sub

    <Fact>
    Public Sub Lolz()
        Assert.Equal(True, Post("Authorization.asmx/lolz")("success"))
    End Sub

    <Fact>
    Public Sub TimeCheckCorrectsTypedTimes()
        ' TimeCheck needs no login. A typed "9am" comes back normalised as "9:00 AM", and "zz" is
        ' rejected.
        Dim reply As Dictionary(Of String, Object) = Post("Authorization.asmx/TimeCheck", "field", "start", "value", "9am")
        Assert.Equal(True, reply("valid"))
        Assert.Equal("9:00 AM", reply("value"))
        Assert.Equal(False, Post("Authorization.asmx/TimeCheck", "field", "start", "value", "zz")("valid"))
    End Sub

    <Fact>
    Public Sub FieldAttributesListsTheFields()
        Dim reply As Dictionary(Of String, Object) = Post("Authorization.asmx/FieldAttributes")
        Assert.Single(Rows(reply))
    End Sub

    <Fact>
    Public Sub ClientGetListFiltersSortsAndPages()
        LogIn()
        ' Every filter field is sent, blank meaning no filter. The count is the total number of
        ' matches (2), while the rows hold only the one-row page. Sorting by n descending puts
        ' "Hill Farms" before "Harbour Traders".
        Dim reply As Dictionary(Of String, Object) = Post("Client.asmx/GetList?sort=n&dir=desc&limit=1&start=0", "ccode", "", "name", "", "relation", "", "type", "", "address", "", "suburb", "", "zip", "", "state", "", "country", "", "contact", "")
        Assert.Equal(2, reply("count"))
        Assert.Equal("Hill Farms", Row(reply, 0)("n"))
        reply = Post("Client.asmx/GetList", "ccode", "", "name", "", "relation", "Customer", "type", "", "address", "", "suburb", "", "zip", "", "state", "", "country", "", "contact", "")
        Assert.Equal(1, reply("count"))
        Assert.Equal("C100", Row(reply, 0)("i"))
    End Sub

    <Fact>
    Public Sub ClientForm()
        LogIn()
        Dim reply As Dictionary(Of String, Object) = Post("Client.asmx/Form", "clientId", "C100", "action", "")
        Assert.Equal("Harbour Traders", CType(reply("data"), Dictionary(Of String, Object))("dname"))
    End Sub

    <Fact>
    Public Sub ContactGetList()
        LogIn()
        Dim reply As Dictionary(Of String, Object) = Post("Contact.asmx/GetList", "gname", "", "sname", "", "fname", "", "tcontact", "", "email", "", "clientId", "C100")
        Assert.Equal(2, reply("count"))
        Assert.Equal("Dock", Row(reply, 0)("s"))
        ' The name filter takes a "%" pattern, and the clientId is blank here. Hill Farms has no
        ' contacts, so the count is 0.
        Assert.Equal(0, Post("Contact.asmx/GetList", "gname", "", "sname", "", "fname", "Hill%", "tcontact", "", "email", "", "clientId", "")("count"))
    End Sub

    <Fact>
    Public Sub ContactForm()
        LogIn()
        ' The contact id is read from the list because the database assigns it at insert.
        Dim id As Object = Row(Post("Contact.asmx/GetList", "gname", "Sam", "sname", "", "fname", "", "tcontact", "", "email", "", "clientId", "C100"), 0)("i")
        Dim reply As Dictionary(Of String, Object) = Post("Contact.asmx/Form", "contactId", CStr(id), "action", "")
        Assert.Equal("sam@harbour.test", CType(reply("data"), Dictionary(Of String, Object))("ctsemail"))
    End Sub

    <Fact>
    Public Sub InvoiceGetList()
        LogIn()
        Dim reply As Dictionary(Of String, Object) = Post("Invoice.asmx/GetList", "ccode", "C100")
        Assert.Equal(1, reply("count"))
        Assert.Equal("$750.00", Row(reply, 0)("b"))
    End Sub

    <Fact>
    Public Sub InvoiceForm()
        LogIn()
        Assert.Equal("C200", CType(Post("Invoice.asmx/Form", "clientId", "C200", "action", "")("data"), Dictionary(Of String, Object))("dcode"))
    End Sub

    <Fact>
    Public Sub JobGetListTakesJsonCriteria()
        LogIn()
        ' All criteria travel as one JSON string in a single form field. "Harb%" matches only
        ' Harbour Traders, and the day-first "1/3/2024" (1 March) lets J100's 5 March date
        ' through.
        Dim reply As Dictionary(Of String, Object) = Post("JobService.asmx/GetList", "criteria", "{""jsclient"":""Harb%"",""fromjobdate"":""1/3/2024""}")
        Assert.Equal(1, reply("count"))
        Assert.Equal("J100", Row(reply, 0)("i"))
        Assert.Equal("5/3/2024", Row(reply, 0)("jd"))
    End Sub

    <Fact>
    Public Sub JobForm()
        LogIn()
        Dim data As Dictionary(Of String, Object) = CType(Post("JobService.asmx/Form", "jobNo", "J100", "action", "")("data"), Dictionary(Of String, Object))
        ' The code and company name are joined by three spaces.
        Assert.Equal("C100   Harbour Traders", data("jobclient"))
        Assert.Equal("Anna Baker", data("jobprojmgr"))
        Assert.Equal("$1,500.00", data("jobquote"))
        Assert.Equal(1, data("chkTaskRequired"))
    End Sub

    <Fact>
    Public Sub JobTimesheetLinesAreMaskedWhenAmountsAreHidden()
        LogIn()
        Dim reply As Dictionary(Of String, Object) = Post("JobService.asmx/GetJobTsList", "jobNumber", "J100")
        Assert.Equal(1, reply("count"))
        Assert.Equal("7.50", Row(reply, 0)("q"))
        Assert.Equal("$0.00", Row(reply, 0)("cg"))
        Assert.Equal("$0.00", reply("tcharge"))
    End Sub

    <Fact>
    Public Sub JobRegisterList()
        LogIn()
        Dim reply As Dictionary(Of String, Object) = Post("JobService.asmx/GetJobRegList", "jobNumber", "J100")
        Assert.Equal("Boundary letter", Row(reply, 0)("s"))
        Assert.Equal("7/3/2024", Row(reply, 0)("d"))
    End Sub

    <Fact>
    Public Sub ListHandlerServesEveryList()
        LogIn()
        Dim expected As New Dictionary(Of String, String) From {
            {"Recipient", "Ivy Dock"}, {"Job", "J100"}, {"RegJob", "J100"}, {"EquipCode", "GPS1"}, {"PayType", "ORD"},
            {"CBCode", "CB1"}, {"WorkType", "SV"}, {"TaskType", "FLD"}, {"TaskCode", "T1"}, {"Relation", "Customer"},
            {"BusinessType", "Retail"}, {"Client", "C100"}, {"RegisterType", "Letter"}, {"EntryBy", "ANNA"},
            {"RegStatus", "Open"}, {"FieldAttributes", "UserField1"}}
        For Each pair As KeyValuePair(Of String, String) In expected
            ' The query string supplies the ClientId, CBCode and JobNum that the filtered lists
            ' need, and the same values are sent for every type.
            Dim reply As Dictionary(Of String, Object) = Post("ListHandler.asmx/GetList?ClientId=C100&CBCode=CB1&JobNum=J100", "type", pair.Key)
            ' Assert.True with a message is used so that a failure names the list type and shows
            ' the whole reply.
            Assert.True(pair.Value = CStr(Row(reply, 0)("i")), pair.Key & ": " & New JavaScriptSerializer().Serialize(reply))
        Next
        ' Work types of the code CB1 only (CBCodeLimitWorkType); the tasks of J100 assigned to ANNA (TaskRequired 1).
        Assert.Equal(1, Post("ListHandler.asmx/GetList?CBCode=CB1", "type", "WorkType")("count"))
        Dim task As Dictionary(Of String, Object) = Row(Post("ListHandler.asmx/GetList?JobNum=J100", "type", "TaskCode"), 0)
        Assert.Equal("ANNA", task("m"))
        ' The HTML tags seeded in the task name are stripped in the reply.
        Assert.Equal("Set out lot 4", task("n"))
    End Sub

End Class
