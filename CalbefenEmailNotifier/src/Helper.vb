' Builds the SQL text the e-mail notifier runs, and picks the database connection type, for two
' back ends chosen by the isLX application setting. When isLX is 1, the methods produce
' Access-style SQL for an OleDb connection: "dbo." prefixes are removed, dates go between # marks,
' and booleans are compared with True. Otherwise they produce T-SQL for a SqlClient connection,
' and that text usually works from GETDATE() instead of the date text passed in. None of the query
' methods runs anything. The caller runs the returned text on the connection from getConDB, so
' both must follow the same isLX value. Text values are put into quoted literals only after they
' pass through SqlText.
Imports System.Text.RegularExpressions

''' <summary>
''' Every member is Shared. Apart from getConDB and IsEmailValid, each method only builds and
''' returns a SQL string.
''' </summary>
Public NotInheritable Class Helper

    ''' <summary>
    ''' Puts a caller's value inside a single-quoted SQL literal by doubling each apostrophe, so
    ''' O'Brien becomes O''Brien and stays one literal. Nothing becomes "", which turns into an
    ''' empty literal ''.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns a new connection that has not been opened; the caller opens it and disposes of it.
    ''' The query methods read isLX in the same way, so a connection made here matches the dialect
    ''' of their SQL.
    ''' </summary>
    Public Shared Function getConDB(ByVal strConn As String) As IDbConnection
        ' AppSettings returns a string, so the value is converted and compared numerically with 1.
        ' Any value other than 1 selects SQL Server.
        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
            Return New System.Data.OleDb.OleDbConnection(strConn)
        Else
            Return New System.Data.SqlClient.SqlConnection(strConn)
        End If
    End Function

    ''' <summary>
    ''' Returns the query for the company e-mail and web fields in the setup table. It does not
    ''' return an address itself.
    ''' </summary>
    Public Shared Function getComEmail() As String
        Dim strSQLExportDetails As String

        strSQLExportDetails = "SELECT strCompanyEMail, strCompanyWeb FROM dbo.zstblSetup"

        ' On the Access side the table has no schema prefix, so "dbo." is removed from the whole
        ' text.
        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then Return strSQLExportDetails.Replace("dbo.", "")

        Return strSQLExportDetails
    End Function

    ''' <summary>
    ''' Returns the query for the notifier's settings row, covering scheduling, subject, SMTP
    ''' server, port, SSL, authentication, credentials and the immediate-send options. Callers read
    ''' these columns by name from the result.
    ''' </summary>
    Public Shared Function getSetup() As String
        Dim sSql As New Text.StringBuilder()

        With sSql
            .AppendLine("SELECT EnableNotify, EnableMsgCollapse, UseLocalSmtp, NotifyTime, NotifyDays, NotifySubj, ")
            .AppendLine("NotifySmtpServer, NotifySmtpPort, NotifySmtpUseSSL,  NotifySmtpAuth, NotifySmtpUser, ")
            .AppendLine("NotifySmtpPass, UseSimpleNotify, txtDisipline, IsExchange ")
            .AppendLine(", bolSchedSendEmailImmed, intSchedEmailImmedProcessEvryMins ")
            .AppendLine("FROM dbo.zstblSetup")
        End With

        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then Return sSql.ToString.Replace("dbo.", "")

        Return sSql.ToString
    End Function

    ''' <summary>
    ''' Returns the query for one extended-setup key, the remind-once-only flag. Its value is what
    ''' callers then pass as RemindOnceOnly to the register query builders.
    ''' </summary>
    Public Shared Function getSetupEx() As String
        Dim sSql As New Text.StringBuilder()

        With sSql
            .AppendLine("SELECT KeyField, KeyValue ")
            .AppendLine("FROM dbo.zstblSetupEx ")
            .AppendLine("WHERE KeyField ='Setup.Notify.EmailNotifier.RemindOnceOnly'")
        End With

        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then Return sSql.ToString.Replace("dbo.", "")

        Return sSql.ToString

    End Function

    ''' <summary>
    ''' A plain text replace of "dbo." anywhere in the statement, including inside quoted values,
    ''' and only when isLX is 1. SQL Server text is returned unchanged.
    ''' </summary>
    Public Shared Function TSQLtoAccess(ByVal sql As String) As String
        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then Return sql.Replace("dbo.", "")

        Return sql
    End Function
    ''' <summary>
    ''' Returns the query that lists the employee codes with register items due for notification.
    ''' The isSimpleNotify flag chooses between a status-checked form and a simple form. Only the
    ''' Access branch uses dt. If neither branch matches, the result is "".
    ''' </summary>
    Public Shared Function getRegisterIDListSQL(ByVal dt As String, ByVal isSimpleNotify As Boolean, ByVal RemindOnceOnly As Boolean) As String
        ' Determine if notifications have already been sent for the item,
        ' so we should not notify again for it
        Dim strSQL As String = ""
        ' dt goes between # marks as written and is not passed through SqlText, so it must be date
        ' text the Access engine accepts.
        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
            If (isSimpleNotify = False) Then
                ' Access needs the first join in parentheses when a query has several joins. There
                ' is no GROUP BY here, so an employee comes back once for each matching item.
                strSQL = "SELECT r.EmpNotify FROM (tblRegister AS r INNER JOIN tblEmployees AS e ON r.EmpNotify = e.[Employee Code]) " & _
                         "INNER JOIN tlkpDiaryStatus AS ds ON r.strRegisterStatus = ds.Status " & _
                         "WHERE (r.dteRegisterDate <= #" & dt & "#) AND (ds.Notify = True)"
            ElseIf (isSimpleNotify = True) Then
                ' The simple form skips the status lookup and groups by EmpNotify, giving one row
                ' per employee. The WHERE on r.dteRegisterDate drops the employee-only rows that
                ' the RIGHT JOIN would add.
                strSQL = "SELECT r.EmpNotify FROM tblRegister AS r RIGHT JOIN tblEmployees AS e ON " & _
                         "r.EmpNotify = e.[Employee Code] WHERE (r.dteRegisterDate <= #" & dt & "#) GROUP BY r.EmpNotify"
            End If
        Else
            If (isSimpleNotify = False) Then
                ' The T-SQL form measures due time against GETDATE(), so dt is ignored here.
                strSQL = "SELECT " & _
                            "r.EmpNotify " & _
                        "FROM tblRegister AS r  " & _
                             " JOIN tblEmployees AS e " & _
                               "ON r.EmpNotify = e.[Employee Code]  " & _
                             " JOIN tlkpDiaryStatus AS ds " & _
                                "ON r.strRegisterStatus = ds.Status "

                ' With RemindOnceOnly, an item matches when its register date has already passed,
                ' or when the calendar date of its reminder moment is today. Otherwise it matches
                ' from the reminder moment onward. For example, a reminder moment of 06:30 today
                ' matches in either mode at 07:00 today. At 07:00 tomorrow it still matches
                ' without RemindOnceOnly, but with RemindOnceOnly it matches only if the register
                ' date itself has passed.
                If (RemindOnceOnly = True) Then
                    strSQL = strSQL & "WHERE      (r.dteRegisterDate <= GETDATE() OR Convert(date, ("
                Else
                    strSQL = strSQL & "WHERE      ("
                End If

                ' The reminder moment is the register date with RmndDueDay days, then RmndDueHour
                ' hours, then RmndDueMin minutes subtracted, and a NULL offset counts as 0. A
                ' register time of 09:00 with offsets 1, 2 and 30 gives 06:30 on the previous day.
                strSQL = strSQL & _
                   "               DateAdd(Minute, -1 * ISNULL(r.RmndDueMin, 0), " & _
                   "                  DateAdd(Hour, -1 * ISNULL(r.RmndDueHour, 0), " & _
                   "                      DateAdd(Day, -1 * ISNULL(r.RmndDueDay, 0), r.dteRegisterDate) " & _
                   "                  ) " & _
                   "              )"

                ' This closes the brackets opened by the WHERE prefix above, so the two
                ' RemindOnceOnly tests must always use the same value.
                If (RemindOnceOnly = True) Then
                    strSQL = strSQL & "           )) = Convert(date, GETDATE())) "
                Else
                    strSQL = strSQL & "           ) <= GETDATE() "
                End If

                ' An item is skipped once its notify status is 'Success' (NULL counts as empty).
                ' It is also skipped when the employee already has a current RegisterItem action
                ' row for this item's Counter.
                strSQL = strSQL & _
                        "       AND (ds.Notify = 1) " & _
                        "       AND ISNULL(r.strNotifyStatus,'') <> 'Success' " & _
                        "       AND r.EmpNotify NOT IN ( " & _
                        "          SELECT strEmpCode FROM tblNotifyActionTaken " & _
                        "          WHERE " & _
                        "                  bolCurrent = 1 " & _
                        "              AND lngRegId = r.Counter " & _
                        "              AND strNotifyType = 'RegisterItem' " & _
                        "      ) "

            ElseIf (isSimpleNotify = True) Then
                ' The T-SQL simple form has the same due-time and exclusion rules but no status
                ' lookup. It groups by EmpNotify, so each employee code comes back once.
                strSQL = "SELECT " & _
                           "r.EmpNotify " & _
                        "FROM tblRegister AS r " & _
                             "RIGHT JOIN tblEmployees AS e " & _
                             "ON r.EmpNotify = e.[Employee Code] "

                If (RemindOnceOnly = True) Then
                    strSQL = strSQL & "WHERE      (r.dteRegisterDate <= GETDATE() OR Convert(date, ("
                Else
                    strSQL = strSQL & "WHERE      ("
                End If

                strSQL = strSQL & _
                    "               DateAdd(Minute, -1 * ISNULL(r.RmndDueMin, 0), " & _
                    "                  DateAdd(Hour, -1 * ISNULL(r.RmndDueHour, 0), " & _
                    "                      DateAdd(Day, -1 * ISNULL(r.RmndDueDay, 0), r.dteRegisterDate) " & _
                    "                  ) " & _
                    "              )"

                If (RemindOnceOnly = True) Then
                    strSQL = strSQL & "           )) = Convert(date, GETDATE())) "
                Else
                    strSQL = strSQL & "           ) <= GETDATE() "
                End If

                strSQL = strSQL & _
                        "       AND ISNULL(r.strNotifyStatus,'') <> 'Success' " & _
                        "       AND r.EmpNotify NOT IN ( " & _
                        "          SELECT strEmpCode FROM tblNotifyActionTaken " & _
                        "          WHERE " & _
                        "                  bolCurrent = 1 " & _
                        "              AND lngRegId = r.Counter " & _
                        "              AND strNotifyType = 'RegisterItem' " & _
                        "      ) GROUP BY r.EmpNotify"
            End If
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the query for distinct crew chief codes with schedules from the schedule date
    ''' onward. When SendFull is False, it keeps only rows changed after strLastSentDate.
    ''' </summary>
    Public Shared Function getScheduleCrewChiefIDListSQL(ByVal strSchedDate As String, ByVal strLastSentDate As String, ByVal SendFull As Boolean) As String
        Dim sSQL As String = ""

        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
            ' EmpCrew holds '~'-separated codes, and this keeps the text before the first '~'.
            ' "AB~CD" gives "AB", and "AB" with no '~' is returned whole.
            sSQL = "SELECT DISTINCT" & _
                    "  case when charindex('~', [EmpCrew]) > 0" & _
                    " then substring([EmpCrew],1,charindex('~', [EmpCrew])-1) " & _
                    " Else [EmpCrew] " & _
                    " end" & _
                    " FROM tblCrewSchedules AS cs WHERE (cs.SchedDate >= #" & strSchedDate & "#) "
            ' An incremental run sends only schedules whose LastUpdated is later than the last
            ' send time. A full run skips this filter.
            If SendFull = False Then
                sSQL = sSQL & "AND (cs.LastUpdated > '" & SqlText(strLastSentDate) & "')"
            End If
        Else
            ' strSchedDate is not used here. CONVERT style 112 formats today as yyyymmdd, and
            ' casting that back gives today at midnight, so every schedule from today on is
            ' included.
            sSQL = "SELECT DISTINCT" & _
                    "  case when charindex('~', [EmpCrew]) > 0" & _
                    " then substring([EmpCrew],1,charindex('~', [EmpCrew])-1) " & _
                    " Else [EmpCrew] " & _
                    " end" & _
                    " FROM tblCrewSchedules AS cs WHERE (cs.SchedDate >= " & _
                    "CAST( CONVERT( CHAR(8), GetDate(), 112) AS DATETIME)" & _
                     ") "
            If SendFull = False Then
                ' strLastSentDate must be text that CAST can turn into DATETIME, or the query
                ' fails when it runs.
                sSQL = sSQL & "AND cs.LastUpdated > CAST('" & SqlText(strLastSentDate) & "' AS DATETIME)"
            End If
        End If

        Return sSQL
    End Function

    ''' <summary>
    ''' Returns the query for one crew chief's schedule rows, joined to job, task and client
    ''' details. It uses the same date and LastUpdated filters as getScheduleCrewChiefIDListSQL, so
    ''' its rows match the chiefs that method lists.
    ''' </summary>
    Public Shared Function getSchedInfoSQL(ByVal empcode As String, ByVal strSchedDate As String, ByVal strLastSentDate As String, ByVal SendFull As Boolean) As String
        Dim sSQL As String = ""

        Dim strSQLScheduleList As New Text.StringBuilder()

        With strSQLScheduleList
            .AppendLine("SELECT")
            ' The employee code is written in as a constant column, so every row carries EmpNotify
            ' even though no table supplies it.
            .AppendLine(" '" & SqlText(empcode) & "' AS EmpNotify,")
            .AppendLine("	cs.JobNo,")
            .AppendLine("	cs.SchedDate,")
            .AppendLine("	cs.Notes,")
            .AppendLine("	cs.EstHours,")
            .AppendLine("	jobs.[Job Description],")
            .AppendLine("	jobs.[Street Number],")
            .AppendLine("	jobs.[Lot],")
            .AppendLine("	jobs.[Street Name],")
            .AppendLine("	jobs.[Locality], ")
            .AppendLine("	clients.[Company Name],")
            .AppendLine("	tasks.TaskCode,")
            .AppendLine("	tasks.[strTaskName], ")
            .AppendLine("	jobs.[txtJobName], ")
            .AppendLine("	jobs.[Work Status] ")
            ' The LEFT OUTER JOINs keep a schedule row even when no job, task or client matches,
            ' and those columns come back NULL. The parentheses nest the joins in the way Access
            ' requires.
            .AppendLine("FROM ((tblCrewSchedules AS cs ")
            .AppendLine("LEFT OUTER JOIN tblJobs AS jobs ON cs.JobNo = jobs.[Job Number]) ")
            .AppendLine("LEFT OUTER JOIN tblJobsNotes AS tasks ON cs.TaskNo = tasks.[Task No]) ")
            .AppendLine("LEFT OUTER JOIN tblClients AS clients ON jobs.Client = clients.[Client Code] ")
        End With

        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
            With strSQLScheduleList
                .AppendLine("WHERE (cs.SchedDate >= #" & strSchedDate & "#) ")
                If SendFull = False Then
                    .AppendLine(" AND (cs.LastUpdated > '" & SqlText(strLastSentDate) & "')")
                End If
                ' The Access branch writes the pattern with * as its trailing wildcard.
                .AppendLine("AND ((cs.EmpCrew + '~') LIKE '" & SqlText(empcode) & "~%*') ")
                .AppendLine("ORDER BY")
                .AppendLine(" cs.SchedDate DESC, clients.[Company Name] DESC, cs.JobNo DESC, tasks.TaskCode DESC   ")
            End With
            sSQL = strSQLScheduleList.ToString()
        Else
            With strSQLScheduleList
                .AppendLine("WHERE (cs.SchedDate >= CAST( CONVERT( CHAR(8), GetDate(), 112) AS DATETIME) ) ")
                If SendFull = False Then
                    .AppendLine("AND cs.LastUpdated > CAST('" & SqlText(strLastSentDate) & "' AS DATETIME) ")
                End If
                ' Adding '~' to EmpCrew makes the match exact on the first code. For code AB, "AB"
                ' becomes "AB~" and matches, and "AB~CD~" matches, but "ABC~" does not. A code
                ' that only appears after the first '~' never matches.
                .AppendLine("AND ((cs.EmpCrew + '~') LIKE '" & SqlText(empcode) & "~%') ")
                .AppendLine("ORDER BY")
                ' Rows come newest date first, then by client, job and task, all descending.
                .AppendLine(" cs.SchedDate DESC, clients.[Company Name] DESC, cs.JobNo DESC, tasks.TaskCode DESC   ")
            End With
            sSQL = strSQLScheduleList.ToString()
        End If

        Return sSQL
    End Function

    ''' <summary>
    ''' Returns the query for one employee's due register items. Method 0 does not check the diary
    ''' status, while method 1 keeps only statuses whose Notify flag is set. Any other method value
    ''' returns "".
    ''' </summary>
    Public Shared Function getRegisterListSQL(ByVal method As Integer, ByVal dt As String, ByVal empcode As String, ByVal RemindOnceOnly As Boolean) As String
        Dim strSQL As String = ""
        Dim strSQLRegisterList As New Text.StringBuilder

        Select Case method
            Case 0
                If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
                    With strSQLRegisterList
                        .AppendLine("SELECT")
                        .AppendLine("	r.EmpNotify,")
                        .AppendLine("	r.strJobReference,")
                        .AppendLine("	r.strClientCode,")
                        .AppendLine("	r.dteRegisterDate,")
                        .AppendLine("	r.strRegisterType,")
                        .AppendLine("	r.Counter,")
                        .AppendLine("	r.Details,")
                        .AppendLine("   r.strRe ")
                        .AppendLine("FROM tblRegister AS r")
                        .AppendLine("RIGHT JOIN tblEmployees AS e ON r.EmpNotify = e.[Employee Code]")
                        ' dt is placed between # marks without escaping. Only empcode goes through
                        ' SqlText.
                        .AppendLine("WHERE (r.dteRegisterDate <= #" & dt & "#) ")
                        .AppendLine("AND (r.EmpNotify = '" & SqlText(empcode) & "')")
                        .AppendLine("ORDER BY")
                        .AppendLine(" r.dteRegisterDate DESC, r.strJobReference DESC, r.strClientCode DESC     ")
                    End With
                    strSQL = strSQLRegisterList.ToString()

                Else
                    ' In this T-SQL form, method 0 joins the job name, work status and status
                    ' description. The status join is a LEFT JOIN, so items with no status row are
                    ' still returned.
                    strSQL = "SELECT dbo.tblRegister.EmpNotify, dbo.tblRegister.strJobReference, " & _
                             "dbo.tblRegister.strClientCode, " & _
                             "dbo.tblRegister.dteRegisterDate, " & _
                             "dbo.tblRegister.strRegisterType, " & _
                             "dbo.tblRegister.Counter, " & _
                             "dbo.tblRegister.Details, " & _
                             "dbo.tblRegister.strRe, " & _
                             "dbo.tblJobs.txtJobName, " & _
                             "dbo.tblJobs.[Work Status], " & _
                             "DS.[Status Description] " & _
                             "FROM (dbo.tblRegister RIGHT OUTER JOIN dbo.tblEmployees " & _
                             "ON dbo.tblRegister.EmpNotify = dbo.tblEmployees.[Employee Code]) " & _
                             "LEFT OUTER JOIN dbo.tblJobs ON dbo.tblRegister.strJobReference = dbo.tblJobs.[Job Number] " & _
                             "LEFT JOIN tlkpDiaryStatus DS ON tblRegister.strRegisterStatus = DS.Status "

                    ' This uses the same reminder-moment and RemindOnceOnly rules as
                    ' getRegisterIDListSQL, with the full dbo.tblRegister names in place of an
                    ' alias.
                    If (RemindOnceOnly = True) Then
                        strSQL = strSQL & "WHERE      (dbo.tblRegister.dteRegisterDate <= GETDATE() OR Convert(date, ("
                    Else
                        strSQL = strSQL & "WHERE      ("
                    End If

                    strSQL = strSQL & _
                            "               DateAdd(Minute, -1 * ISNULL(dbo.tblRegister.RmndDueMin, 0), " & _
                            "                   DateAdd(Hour, -1 * ISNULL(dbo.tblRegister.RmndDueHour, 0), " & _
                            "                       DateAdd(Day, -1 * ISNULL(dbo.tblRegister.RmndDueDay, 0), dbo.tblRegister.dteRegisterDate) " & _
                            "                   ) " & _
                            "               )"

                    If (RemindOnceOnly = True) Then
                        strSQL = strSQL & "           )) = Convert(date, GETDATE())) "
                    Else
                        strSQL = strSQL & "           ) <= GETDATE() "
                    End If

                    ' The item must belong to empcode, must not be marked 'Success', and must not
                    ' already have a current RegisterItem action by this employee. Results come
                    ' newest first.
                    strSQL = strSQL & _
                            "       AND (dbo.tblRegister.EmpNotify = '" & SqlText(empcode) & "') " & _
                            "       AND ISNULL(dbo.tblRegister.strNotifyStatus,'') <> 'Success' " & _
                            "       AND dbo.tblRegister.EmpNotify NOT IN ( " & _
                            "           SELECT strEmpCode FROM tblNotifyActionTaken " & _
                            "           WHERE " & _
                            "                   bolCurrent = 1 " & _
                            "               AND lngRegId =dbo.tblRegister.Counter " & _
                            "               AND strNotifyType = 'RegisterItem' " & _
                            "       ) ORDER BY dbo.tblRegister.dteRegisterDate DESC , dbo.tblRegister.strJobReference DESC , dbo.tblRegister.strClientCode DESC"
                End If
            ' Method 1 uses an INNER JOIN on the diary status, so an item whose status has no
            ' lookup row is left out.
            Case 1
                If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
                    With strSQLRegisterList
                        .AppendLine("SELECT")
                        .AppendLine("	r.EmpNotify,")
                        .AppendLine("	r.strJobReference,")
                        .AppendLine("	r.strClientCode,")
                        .AppendLine("	r.dteRegisterDate,")
                        .AppendLine("	r.strRegisterType,")
                        .AppendLine("	r.Counter,")
                        .AppendLine("	r.Details,")
                        .AppendLine("   r.strRe ")
                        .AppendLine("FROM tblRegister AS r")
                        .AppendLine("INNER JOIN tlkpDiaryStatus AS ds ON r.strRegisterStatus = ds.Status")
                        .AppendLine("WHERE (r.dteRegisterDate <= #" & dt & "#) ")
                        .AppendLine("AND (r.EmpNotify = '" & SqlText(empcode) & "') AND (ds.Notify = True)")
                        .AppendLine("ORDER BY")
                        .AppendLine(" r.dteRegisterDate DESC, r.strJobReference DESC, r.strClientCode DESC     ")
                    End With
                    strSQL = strSQLRegisterList.ToString()

                Else
                    With strSQLRegisterList
                        .AppendLine("SELECT")
                        .AppendLine("	r.EmpNotify,")
                        .AppendLine("	r.strJobReference,")
                        .AppendLine("	r.strClientCode,")
                        .AppendLine("	r.dteRegisterDate,")
                        .AppendLine("	r.strRegisterType,")
                        .AppendLine("	r.Counter,")
                        .AppendLine("	r.Details,")
                        .AppendLine("   r.strRe,")
                        .AppendLine("   j.txtJobName,")
                        .AppendLine("   j.[Work Status],")
                        .AppendLine("   ds.[Status Description] ")
                        .AppendLine("FROM tblRegister AS r")
                        .AppendLine("INNER JOIN tlkpDiaryStatus AS ds ON r.strRegisterStatus = ds.Status")
                        .AppendLine("LEFT OUTER JOIN tblJobs AS j ON r.strJobReference = j.[Job Number]")

                        ' The bracket count in the closing line depends on RemindOnceOnly, because
                        ' that branch opens an extra "Convert(date, (" group. Both tests must use
                        ' the same value, or the SQL will not parse.
                        If (RemindOnceOnly = True) Then
                            .AppendLine("WHERE (r.dteRegisterDate <= GETDATE() OR Convert(date, (")
                        Else
                            .AppendLine("WHERE (")
                        End If

                        .AppendLine("           DateAdd(Minute, -1 * ISNULL(r.RmndDueMin, 0), ")
                        .AppendLine("           DateAdd(Hour, -1 * ISNULL(r.RmndDueHour, 0), ")
                        .AppendLine("           DateAdd(Day, -1 * ISNULL(r.RmndDueDay, 0), ")
                        If (RemindOnceOnly = True) Then
                            .AppendLine("           r.dteRegisterDate))))) = Convert(date, GETDATE()))")
                        Else
                            .AppendLine("           r.dteRegisterDate)))) <= GETDATE()")
                        End If

                        .AppendLine("       AND (r.EmpNotify = '" & SqlText(empcode) & "') AND (ds.Notify = 1)")
                        .AppendLine("       AND ISNULL(r.strNotifyStatus,'') <> 'Success' ")
                        .AppendLine("       AND r.EmpNotify NOT IN (")
                        .AppendLine("           SELECT strEmpCode FROM tblNotifyActionTaken")
                        .AppendLine("           WHERE")
                        .AppendLine("                   bolCurrent = 1")
                        .AppendLine("               AND lngRegId = r.Counter")
                        .AppendLine("               AND strNotifyType = 'RegisterItem'")
                        .AppendLine("       ) ")
                        .AppendLine("ORDER BY")
                        .AppendLine(" r.dteRegisterDate DESC, r.strJobReference DESC, r.strClientCode DESC     ")
                    End With
                    strSQL = strSQLRegisterList.ToString

                    strSQL = String.Format(strSQL, dt)

                End If
        End Select

        Return strSQL
    End Function

    ''' <summary>
    ''' This is the group version of getRegisterListSQL, where EmpNotify holds a group code. No
    ''' return type is declared, so callers receive the SQL string typed as Object.
    ''' </summary>
    Public Shared Function getGroupRegisterListSQL(ByVal method As Integer, ByVal dt As String, ByVal groupname As String, ByVal RemindOnceOnly As Boolean)
        Dim strSQL As String = ""
        Dim strSQLRegisterList As New Text.StringBuilder

        Select Case method
            Case 0
                If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
                    With strSQLRegisterList
                        .AppendLine("SELECT")
                        .AppendLine("   r.EmpNotify,")
                        .AppendLine("	r.strJobReference,")
                        .AppendLine("	r.strClientCode,")
                        .AppendLine("   r.dteRegisterDate,")
                        .AppendLine("   r.strRegisterType, ")
                        .AppendLine("   r.Counter, ")
                        .AppendLine("	r.Details,")
                        .AppendLine("      r.strRe")
                        .AppendLine("FROM")
                        .AppendLine("	tblRegister AS r")
                        ' The WHERE conditions on r remove the group-only rows that the RIGHT JOIN
                        ' adds, so only register rows for groupname are returned.
                        .AppendLine("RIGHT JOIN tblNotifyGroups AS ng ON r.EmpNotify = ng.GroupCode")
                        .AppendLine("WHERE (r.dteRegisterDate <= #" & dt & "#) AND (r.EmpNotify = '" & SqlText(groupname) & "') ")
                        .AppendLine("ORDER BY")
                        .AppendLine("   r.dteRegisterDate DESC, r.strJobReference DESC, r.strClientCode DESC")
                    End With
                    strSQL = strSQLRegisterList.ToString
                Else
                    ' Joining each group member and their roles repeats every item once per
                    ' member, and DISTINCT folds those copies back together. The CONVERT cuts
                    ' Details to 255 characters and leaves the column without a name, so callers
                    ' must read it by position.
                    strSQL = "SELECT DISTINCT " & _
                             "dbo.tblRegister.EmpNotify, " & _
                             "dbo.tblRegister.strJobReference, " & _
                             "dbo.tblRegister.strClientCode, " & _
                             "dbo.tblRegister.dteRegisterDate, " & _
                             "dbo.tblRegister.strRegisterType, " & _
                             "dbo.tblRegister.Counter, " & _
                             "CONVERT(varchar(255), dbo.tblRegister.Details), " & _
                             "dbo.tblRegister.strRe, " & _
                             "dbo.tblJobs.txtJobName, " & _
                             "dbo.tblJobs.[Work Status], " & _
                             "DS.[Status Description] " & _
                             "FROM dbo.tblRegister LEFT JOIN dbo.tblNotifyGroups ON dbo.tblRegister.EmpNotify = dbo.tblNotifyGroups.GroupCode " & _
                             "LEFT JOIN dbo.tblJobs ON dbo.tblRegister.strJobReference = dbo.tblJobs.[Job Number] " & _
                             "LEFT JOIN tblEmployeesGroups EG ON tblRegister.EmpNotify = EG.GroupCode " & _
                             "LEFT JOIN tblEmployees E ON EG.EmpCode = E.[Employee Code] " & _
                             "LEFT JOIN tblNotifyGroupsRole NGRE ON E.strGroupRole = NGRE.strGroupRole " & _
                             "LEFT JOIN tblNotifyGroupsRole NGR ON EG.strGroupRole = NGR.strGroupRole " & _
                             "LEFT JOIN tlkpDiaryStatus DS ON tblRegister.strRegisterStatus = DS.Status "

                    ' This uses the same reminder-moment and RemindOnceOnly rules as the
                    ' per-employee queries.
                    If (RemindOnceOnly = True) Then
                        strSQL = strSQL & "WHERE      (dbo.tblRegister.dteRegisterDate <= GETDATE() OR Convert(date, ("
                    Else
                        strSQL = strSQL & "WHERE      ("
                    End If

                    strSQL = strSQL & _
                              "               DateAdd(Minute, -1 * ISNULL(dbo.tblRegister.RmndDueMin, 0), " & _
                              "                   DateAdd(Hour, -1 * ISNULL(dbo.tblRegister.RmndDueHour, 0), " & _
                              "                       DateAdd(Day, -1 * ISNULL(dbo.tblRegister.RmndDueDay, 0), dbo.tblRegister.dteRegisterDate) " & _
                              "                   ) " & _
                              "               )"

                    If (RemindOnceOnly = True) Then
                        strSQL = strSQL & "           )) = Convert(date, GETDATE())) "
                    Else
                        strSQL = strSQL & "           ) <= GETDATE() "
                    End If

                    ' An item remains while at least one member has no current RegisterItem action
                    ' for it. Both role lookups must give bolNotifyIfNoneAccepted = 0. A missing
                    ' role row gives NULL, which fails "= 0", so that member's rows are dropped.
                    strSQL = strSQL & _
                             "       AND (dbo.tblRegister.EmpNotify = '" & SqlText(groupname) & "') " & _
                             "       AND ISNULL(dbo.tblRegister.strNotifyStatus,'') <> 'Success' " & _
                             "       AND EG.EmpCode NOT IN ( " & _
                             "           SELECT strEmpCode FROM tblNotifyActionTaken " & _
                             "           WHERE " & _
                             "                   bolCurrent = 1 " & _
                             "               AND lngRegId = dbo.tblRegister.Counter " & _
                             "               AND strNotifyType = 'RegisterItem' " & _
                             "       ) " & _
                             "       AND NGR.bolNotifyIfNoneAccepted = 0 " & _
                             "       AND NGRE.bolNotifyIfNoneAccepted = 0 " & _
                             "ORDER BY dbo.tblRegister.dteRegisterDate DESC , dbo.tblRegister.strJobReference DESC , dbo.tblRegister.strClientCode DESC"
                End If
            ' Method 1 repeats method 0 for groups and adds the diary status Notify check.
            Case 1
                If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
                    With strSQLRegisterList
                        .AppendLine("SELECT")
                        .AppendLine("   r.EmpNotify,")
                        .AppendLine("	r.strJobReference,")
                        .AppendLine("	r.strClientCode,")
                        .AppendLine("   r.dteRegisterDate,")
                        .AppendLine("   r.strRegisterType, ")
                        .AppendLine("   r.Counter, ")
                        .AppendLine("	r.Details,")
                        .AppendLine("      r.strRe")
                        .AppendLine("FROM")
                        .AppendLine("	tblRegister AS r")
                        .AppendLine("INNER JOIN tlkpDiaryStatus AS ds ON r.strRegisterStatus = ds.Status")
                        .AppendLine("WHERE (r.dteRegisterDate <= #" & dt & "#) AND (r.EmpNotify = '" & SqlText(groupname) & "') ")
                        .AppendLine(" AND (ds.Notify = True)")
                        .AppendLine("ORDER BY")
                        .AppendLine("   r.dteRegisterDate DESC, r.strJobReference DESC, r.strClientCode DESC")
                    End With
                    strSQL = strSQLRegisterList.ToString
                Else
                    With strSQLRegisterList
                        ' DISTINCT and the truncated, unnamed Details column behave as in method
                        ' 0.
                        .AppendLine("SELECT DISTINCT ")
                        .AppendLine("   r.EmpNotify,")
                        .AppendLine("	r.strJobReference,")
                        .AppendLine("	r.strClientCode,")
                        .AppendLine("   r.dteRegisterDate,")
                        .AppendLine("   r.strRegisterType, ")
                        .AppendLine("   r.Counter, ")
                        .AppendLine("	CONVERT(varchar(255), r.Details),")
                        .AppendLine("   r.strRe,")
                        .AppendLine("   j.txtJobName,")
                        .AppendLine("   j.[Work Status],")
                        .AppendLine("   ds.[Status Description] ")
                        .AppendLine("FROM dbo.tblRegister AS r")
                        .AppendLine("   LEFT JOIN dbo.tblNotifyGroups ON r.EmpNotify = dbo.tblNotifyGroups.GroupCode ")
                        .AppendLine("   LEFT JOIN dbo.tblJobs AS j ON r.strJobReference = j.[Job Number] ")
                        .AppendLine("   LEFT JOIN tblEmployeesGroups EG ON r.EmpNotify = EG.GroupCode ")
                        .AppendLine("   LEFT JOIN tblEmployees E ON EG.EmpCode = E.[Employee Code] ")
                        .AppendLine("   LEFT JOIN tblNotifyGroupsRole NGRE ON E.strGroupRole = NGRE.strGroupRole ")
                        .AppendLine("   LEFT JOIN tblNotifyGroupsRole NGR ON EG.strGroupRole = NGR.strGroupRole ")
                        .AppendLine("   LEFT JOIN tlkpDiaryStatus AS ds ON r.strRegisterStatus = ds.Status ")

                        If (RemindOnceOnly = True) Then
                            .AppendLine("WHERE (r.dteRegisterDate <= GETDATE() OR Convert(date, (")
                        Else
                            .AppendLine("WHERE (")
                        End If

                        .AppendLine("           DateAdd(Minute, -1 * ISNULL(r.RmndDueMin, 0), ")
                        .AppendLine("           DateAdd(Hour, -1 * ISNULL(r.RmndDueHour, 0), ")
                        .AppendLine("           DateAdd(Day, -1 * ISNULL(r.RmndDueDay, 0), ")

                        If (RemindOnceOnly = True) Then
                            .AppendLine("           r.dteRegisterDate))))) = Convert(date, GETDATE()))")
                        Else
                            .AppendLine("           r.dteRegisterDate)))) <= GETDATE()")
                        End If

                        ' Apart from the status check, these filters match method 0, including the
                        ' per-member action exclusion and the two role flags.
                        .AppendLine("   AND (r.EmpNotify = '" & SqlText(groupname) & "') ")
                        .AppendLine("   AND ISNULL(r.strNotifyStatus,'') <> 'Success' ")
                        .AppendLine("   AND EG.EmpCode NOT IN (")
                        .AppendLine("           SELECT strEmpCode FROM tblNotifyActionTaken")
                        .AppendLine("           WHERE")
                        .AppendLine("               bolCurrent = 1")
                        .AppendLine("               AND lngRegId = r.Counter")
                        .AppendLine("               AND strNotifyType = 'RegisterItem'")
                        .AppendLine("           ) ")
                        .AppendLine("   AND NGR.bolNotifyIfNoneAccepted = 0 ")
                        .AppendLine("   AND NGRE.bolNotifyIfNoneAccepted = 0 ")
                        .AppendLine(" AND (ds.Notify = 1)")
                        .AppendLine("ORDER BY")
                        .AppendLine("   r.dteRegisterDate DESC, r.strJobReference DESC, r.strClientCode DESC")

                    End With
                    strSQL = strSQLRegisterList.ToString
                    strSQL = String.Format(strSQL, dt)
                End If
        End Select

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the query for the group codes with register items due. No return type is declared,
    ''' so the SQL string comes back as Object.
    ''' </summary>
    Public Shared Function getRegGroupsSQL(ByVal dt As String, ByVal isSimpleNotify As Boolean)
        Dim strSQL As String = ""
        Dim strSQLRegisterList As New Text.StringBuilder

        If System.Configuration.ConfigurationManager.AppSettings("isLX") = 1 Then
            If (isSimpleNotify = False) Then
                With strSQLRegisterList
                    .AppendLine("SELECT")
                    .AppendLine("   r.EmpNotify")
                    .AppendLine("FROM (tblRegister AS r")
                    .AppendLine("INNER JOIN tblNotifyGroups AS ng ON r.EmpNotify = ng.GroupCode)")
                    .AppendLine("INNER JOIN tlkpDiaryStatus AS ds ON r.strRegisterStatus = ds.Status")
                    .AppendLine("WHERE (r.dteRegisterDate <= #" & dt & "#) AND (ds.Notify = True)")
                    ' Grouping by both EmpNotify and dteRegisterDate gives one row per group for
                    ' each distinct register date, so a group can appear more than once.
                    .AppendLine("GROUP BY r.EmpNotify, r.dteRegisterDate ")
                End With


            ElseIf (isSimpleNotify = True) Then
                With strSQLRegisterList
                    .AppendLine("SELECT")
                    .AppendLine("   r.EmpNotify")
                    .AppendLine("FROM tblRegister AS r")
                    ' The simple form has no status check. The WHERE on r drops the groups that
                    ' have no register rows.
                    .AppendLine("RIGHT JOIN tblNotifyGroups AS ng ON r.EmpNotify = ng.GroupCode ")
                    .AppendLine("WHERE(r.dteRegisterDate <= #" & dt & "#)")
                    .AppendLine("GROUP BY r.EmpNotify, r.dteRegisterDate ")
                    .AppendLine("ORDER BY r.dteRegisterDate DESC")
                End With

            End If
            strSQL = strSQLRegisterList.ToString

        Else
            ' The T-SQL forms use the reminder moment against GETDATE() and ignore dt. They have
            ' no RemindOnceOnly option and always use the due-or-past rule.
            If (isSimpleNotify = False) Then
                With strSQLRegisterList
                    .AppendLine("SELECT")
                    .AppendLine("   r.EmpNotify")
                    .AppendLine("FROM (tblRegister AS r")
                    .AppendLine("INNER JOIN tblNotifyGroups AS ng ON r.EmpNotify = ng.GroupCode)")
                    .AppendLine("INNER JOIN tlkpDiaryStatus AS ds ON r.strRegisterStatus = ds.Status")
                    .AppendLine("WHERE (DateAdd(Minute, -1 * ISNULL(r.RmndDueMin, 0), ")
                    .AppendLine("DateAdd(Hour, -1 * ISNULL(r.RmndDueHour, 0), ")
                    .AppendLine("DateAdd(Day, -1 * ISNULL(r.RmndDueDay, 0), ")
                    .AppendLine("r.dteRegisterDate)))) <= GETDATE() ")
                    .AppendLine("AND (ds.Notify = 1)")
                    .AppendLine("GROUP BY r.EmpNotify, r.dteRegisterDate ")
                End With

            ElseIf (isSimpleNotify = True) Then
                ' Like the Access simple form, this has no status check, and rows come with the
                ' latest register date first.
                With strSQLRegisterList
                    .AppendLine("SELECT")
                    .AppendLine("   r.EmpNotify")
                    .AppendLine("FROM tblRegister AS r")
                    .AppendLine("RIGHT JOIN tblNotifyGroups AS ng ON r.EmpNotify = ng.GroupCode ")
                    .AppendLine("WHERE (DateAdd(Minute, -1 * ISNULL(r.RmndDueMin, 0), ")
                    .AppendLine("DateAdd(Hour, -1 * ISNULL(r.RmndDueHour, 0), ")
                    .AppendLine("DateAdd(Day, -1 * ISNULL(r.RmndDueDay, 0), ")
                    .AppendLine("r.dteRegisterDate)))) <= GETDATE()")
                    .AppendLine("GROUP BY r.EmpNotify, r.dteRegisterDate ")
                    .AppendLine("ORDER BY r.dteRegisterDate DESC")
                End With

            End If
            strSQL = strSQLRegisterList.ToString

            strSQL = String.Format(strSQL, dt)
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Trims the address and checks it against a pattern. Nothing throws when Trim is called, so
    ''' callers must pass a string.
    ''' </summary>
    Public Shared Function IsEmailValid(ByVal email As String) As Boolean
        Dim newaddress As String = email.Trim()
        Return Regex.IsMatch(newaddress, "^[\w\.\-]+@[a-zA-Z0-9\-]+(\.[a-zA-Z0-9\-]{1,})*(\.[a-zA-Z]{2,}){1,2}$")
    End Function
End Class
