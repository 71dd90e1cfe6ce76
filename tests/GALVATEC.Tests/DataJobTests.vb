Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports Csla
Imports GALVATEC.Application
Imports GALVATEC.Security
Imports Xunit

''' <summary>
''' A fresh database in the SQL Server stand-in (port from SQLSERVER_PORT, as run-tests.sh sets it):
''' BaseSchema.sql, then DrariMex's ScriptManager, then the rows these tests read. LatiWeb and
''' SynofenWeb in the test assembly's config are pointed at it.
''' </summary>
Public Class DatabaseFixture

    ''' <summary>
    ''' Keyed by employee code or contact given name, holding the identity values the inserts below
    ''' get back from SCOPE_IDENTITY, so tests can compare ids without assuming what the database
    ''' hands out.
    ''' </summary>
    Public ReadOnly Ids As New Dictionary(Of String, Integer)

    Public Sub New()
        ' The server and database name of this builder are reused for every connection string, the
        ' schema install and the installer below.
        Dim created As SqlConnectionStringBuilder = NewTarget("GalvatecTests")
        Dim server As String = created.DataSource
        Dim database As String = created.InitialCatalog

        ' Opens the test assembly's own config file from disk, so the rewritten connection strings
        ' are saved where the code under test reads them.
        Dim map As New ExeConfigurationFileMap With {.ExeConfigFilename = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile}
        Dim config As Configuration = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None)
        Dim target As SqlConnectionStringBuilder = Nothing
        ' Each connection keeps its own credentials and other keywords; only the server and
        ' catalog are swapped. After the loop, target holds the SynofenWeb builder, and its
        ' credentials are the ones used for installing and seeding.
        For Each name As String In {"LatiWeb", "SynofenWeb"}
            target = New SqlConnectionStringBuilder(config.ConnectionStrings.ConnectionStrings(name).ConnectionString) With {.DataSource = server, .InitialCatalog = database}
            config.ConnectionStrings.ConnectionStrings(name).ConnectionString = target.ConnectionString
        Next
        ' Save writes only the changed sections. RefreshSection drops the cached connectionStrings
        ' section, so ConfigurationManager in this process returns the new values rather than the
        ' ones it loaded at start-up.
        config.Save(ConfigurationSaveMode.Modified)
        ConfigurationManager.RefreshSection("connectionStrings")
        ' The database must exist before the connections below open it; rewriting the config does
        ' not need it.
        CreateDatabase(created)

        Using cn As New SqlConnection(target.ConnectionString)
            cn.Open()
            ' This connection is closed by its Using block before the installer runs with its own
            ' server, database and credentials.
            DrariMex.Lib.ExecuteSql(cn, DrariMex.Lib.GetMyResourceString("DrariMex.BaseSchema.sql"), False)
        End Using
        Using installer As New DrariMex.ScriptManager(server, database, target.UserID, target.Password)
            Dim failed As Boolean = False
            ' The installer reports failure through this event instead of an exception, so a flag
            ' records it and the stored Exception is rethrown. Fixture construction then fails and
            ' no test runs against a half-built schema.
            AddHandler installer.InstallationError, Sub() failed = True
            installer.Run()
            If failed Then Throw installer.Exception
        End Using

        Using cn As New SqlConnection(target.ConnectionString)
            cn.Open()
            ' The trailing SELECT SCOPE_IDENTITY() makes Exec return the new employee's id.
            Dim emp As String = "INSERT INTO tblEmployees ([Employee Code], strPassword, [First Name], Surname, Inactive, DefCBCode, Salary, SalaryUnits) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7); SELECT SCOPE_IDENTITY()"
            Ids("ANNA") = Exec(cn, emp, "ANNA", "Secret", "Anna", "Baker", False, "CB1", 52000D, CShort(2))
            ' Inactive is NULL here, yet the employee lookup test still lists TOM, so a NULL flag
            ' counts as active.
            Ids("TOM") = Exec(cn, emp, "TOM", "tom", "Tom", "Reed", DBNull.Value, "CB2", 0D, CShort(1))
            ' OLD is inactive; it drives the in-active login failure and is left out of the
            ' employee lookup. Its id is not kept.
            Exec(cn, emp, "OLD", "old", "Oscar", "Lind", True, DBNull.Value, DBNull.Value, DBNull.Value)
            ' The flags alternate True and False, so a column read into the wrong property fails
            ' one of the AppControlsInfo asserts.
            Exec(cn, "INSERT INTO zstblSetup (AllowDisbursements, CBCodeLimitWorkType, JobsLimitedToAssigned, HideTSAmounts, SortJobsByStreet, BriefTimesheet, HideTimesheetLW, ExtendedTSFields, ChargeRounding, ChargeRateRounding) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)",
                 True, False, True, False, True, False, True, False, 0.05D, 0.5D)

            Dim client As String = "INSERT INTO tblClients ([Client Code], [Company Name], IsCompany, InActive, Relationship, ClientType, Phone, Fax, OfficeAddress, OfficeSuburb, PostalName, PostalSurname, PostalAddress, PostalSuburb, PostalPostCode, LumpSumExcess, LoadingDiscount, LastUpdated, UserField1, UserField11) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19)"
            ' The phone ends in 1000 and the fax in 1001, so the "%1001" client search matches
            ' this row through its fax alone.
            Exec(cn, client, "C100", "Harbour Traders", True, False, "Customer", "Retail", "02 5550 1000", "02 5550 1001", "1 Quay St", "Sydney", "Ann", "Ship", "PO Box 7", "Sydney", "2000", 150D, 2.5D, New Date(2024, 3, 1), "blue", True)
            ' C200 is inactive with nearly every other column NULL, which exercises how the
            ' readers turn NULLs into values.
            Exec(cn, client, "C200", "Hill Farms", False, True, "Supplier", "Rural", "03 5550 2000", DBNull.Value, "9 Ridge Rd", "Orange", DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value)
            Dim contact As String = "INSERT INTO tblContacts (ClientId, IsMainContact, Salutation, GivenName, Surname, JobTitle, Department, Email, Phone, UserField1) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9); SELECT SCOPE_IDENTITY()"
            ' ClientId takes the client code, not a number.
            Ids("Sam") = Exec(cn, contact, "C100", True, "Mr", "Sam", "Ship", "Manager", "Operations", "sam@harbour.test", "0400 000 001", "key holder")
            Ids("Ivy") = Exec(cn, contact, "C100", False, "Ms", "Ivy", "Dock", "Clerk", DBNull.Value, "ivy@harbour.test", "0400 000 002", DBNull.Value)
            Ids("Hal") = Exec(cn, contact, "C200", True, "Dr", "Hal", "Field", DBNull.Value, DBNull.Value, "hal@hill.test", "0400 000 003", DBNull.Value)
            ' Only the non-main C100 contact gets an address. The J100 job bills the main contact
            ' but uses this contact's address, so the lookup's billing name and billing address
            ' come from different rows.
            Exec(cn, "UPDATE tblContacts SET Address = @p0, Suburb = @p1, State = @p2, PostCode = @p3 WHERE ContactID = @p4", "5 Dock Rd", "Sydney", "NSW", "2000", Ids("Ivy"))
            Dim invoice As String = "INSERT INTO tblInvoices (InvoiceRef, ClientCode, InvDate, InvAmnt, Receipts, ProductivityAmnt) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)"
            ' Balance is 1000 - 250 = 750. The "Over 90 Days" age the invoice test expects holds
            ' only when the tests run more than 90 days after this date.
            Exec(cn, invoice, "INV-1", "C100", New Date(2024, 1, 10), 1000D, 250D, 900D)
            ' Receipts equal the amount, so the balance is 0 and the age reads "Paid".
            Exec(cn, invoice, "INV-2", "C100", New Date(2024, 2, 10), 500D, 500D, 400D)
            ' This invoice belongs to C200 and must not appear in the C100 list.
            Exec(cn, invoice, "INV-3", "C200", New Date(2024, 2, 12), 80D, 0D, 80D)

            ' CB1 is the code that the work types, ANNA and jobs J100 and J300 refer to; its
            ' description is what JobEntry.CBDesc returns for J100.
            For Each row As Object() In {New Object() {"CB1", "Billable"}, New Object() {"CB2", "Overhead"}}
                Exec(cn, "INSERT INTO tlkpCBCodes (CBCode, CBDesc) VALUES (@p0, @p1)", row)
            Next
            For Each row As Object() In {New Object() {"SV", "Survey", "CB1"}, New Object() {"DR", "Drafting", "CB1"}}
                Exec(cn, "INSERT INTO tlkpWorkTypes ([Work Type Code], [Work Type Description], CBCode) VALUES (@p0, @p1, @p2)", row)
            Next
            ' Each pass adds a relation and a client type that share Sort and Current. The "Type "
            ' prefix tells the two lookup lists apart.
            For Each row As Object() In {New Object() {"Customer", CShort(1), True}, New Object() {"Supplier", CShort(2), False}}
                Exec(cn, "INSERT INTO tlkpClientRelations (Description, Sort, [Current]) VALUES (@p0, @p1, @p2)", row)
                ' Only the first element is converted to a string; the Short and Boolean are bound
                ' with their own types.
                Exec(cn, "INSERT INTO tlkpClientTypes (Description, Sort, [Current]) VALUES (@p0, @p1, @p2)", "Type " & CStr(row(0)), row(1), row(2))
            Next
            ' Inserted O before D, while the lookup expects Done before Open, so that order cannot
            ' come from insertion order.
            Exec(cn, "INSERT INTO tlkpDiaryStatus (Status, [Status Description]) VALUES (@p0, @p1)", "O", "Open")
            Exec(cn, "INSERT INTO tlkpDiaryStatus (Status, [Status Description]) VALUES (@p0, @p1)", "D", "Done")
            ' OT goes in first with Sort 2 and Current False. The pay type list still returns it,
            ' after ORD.
            Exec(cn, "INSERT INTO tlkpPayTypes (PayTypeCode, PayTypeExportCode, PayTypeDesc, [Current], Sort) VALUES (@p0, @p1, @p2, @p3, @p4)", "OT", "OT-15", "Overtime", False, 2)
            Exec(cn, "INSERT INTO tlkpPayTypes (PayTypeCode, PayTypeExportCode, PayTypeDesc, [Current], Sort) VALUES (@p0, @p1, @p2, @p3, @p4)", "ORD", "ORD-01", "Ordinary", True, 1)
            Exec(cn, "INSERT INTO tblEquipment (EquipCode, EquipDesc) VALUES (@p0, @p1)", "GPS1", "GPS rover")
            Exec(cn, "INSERT INTO tblEquipment (EquipCode, EquipDesc) VALUES (@p0, @p1)", "TS2", "Total station")
            Exec(cn, "INSERT INTO zstblFieldAttributes (FieldName, Attribute) VALUES (@p0, @p1)", "UserField1", "Visible")

            ' Job Captain takes the employee's numeric id, while Sub Captain takes an employee
            ' code; the readers resolve both to names.
            Dim job As String = "INSERT INTO tblJobs ([Job Number], Client, JobType, txtJobName, [Job Description], [Work Status], [Job Date], StartDate, ExpectedEndDate, [Job Captain], [Sub Captain], [Street Number], [Street Name], Locality, QoutedAmnt, EstCost, EstHours, Units, DefCBCode, InstrPersonNo, Closed, BillingContactNo, BillingAddrNo, strJobState, Country) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19, @p20, @p21, @p22, @p23, @p24)"
            ' J100 carries the values most job tests check: captain ANNA by id, sub captain TOM by
            ' code, quote 5000, 40 hours, 3 units, and the C100 main contact as both instructing
            ' person and billing contact.
            Exec(cn, job, "J100", "C100", "Survey", "Quay boundary", "Boundary survey", "Active", New Date(2024, 1, 15), New Date(2024, 1, 20), New Date(2024, 6, 30), Ids("ANNA"), "TOM", "1", "Quay St", "Sydney", 5000D, 3000D, 40, 3, "CB1", Ids("Sam"), False, Ids("Sam"), Ids("Ivy"), "NSW", "Australia")
            ' J200 has TOM as captain, which makes it the only hit for the captain filter and
            ' keeps it out of ANNA's assigned-only list.
            Exec(cn, job, "J200", "C200", "Set-out", "Ridge fence", "Fence set-out", "Quoted", New Date(2024, 5, 1), New Date(2024, 5, 6), New Date(2024, 5, 31), Ids("TOM"), DBNull.Value, "9", "Ridge Rd", "Orange", 800D, 500D, 8, 1, "CB2", DBNull.Value, False, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value)
            ' J300 is closed and dated 2023. It appears in the unfiltered job search but not in
            ' the lookup job list, and the 2024 from-date filter drops it.
            Exec(cn, job, "J300", "C100", "Survey", "Old wharf", "Wharf survey", "Done", New Date(2023, 2, 1), New Date(2023, 2, 1), New Date(2023, 3, 1), Ids("ANNA"), DBNull.Value, "3", "Wharf Rd", "Sydney", 100D, 50D, 1, 1, "CB1", DBNull.Value, True, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value)

            Dim ts As String = "INSERT INTO tblTimesheets ([Employee Code], [Date], [Job Number], [Work Type], [Work Description], tmeStart, tmeEnd, [Hours Worked], bolDisbursement, txtUnit, CBCode, [Cost Rate], Cost, [Charge Rate], Charge, [Invoice Number]) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15)"
            ' Start and end times sit on the 1899-12-30 base date, so only the time of day
            ' matters: 9:00 to 12:30 matches the 3.5 hours worked. Invoice number 0 marks the line
            ' as work in progress.
            Exec(cn, ts, "ANNA", New Date(2024, 3, 4), "J100", "SV", "Field work", New Date(1899, 12, 30, 9, 0, 0), New Date(1899, 12, 30, 12, 30, 0), 3.5F, False, "HRS", "CB1", 50D, 175D, 100D, 350D, 0)
            ' Invoice number 17 marks this line as invoiced. With no start or end time, the info
            ' list shows empty strings.
            Exec(cn, ts, "ANNA", New Date(2024, 3, 5), "J100", "DR", "Plan", DBNull.Value, DBNull.Value, 2.0F, False, "HRS", "CB1", 40D, 80D, 80D, 160D, 17)
            ' This is a disbursement with a NULL invoice number. It counts as work in progress,
            ' and the lists leave it out when disbursements are off.
            Exec(cn, ts, "ANNA", New Date(2024, 3, 6), "J100", "SV", "Pegs", DBNull.Value, DBNull.Value, 1.0F, True, "EA", "CB1", 40D, 40D, 40D, 40D, DBNull.Value)
            ' TOM's line on J200 must not show in J100's lines or in ANNA's lists.
            Exec(cn, ts, "TOM", New Date(2024, 3, 5), "J200", "SV", "Set-out", DBNull.Value, DBNull.Value, 4.0F, False, "HRS", "CB2", 30D, 120D, 60D, 240D, 0)

            Dim reg As String = "INSERT INTO tblRegister (strRegisterType, strRegisterStatus, dteRegisterDate, strFrom, FromName, strJobReference, strClientCode, strRe, PlanNo) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)"
            ' This and the third register row share 3/4/2024 at different times and are both
            ' letters, so a filter on that date and type returns both.
            Exec(cn, reg, "Letter", "O", New Date(2024, 3, 4, 10, 0, 0), "C100", "Sam Ship", "J100", "C100", "Plan approval", "DP 1234")
            ' Dated 3/7, later than the J100 letter, and listed first by the job register list.
            Exec(cn, reg, "Email", "O", New Date(2024, 3, 7), "ANNA", "Anna Baker", "J100", "C100", "Site access", DBNull.Value)
            Exec(cn, reg, "Letter", "D", New Date(2024, 3, 4, 15, 0, 0), "C200", "Hal Field", "J200", "C200", "Fence line", DBNull.Value)
        End Using
    End Sub

    ''' <summary>Runs one parameterized statement (values bound as @p0, @p1, ...) and returns its first value as an id.</summary>
    Private Shared Function Exec(ByVal cn As SqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        ' Values bind by position as @p0, @p1 and so on. AddWithValue infers the SQL type from the
        ' .NET type, which is why callers pass CShort, decimal and Single literals and use
        ' DBNull.Value for NULL.
        Using cm As SqlCommand = cn.CreateCommand()
            cm.CommandText = sql
            For i As Integer = 0 To values.Length - 1
                cm.Parameters.AddWithValue("@p" & i, values(i))
            Next
            ' ExecuteScalar returns the first column of the first row. A plain INSERT yields no
            ' row, so the result is 0. SCOPE_IDENTITY comes back as a numeric that Convert.ToInt32
            ' narrows.
            Dim result As Object = cm.ExecuteScalar()
            Return If(result Is Nothing OrElse result Is DBNull.Value, 0, Convert.ToInt32(result))
        End Using
    End Function

End Class

''' <summary>GALVATEC's data jobs through its own factories against the fixture's database.</summary>
Public Class DataJobTests
    Implements IClassFixture(Of DatabaseFixture)

    ''' <summary>
    ''' xUnit builds the fixture once and shares it with every test in this class. Tests that add
    ''' rows delete them again, so the seeded counts hold whatever the run order.
    ''' </summary>
    Private ReadOnly mDb As DatabaseFixture

    Public Sub New(ByVal db As DatabaseFixture)
        mDb = db
        ' xUnit creates a new instance per test, so this runs before each one. With en-US, strings
        ' like "3/8/2024" and "8:00 AM" parse and format as the asserts expect.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    End Sub

    <Fact>
    Public Sub LoginSetsAnAdministratorPrincipalAndLogoutClearsIt()
        ' The Finally block logs out even when an assert fails, so later tests do not run under
        ' ANNA's principal.
        Try
            Assert.True(CalbefenPrincipal.Login("ANNA", "Secret"))
            Dim user As System.Security.Principal.IPrincipal = ApplicationContext.User
            Assert.IsType(Of CalbefenPrincipal)(user)
            Assert.True(user.Identity.IsAuthenticated)
            Assert.Equal("ANNA", user.Identity.Name)
            Assert.True(user.IsInRole("Administrator"))
            Assert.False(user.IsInRole("Clerk"))
        Finally
            CalbefenPrincipal.Logout()
        End Try
        ' After logout, ApplicationContext.User is still an object: unauthenticated, with an empty
        ' name and no roles.
        Assert.False(ApplicationContext.User.Identity.IsAuthenticated)
        Assert.Equal("", ApplicationContext.User.Identity.Name)
        Assert.False(ApplicationContext.User.IsInRole("Administrator"))
    End Sub

    <Theory>
    <InlineData("NOBODY", "x", "Employee code Is invalid")>
    <InlineData("ANNA", "wrong", "Password is invalid")>
    <InlineData("ANNA", "secret", "Password is invalid")>
    <InlineData("OLD", "old", "Can't login. User is in-active.")>
    <InlineData("", "x", "Employee code is required")>
    Public Sub LoginFailsForUnknownInactiveOrWrongPassword(ByVal user As String, ByVal password As String, ByVal message As String)
        ' Logging out first means the IsAuthenticated check cannot pass or fail because of a
        ' principal another test left behind.
        CalbefenPrincipal.Logout()
        ' The data portal wraps the login failure; BusinessException holds the inner exception
        ' whose message each case checks. The "secret" case shows that passwords compare
        ' case-sensitively.
        Dim ex As DataPortalException = Assert.Throws(Of DataPortalException)(Function() CalbefenPrincipal.Login(user, password))
        Assert.Equal(message, ex.BusinessException.Message)
        Assert.False(ApplicationContext.User.Identity.IsAuthenticated)
    End Sub

    <Fact>
    Public Sub AppControlsAndEmployeeInfoComeFromTheDatabase()
        Dim app As AppControlsInfo = AppControlsInfo.GetAppControlsInfo("ANNA")
        Assert.Equal("ANNA", app.CurrEmpCode)
        Assert.True(app.AllowDisbursements)
        Assert.True(app.JobsLimitedToAssigned)
        Assert.False(app.HideTSAmounts)
        Assert.True(app.SortJobsByStreet)
        Assert.True(app.HideTimesheetLW)
        Assert.Equal(0.05D, app.ChargeRounding)
        Assert.Equal(0.5D, app.ChargeRateRounding)
        ' No fixture column sets 15, so this value does not come from zstblSetup.
        Assert.Equal(15, app.ResultPageRows)

        Dim emp As EmployeeInfo = EmployeeInfo.GetEmployeeInfo("ANNA")
        ' The name is built as surname, comma, first name.
        Assert.Equal("Baker, Anna", emp.EmpName)
        Assert.Equal("CB1", emp.DefCBCode)
        Assert.Equal(52000D, emp.CurSalary)
        Assert.Equal(2, emp.IntSalaryUnits)
        ' An unknown code gives an empty object instead of throwing.
        Assert.Equal("", EmployeeInfo.GetEmployeeInfo("NOBODY").EmpCode)
    End Sub

    <Fact>
    Public Sub ClientSearchTreatsEmptyFiltersAsWildcards()
        ' Nothing for the second filter behaves the same as the empty strings.
        Dim all As Preview.Client.List.ClientList = Preview.Client.List.ClientList.GetList("", Nothing, "", "", "", "", "", "", "")
        Assert.Equal({"C100", "C200"}, all.Select(Function(c) c.ClientCode).ToArray())
        Assert.Equal("Harbour Traders", all(0).CompanyName)
        Assert.Equal("Retail", all(0).Category)

        ' "Hill%" is a LIKE pattern on the company name, matching only C200.
        Assert.Equal({"C200"}, Preview.Client.List.ClientList.GetList("", "Hill%", "", "", "", "", "", "", "").Select(Function(c) c.ClientCode).ToArray())
        Assert.Equal({"C100"}, Preview.Client.List.ClientList.GetList("", "", "", "", "", "", "", "", "%1001").Select(Function(c) c.ClientCode).ToArray())
        ' No client has "Partner" in the field this fourth filter checks, so the result is empty
        ' rather than everything.
        Assert.Empty(Preview.Client.List.ClientList.GetList("", "", "", "Partner", "", "", "", "", ""))
    End Sub

    <Fact>
    Public Sub ClientEntryAndInfoReadOneClient()
        Dim entry As Preview.Client.ClientEntry = Preview.Client.ClientEntry.GetClientEntry("C100")
        Assert.True(entry.Exists)
        Assert.False(entry.IsNew)
        Assert.Equal("Harbour Traders", entry.CompanyName)
        Assert.Equal("Retail", entry.BusinessType)
        Assert.Equal(2.5D, entry.LoadingDiscount)
        ' Only the date part is compared.
        Assert.Equal(New Date(2024, 3, 1), entry.LastUpdated.Date)
        Assert.Equal("blue", entry.UserField1)
        Assert.True(entry.UserField11)
        Assert.False(Preview.Client.ClientEntry.GetClientEntry("C999").Exists)

        Dim info As Preview.Client.ClientInfo = Preview.Client.ClientInfo.GetClientInfo("C100")
        Assert.Equal("Sam Ship", info.PrimeContactName)
        ' PrimeContactCode is the main contact's identity as a string.
        Assert.Equal(CStr(mDb.Ids("Sam")), info.PrimeContactCode)
        Assert.Equal(150D, info.LumpSumExcess)
        Assert.Equal("Retail", info.ClientType)
        ' The postal name and surname, then the company, then the postal address, suburb and
        ' postcode, each line ending in CRLF.
        Assert.Equal("Ann Ship" & vbCrLf & "Harbour Traders" & vbCrLf & "PO Box 7 Sydney 2000" & vbCrLf, info.GetClientDetails())
        Assert.True(Preview.Client.ClientInfo.GetClientInfo("C200").Inactive)
    End Sub

    <Fact>
    Public Sub ContactSearchAndEntry()
        ' An empty client code is left out of the call, so every client's contacts match.
        Assert.Equal({"Dock", "Field", "Ship"}, Preview.Contact.List.ContactList.GetList("", "", "", "", "", "").Select(Function(c) c.Surname).ToArray())
        Dim ofClient As Preview.Contact.List.ContactList = Preview.Contact.List.ContactList.GetList("", "", "", "C100", "", "")
        Assert.Equal({"Dock", "Ship"}, ofClient.Select(Function(c) c.Surname).ToArray())
        ' The list is sorted by surname, so the C100 main contact comes second.
        Assert.True(ofClient(1).IsMainContact)
        Assert.Equal(mDb.Ids("Sam"), ofClient(1).ContactId)
        ' Given name "H%" together with company "Hill%" narrows the list to the C200 main contact.
        Assert.Equal({"Field"}, Preview.Contact.List.ContactList.GetList("H%", "", "", "", "Hill%", "").Select(Function(c) c.Surname).ToArray())

        Dim entry As Preview.Contact.ContactEntry = Preview.Contact.ContactEntry.GetContactEntry(mDb.Ids("Sam"))
        Assert.Equal("Sam", entry.GivenName)
        Assert.Equal("Operations", entry.ContactDepartment)
        Assert.Equal("Harbour Traders", entry.ContactCompanyName)
        Assert.Equal("C100", entry.ClientId)
        Assert.True(entry.bolMainContact)
        Assert.Equal("key holder", entry.strContactUserField1)
    End Sub

    <Fact>
    Public Sub InvoiceListWorksOutBalanceAndAge()
        Dim invoices As Preview.Invoice.List.InvoiceList = Preview.Invoice.List.InvoiceList.GetList("C100")
        ' The later-dated INV-2 comes before INV-1.
        Assert.Equal({"INV-2", "INV-1"}, invoices.Select(Function(i) i.InvoiceReference).ToArray())
        Assert.Equal(750D, invoices(1).Balance)
        Assert.Equal("Over 90 Days", invoices(1).Age)
        Assert.Equal("Paid", invoices(0).Age)
        Assert.Empty(Preview.Invoice.List.InvoiceList.GetList("C999"))
    End Sub

    <Fact>
    Public Sub JobSearchSendsOnlyTheFiltersThatAreSet()
        ' An empty Criteria sends no filters, so closed J300 is included as well.
        Dim all As Preview.Job.List.JobList = Preview.Job.List.JobList.GetList(New Preview.Job.List.JobList.Criteria())
        Assert.Equal({"J100", "J200", "J300"}, all.Select(Function(j) j.JobNumber).ToArray())
        Dim j100 As Preview.Job.List.JobInfo = all(0)
        Assert.Equal("Quay boundary", j100.JobName)
        ' The address joins street number and street name with a space.
        Assert.Equal("1 Quay St", j100.Address)
        ' The list shows the captain's code even though tblJobs stores the id.
        Assert.Equal("ANNA", j100.JobCaptain)
        Assert.Equal("TOM", j100.SubCaptain)
        Assert.Equal(5000D, j100.QoutedAmnt)
        Assert.Equal(New Date(2024, 1, 15), j100.JobDate.Date)

        ' "Harbour%" keeps J100 and J300. The 2024-01-01 from-date then drops J300, dated
        ' 2023-02-01.
        Dim crit As New Preview.Job.List.JobList.Criteria() With {.ClientName = "Harbour%", .FromJobDate = New Date(2024, 1, 1)}
        Assert.Equal({"J100"}, Preview.Job.List.JobList.GetList(crit).Select(Function(j) j.JobNumber).ToArray())
        ' Only J200 has TOM as captain. J100 names TOM only as sub captain and so does not match.
        crit = New Preview.Job.List.JobList.Criteria() With {.JobCaptain = "TOM", .ToStartDate = New Date(2024, 12, 31)}
        Assert.Equal({"J200"}, Preview.Job.List.JobList.GetList(crit).Select(Function(j) j.JobNumber).ToArray())
    End Sub

    <Fact>
    Public Sub JobTimesheetLinesAddUpWipChargeAndCostAndRegisterLinesList()
        Dim lines As Preview.Job.List.JobTsList = Preview.Job.List.JobTsList.GetList("J100")
        ' The three lines are ANNA's on J100. Work in progress is 350 + 40 = 390 from the lines
        ' with invoice 0 and NULL.
        Assert.Equal(3, lines.Count)
        ' Lines with invoice number 0 or none are work in progress.
        Assert.Equal(390D, lines.TotalWIP)
        ' The charges add up as 350 + 160 + 40 = 550, and the costs as 175 + 80 + 40 = 295.
        Assert.Equal(550D, lines.TotalCharge)
        Assert.Equal(295D, lines.TotalCost)
        ' The Single hours come back as a Double quantity.
        Assert.Equal(3.5R, lines(0).Quantity)
        Assert.False(lines(0).IsInvoiced)
        Assert.True(lines(1).IsInvoiced)
        Assert.Equal(160D, lines(1).Charge)

        ' The True in the criteria asks for amounts to be hidden, so every line's charge reads 0.
        Dim masked As Preview.Job.List.JobTsList = Preview.Job.List.JobTsList.GetList(New Preview.Job.List.JobTsList.Criteria("J100", True))
        Assert.Equal(0D, masked(1).Charge)
        ' Hidden amounts stay out of the totals too.
        Assert.Equal({0D, 0D, 0D}, {masked.TotalWIP, masked.TotalCharge, masked.TotalCost})

        Dim reg As Preview.Job.List.JobRegList = Preview.Job.List.JobRegList.GetList("J100")
        ' Newest first: 3/7 before 3/4.
        Assert.Equal({"Site access", "Plan approval"}, reg.Select(Function(r) r.Subject).ToArray())
        ' From holds the client code as stored, not a name.
        Assert.Equal("C100", reg(1).From)
        Assert.Equal("Letter", reg(1).Type)
        Assert.Empty(Preview.Job.List.JobRegList.GetList("J999"))
    End Sub

    <Fact>
    Public Sub JobEntryReadsTheJobWithItsNames()
        Dim job As Preview.Job.JobEntry = Preview.Job.JobEntry.GetJobEntry("J100")
        Assert.Equal("J100", job.JobNumber)
        Assert.Equal("Boundary survey", job.Description)
        Assert.Equal("Harbour Traders", job.ClientName)
        Assert.Equal(mDb.Ids("ANNA"), job.JobCaptain)
        Assert.Equal("Anna Baker", job.FullCaptainName)
        Assert.Equal("Tom Reed", job.FullSubCaptainName)
        Assert.Equal("Sam Ship", job.InstrPerson)
        ' InstrPersonNo is a Decimal, so the int id is converted before comparing.
        Assert.Equal(CDec(mDb.Ids("Sam")), job.InstrPersonNo)
        Assert.Equal("Billable", job.CBDesc)
        Assert.Equal(40, job.EstHours)
        Assert.Equal(New Date(2024, 6, 30), job.ExpectedEndDate.Date)
        ' Fetching does not mark the object as changed.
        Assert.False(job.IsDirty)
        ' An unknown job gives an empty object instead of throwing.
        Assert.True(String.IsNullOrEmpty(Preview.Job.JobEntry.GetJobEntry("J999").Description))
    End Sub

    <Fact>
    Public Sub EveryLookupListLoads()
        Assert.Equal({"CB1:Billable", "CB2:Overhead"}, Preview.Lookup.CBCodeList.GetList().Select(Function(c) c.CBCode & ":" & c.CBDesc).ToArray())
        Assert.Equal({"C100", "C200"}, Preview.Lookup.ClientList.GetList().Select(Function(c) c.ClientCode).ToArray())
        ' "C2%" is matched against the client code.
        Assert.Equal({"Hill Farms"}, Preview.Lookup.ClientList.GetList("C2%").Select(Function(c) c.CompanyName).ToArray())
        ' Sort and Current are turned into strings by concatenation, so the Boolean shows as True
        ' or False.
        Assert.Equal({"Customer:1:True", "Supplier:2:False"}, Preview.Lookup.ClientRelationList.GetList("").Select(Function(c) c.Description & ":" & c.Sort & ":" & c.Current).ToArray())
        Assert.Equal({"Type Customer", "Type Supplier"}, Preview.Lookup.ClientTypeList.GetList("").Select(Function(c) c.Description).ToArray())
        Assert.Equal({"Supplier"}, Preview.Lookup.ClientRelationList.GetList("Sup%").Select(Function(c) c.Description).ToArray())
        Assert.Equal({"Type Customer"}, Preview.Lookup.ClientTypeList.GetList("%Customer").Select(Function(c) c.Description).ToArray())
        ' Sorted by description, not by status code or insertion order.
        Assert.Equal({"Done", "Open"}, Preview.Lookup.DiaryStatusList.GetList().Select(Function(c) c.StatusDesc).ToArray())
        ' Inactive employees are left out.
        Assert.Equal({"ANNA:Anna Baker", "TOM:Tom Reed"}, Preview.Lookup.EmpList.GetList().Select(Function(e) e.EmpCode & ":" & e.FullName).ToArray())
        Assert.Equal({"GPS1", "TS2"}, Preview.Lookup.EquipList.GetList().Select(Function(e) e.EquipCode).ToArray())
        Assert.Equal({"ORD:ORD-01:True:1", "OT:OT-15:False:2"}, Preview.Lookup.PayTypeList.GetList().Select(Function(p) p.PayTypeCode & ":" & p.PayTypeExportCode & ":" & p.Current & ":" & p.Sort).ToArray())
        ' The contacts of C100 in name order, so the main contact is at index 1; its RecipientId
        ' is the contact id as a string.
        Assert.Equal({"Ivy Dock", "Sam Ship"}, Preview.Lookup.RecipientList.GetList("C100").Select(Function(r) r.Name).ToArray())
        Assert.Equal(CStr(mDb.Ids("Sam")), Preview.Lookup.RecipientList.GetList("C100")(1).RecipientId)
        Assert.Equal({"UserField1:Visible"}, Preview.[Global].FieldAttributeList.GetList().Select(Function(f) f.FieldName & ":" & f.Attribute).ToArray())

        ' Closed jobs are left out; limited to assigned, only the employee's own jobs remain.
        Assert.Equal({"J100", "J200"}, Preview.Lookup.JobList.GetList("ANNA", False).Select(Function(j) j.JobNumber).ToArray())
        ' With the assigned-only flag, only J100 remains; ANNA captains J100, and J200's captain
        ' is TOM.
        Dim own As Preview.Lookup.JobList = Preview.Lookup.JobList.GetList("ANNA", True)
        Assert.Equal({"J100"}, own.Select(Function(j) j.JobNumber).ToArray())
        Assert.Equal("Harbour Traders", own(0).ClientName)
        Assert.Equal("CB1", own(0).CBCode)
        Assert.Equal("Sam Ship", own(0).InstrPerson)
        Assert.Equal(3, own(0).Units)
    End Sub

    <Fact>
    Public Sub LookupJobReadsBillingSiteCaptainsAndQuoteAndFiltersByClientName()
        ' The third argument is a client-name pattern. Single also asserts that exactly one job
        ' matches.
        Dim job As Preview.Lookup.JobInfo = Preview.Lookup.JobList.GetList("ANNA", False, "Harbour%").Single()
        Assert.Equal("J100", job.JobNumber)
        Assert.Equal("Sam Ship", job.BillingContact)
        ' Built from the contact in BillingAddrNo, with the address, suburb, state and postcode
        ' joined by spaces.
        Assert.Equal("5 Dock Rd Sydney NSW 2000", job.BillingAddress)
        Assert.Equal({"NSW", "Australia"}, {job.StateId, job.CountryId})
        Assert.Equal({"Anna", "Baker", "Tom", "Reed"}, {job.JobCaptainFirstName, job.JobCaptainSurname, job.SubCaptainFirstName, job.SubCaptainSurname})
        ' ExTaxQuote carries J100's quoted amount of 5000.
        Assert.Equal(5000D, job.ExTaxQuote)
        ' The no-argument overload leaves out closed J300 and applies no employee limit.
        Assert.Equal({"J100", "J200"}, Preview.Lookup.JobList.GetList().Select(Function(j) j.JobNumber).ToArray())
    End Sub

    <Fact>
    Public Sub RegisterEntryIsCreatedReadUpdatedAndDeleted()
        Dim entry As Preview.Register.RegisterEntry = Preview.Register.RegisterEntry.NewRegisterEntry()
        entry.ClientCode = "C200"
        entry.Type = "Fax"
        entry.RegDate = "3/8/2024"
        entry.Subject = "Gate keys"
        entry.JobRef = "J200"
        entry.From = "C200"
        entry.FromName = "Hal Field"
        ' Save returns a new object, and only that one holds the generated id, so it is kept.
        entry = entry.Save()
        Assert.False(entry.IsNew)
        Dim id As Integer = entry.RegisterId
        Assert.True(id > 0)

        entry = Preview.Register.RegisterEntry.GetRegisterEntry(id)
        Assert.Equal("Gate keys", entry.Subject)
        Assert.Equal("3/8/2024", entry.RegDate)
        Assert.Equal("Hal Field", entry.FromName)
        entry.Subject = "Gate keys returned"
        ' An empty date saves as no date and reads back as "", as the fetch below shows.
        entry.RegDate = ""
        entry.Save()
        entry = Preview.Register.RegisterEntry.GetRegisterEntry(id)
        Assert.Equal("Gate keys returned", entry.Subject)
        Assert.Equal("", entry.RegDate)

        Preview.Register.RegisterEntry.DeleteRegisterEntry(id)
        ' After deletion, fetching gives an empty object with RegisterId 0.
        Assert.Equal(0, Preview.Register.RegisterEntry.GetRegisterEntry(id).RegisterId)
    End Sub

    <Fact>
    Public Sub RegisterListFiltersByClientJobDateAndType()
        ' "%" in the date argument matches any date.
        Dim ofClient As GALVATEC.Register.RegisterList = GALVATEC.Register.RegisterList.GetList("C100", "", "%", "")
        Assert.Equal({"Site access", "Plan approval"}, ofClient.Select(Function(r) r.Description).ToArray())
        Assert.Equal("DP 1234", ofClient(1).PlanNumber)
        ' The stored time is 10:00, and only the date part is compared.
        Assert.Equal(New Date(2024, 3, 4, 10, 0, 0), ofClient(1).DateRegister.Date)

        ' Both 3/4 letters match even though their times differ. The sort keeps the assert
        ' independent of the list's own order.
        Assert.Equal({"Fence line", "Plan approval"}, GALVATEC.Register.RegisterList.GetList("", "", "3/4/2024", "Letter").Select(Function(r) r.Description).OrderBy(Function(d) d).ToArray())
        Assert.Equal({"Plan approval"}, GALVATEC.Register.RegisterList.GetList("", "J100", "3/4/2024", "").Select(Function(r) r.Description).ToArray())
        ' No match still gives one blank item.
        Dim none As GALVATEC.Register.RegisterList = GALVATEC.Register.RegisterList.GetList("C999", "", "%", "")
        ' The single item is blank, so its Description is Nothing.
        Assert.Equal(1, none.Count)
        Assert.Null(none(0).Description)
    End Sub

    <Fact>
    Public Sub TimesheetListsFillMissingDaysAndTotalTheHours()
        ' True asks for one row per day, so 3/4 to 3/10 gives 7 rows.
        Dim week As Timesheet.TimesheetList = Timesheet.TimesheetList.GetList("ANNA", New Date(2024, 3, 4), New Date(2024, 3, 10), True)
        Assert.Equal(7, week.Count)
        Assert.Equal({"3/4/2024", "3/5/2024", "3/6/2024"}, week.Take(3).Select(Function(t) t.TsDate.Text).ToArray())
        Assert.Equal("Boundary survey", week(0).TsJobDesc)
        Assert.Equal("Survey", week(0).TsWorkTypeDesc)
        Assert.Equal({"3/7/2024", "3/8/2024", "3/9/2024", "3/10/2024"}, week.Skip(3).Select(Function(t) t.TsDate.Text).ToArray())
        ' Days with no timesheet are filled with rows whose TsNum is -1.
        Assert.True(week.Skip(3).All(Function(t) t.TsNum = -1))
        ' The hours add up as 3.5 + 2 + 1 = 6.5; filler rows add nothing.
        Assert.Equal(6.5F, Timesheet.SortedTimesheetList.NewSortedTimesheetList(week).TotalHoursWorked)
        ' With False, only the three stored lines come back.
        Assert.Equal(3, Timesheet.TimesheetList.GetList("ANNA", New Date(2024, 3, 4), New Date(2024, 3, 10), False).Count)

        ' Without disbursements; the start and end times come back as times of day.
        Dim lines As Preview.Timesheet.TimesheetInfoList = Preview.Timesheet.TimesheetInfoList.GetList("ANNA", New Date(2024, 3, 1), New Date(2024, 3, 31), False, "")
        Assert.Equal({"Field work", "Plan"}, lines.Select(Function(t) t.Description).ToArray())
        Assert.Equal("09:00 AM", lines(0).StartTime)
        Assert.Equal("12:30 PM", lines(0).EndTime)
        Assert.Equal({"", ""}, {lines(1).StartTime, lines(1).EndTime})
        Assert.Equal("Active", lines(0).StatusDesc)
        ' 3.5 + 2 = 5.5; the 3/6 disbursement is left out.
        Assert.Equal(5.5D, lines.TotalQuantity)
        ' With disbursements on, the 3/6 line joins the two others on J100.
        Assert.Equal(3, Preview.Timesheet.TimesheetInfoList.GetList("ANNA", New Date(2024, 3, 1), New Date(2024, 3, 31), True, "J100").Count)
        ' ANNA has no lines on J200.
        Assert.Empty(Preview.Timesheet.TimesheetInfoList.GetList("ANNA", New Date(2024, 3, 1), New Date(2024, 3, 31), True, "J200"))
        ' 3/5 to 3/10 is six days, and the final True gives one row per day: Plan on 3/5 plus five
        ' filler days. The 3/6 disbursement is dropped with disbursements off.
        Assert.Equal(6, Preview.Timesheet.TimesheetInfoList.GetList("ANNA", New Date(2024, 3, 5), New Date(2024, 3, 10), False, "", True).Count)
        Dim ids As String = String.Join(",", lines.Select(Function(t) t.TimesheetId))
        ' The ids are joined by commas. The trailing ", x" entry does not stop both lines from
        ' being returned.
        Assert.Equal({"Field work", "Plan"}, Preview.Timesheet.TimesheetInfoList.GetListBySession("ANNA", False, ids & ", x").Select(Function(t) t.Description).ToArray())
        Assert.Empty(Preview.Timesheet.TimesheetInfoList.GetListBySession("ANNA", False, ""))
    End Sub

    <Fact>
    Public Sub TimesheetIsCreatedReadUpdatedAndDeleted()
        Dim ts As GALVATEC.Timesheet.Timesheet = GALVATEC.Timesheet.Timesheet.NewTimesheet()
        ts.TsEmpCode = "TOM"
        ts.TsDate = "3/12/2024"
        ts.TsJobNum = "J200"
        ts.TsWorkType = "SV"
        ts.TsDesc = "Corner pegs"
        ts.TsStartTime = "8:00 AM"
        ts.TsEndTime = "11:15 AM"
        ts.TsCBCode = "CB2"
        ts = ts.Save()
        Dim id As Integer = ts.TsNum
        Assert.True(id > 0)

        ts = GALVATEC.Timesheet.Timesheet.GetTimesheet(id)
        Assert.Equal("TOM", ts.TsEmpCode)
        Assert.Equal("3/12/2024", ts.TsDate)
        ' The hours are worked out from the times: 8:00 to 11:15 is 3.25 hours.
        Assert.Equal(3.25F, ts.TsHoursWorked)
        Assert.Equal("8:00 AM", ts.TsStartTime)
        Assert.Equal("11:15 AM", ts.TsEndTime)
        ' The description comes from J200's job and the SV work type.
        Assert.Equal("Fence set-out", ts.TsJobDesc)
        Assert.Equal("Survey", ts.TsWorkTypeDesc)
        Assert.False(ts.TsInvoiced)

        ts.TsDesc = "Corner pegs and fence line"
        ' Setting the hours directly, with no times, saves 4 hours and leaves the start time
        ' empty, as the fetch below shows.
        ts.TsHoursWorked = 4
        ts = ts.Save()
        ts = GALVATEC.Timesheet.Timesheet.GetTimesheet(id)
        Assert.Equal("Corner pegs and fence line", ts.TsDesc)
        Assert.Equal(4.0F, ts.TsHoursWorked)
        Assert.Equal("", ts.TsStartTime)

        GALVATEC.Timesheet.Timesheet.DeleteTimesheet(id)
        ' After deletion, fetching gives an empty object with TsNum 0.
        Assert.Equal(0, GALVATEC.Timesheet.Timesheet.GetTimesheet(id).TsNum)
    End Sub

End Class
