' Short example of GALVATEC: logs an employee in and runs the jobs no program of the suite reaches
' (employee info, the timesheet lists and the Timesheet object, job entry, client info and the
' register list) against a database the DrariMex example installed, printing what comes back.
' Usage: GALVATEC.Example.exe <server> <database> <user> <password> <employee> <employee password> [<from> <to>]
' The dates default to the current month.
Imports System.Configuration
Imports System.Data.SqlClient
Imports GALVATEC.Application
Imports GALVATEC.Security

Module Program

    Function Main(ByVal args() As String) As Integer
        ' The two dates come as a pair, so only six or eight arguments are accepted; any other
        ' count exits with code 2.
        If args.Length <> 6 AndAlso args.Length <> 8 Then
            Console.WriteLine("Usage: GALVATEC.Example.exe <server> <database> <user> <password> <employee> <employee password> [<from> <to>]")
            Return 2
        End If

        ' LatiWeb and SynofenWeb in this program's config take the server, database and login given.
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        ' Only the server, database and login of each connection string are replaced, and the
        ' other settings are kept.
        For Each name As String In {"LatiWeb", "SynofenWeb"}
            Dim cs As New SqlConnectionStringBuilder(config.ConnectionStrings.ConnectionStrings(name).ConnectionString) With {
                .DataSource = args(0), .InitialCatalog = args(1), .UserID = args(2), .Password = args(3)}
            config.ConnectionStrings.ConnectionStrings(name).ConnectionString = cs.ConnectionString
        Next
        ' Only the changed sections are written to this program's own config file.
        config.Save(ConfigurationSaveMode.Modified)
        ' Without the refresh, ConfigurationManager would keep serving the cached connection
        ' strings it read before the save.
        ConfigurationManager.RefreshSection("connectionStrings")

        Try
            ' A failed login comes back wrapped in a DataPortalException, and the inner business
            ' exception's message is printed before exiting with code 1.
            CalbefenPrincipal.Login(args(4), args(5))
        Catch ex As Csla.DataPortalException
            Console.WriteLine("Login failed: " & ex.BusinessException.Message)
            Return 1
        End Try
        ' After a successful login the principal is read from Csla.ApplicationContext, and its
        ' identity name is used as the employee code in every later call.
        Dim user As System.Security.Principal.IPrincipal = Csla.ApplicationContext.User
        Dim empCode As String = user.Identity.Name
        Console.WriteLine("Logged in as {0} (Administrator: {1})", empCode, user.IsInRole("Administrator"))

        Dim emp As EmployeeInfo = EmployeeInfo.GetEmployeeInfo(empCode)
        Console.WriteLine("Employee: {0}, default code {1}, salary {2} (units {3})", emp.EmpName, emp.DefCBCode, emp.CurSalary, emp.IntSalaryUnits)
        Dim app As AppControlsInfo = AppControlsInfo.GetAppControlsInfo(empCode)
        ' Dates given on the command line are parsed by CDate in the current culture. Without
        ' them, the month bounds from AppControlsInfo are used with their time part dropped.
        Dim fromDate As Date = If(args.Length = 8, CDate(args(6)), app.MthStartDate.Date)
        Dim toDate As Date = If(args.Length = 8, CDate(args(7)), app.MthEndDate.Date)

        Dim list As Timesheet.TimesheetList = Timesheet.TimesheetList.GetList(empCode, fromDate, toDate, False)
        Console.WriteLine()
        Console.WriteLine("Timesheets {0:d} to {1:d}: {2} lines, {3} hours", fromDate, toDate, list.Count, Timesheet.SortedTimesheetList.NewSortedTimesheetList(list).TotalHoursWorked)
        Dim jobNumbers As New List(Of String)
        For Each t As Timesheet.TimesheetInfo In list
            Console.WriteLine("  #{0} {1} job {2} ({3}) {4} {5} h  {6}", t.TsNum, t.TsDate.Text, t.TsJobNum, t.TsJobDesc, t.TsWorkType, t.TsHoursWorked, t.TsDesc)
            ' This collects distinct non-empty job numbers in first-seen order. The first one is
            ' used for the sample timesheet, and all of them are used for the job lookups below.
            If t.TsJobNum <> "" AndAlso Not jobNumbers.Contains(t.TsJobNum) Then jobNumbers.Add(t.TsJobNum)
        Next
        Dim lines As Preview.Timesheet.TimesheetInfoList = Preview.Timesheet.TimesheetInfoList.GetList(empCode, fromDate, toDate, True, "")
        Console.WriteLine("With times and job status: {0} lines, quantity {1}", lines.NumberInList, lines.TotalQuantity)
        For Each t As Preview.Timesheet.TimesheetInfo In lines
            Console.WriteLine("  #{0} {1} {2}-{3} {4} {5} [{6}]{7}", t.TimesheetId, t.Date.Text, t.StartTime, t.EndTime, t.Quantity, t.Unit, t.StatusDesc, If(t.Disbursement, " disbursement", ""))
        Next

        ' The round trip runs only when the period has at least one job to attach the entry to.
        If jobNumbers.Count > 0 Then
            ' One timesheet line added, read back, changed and removed again.
            Dim ts As Timesheet.Timesheet = Timesheet.Timesheet.NewTimesheet()
            ts.TsEmpCode = empCode
            ' The date is set as text in the current culture's short format.
            ts.TsDate = toDate.ToShortDateString()
            ts.TsJobNum = jobNumbers(0)
            ts.TsDesc = "Example entry"
            ts.TsStartTime = "9:00 AM"
            ts.TsEndTime = "10:30 AM"
            ' The object returned by Save is kept, and the timesheet number read on the next line
            ' comes from it.
            ts = ts.Save()
            ts = Timesheet.Timesheet.GetTimesheet(ts.TsNum)
            Console.WriteLine("Timesheet #{0} added: {1} job {2} {3}-{4} = {5} h, {6}", ts.TsNum, ts.TsDate, ts.TsJobNum, ts.TsStartTime, ts.TsEndTime, ts.TsHoursWorked, ts.TsDesc)
            ' The hours are set directly to 2, apart from the start and end times, and a fresh
            ' fetch below shows what was stored.
            ts.TsHoursWorked = 2
            ts = ts.Save()
            Console.WriteLine("Timesheet #{0} changed to {1} h", ts.TsNum, Timesheet.Timesheet.GetTimesheet(ts.TsNum).TsHoursWorked)
            Timesheet.Timesheet.DeleteTimesheet(ts.TsNum)
            ' This prints True when fetching the removed number gives back an object whose TsNum
            ' is 0.
            Console.WriteLine("Timesheet #{0} removed: {1}", ts.TsNum, Timesheet.Timesheet.GetTimesheet(ts.TsNum).TsNum = 0)
        End If

        Dim clientCodes As New List(Of String)
        For Each jobNumber As String In jobNumbers
            Dim job As Preview.Job.JobEntry = Preview.Job.JobEntry.GetJobEntry(jobNumber)
            Console.WriteLine()
            Console.WriteLine("Job {0}: {1} ({2}), client {3} {4}, captain {5}, started {6}, quoted {7}", job.JobNumber, job.Description, job.WorkStatus, job.ClientCode, job.ClientName, job.FullCaptainName, job.StartDate.Text, job.QoutedAmnt)
            ' Clients are gathered with the same distinct, first-seen rule as the job numbers, so
            ' each client and its register are printed once.
            If job.ClientCode <> "" AndAlso Not clientCodes.Contains(job.ClientCode) Then clientCodes.Add(job.ClientCode)
        Next
        For Each clientCode As String In clientCodes
            Dim client As Preview.Client.ClientInfo = Preview.Client.ClientInfo.GetClientInfo(clientCode)
            Console.WriteLine()
            Console.WriteLine("Client {0}, main contact {1}:", client.ClientCode, client.PrimeContactName)
            Console.Write(client.GetClientDetails())
            Dim register As GALVATEC.Register.RegisterList = GALVATEC.Register.RegisterList.GetList(clientCode, "", "%", "")
            Console.WriteLine("Register of {0}:", clientCode)
            For Each r As GALVATEC.Register.RegisterInfo In register
                Console.WriteLine("  {0} {1} job {2} from {3}: {4}", r.DateRegister.Text, r.RegisterType, r.JobNum, r.FromName, r.Description)
            Next
        Next

        CalbefenPrincipal.Logout()
        Console.WriteLine()
        ' This prints True once Logout has left an unauthenticated principal in
        ' Csla.ApplicationContext.
        Console.WriteLine("Logged out: {0}", Not Csla.ApplicationContext.User.Identity.IsAuthenticated)
        Return 0
    End Function

End Module
