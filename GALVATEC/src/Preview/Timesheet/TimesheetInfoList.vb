' Loads a read-only list of one employee's timesheet rows from SQL Server and exposes each row as
' an immutable TimesheetInfo. Callers use GetList or GetListBySession, which fill a Criteria
' object and pass it to the CSLA data portal. DataPortal_Fetch then runs either a stored procedure
' for a date range or a built SELECT for a list of timesheet numbers, and it creates one
' TimesheetInfo per reader row. When FillMissingDays is set, each day in the range that has no row
' gets a placeholder item holding only its date, added after the fetched rows. The list also gives
' a count and a total of Quantity across its items.
Imports System.Text
Imports Csla
Imports GALVATEC.Application

Namespace Preview.Timesheet
    ''' <summary>
    ''' One timesheet row, read-only to callers. Fetch fills it from the reader's current row, or
    ''' the Date-only constructor fills it as a placeholder for an empty day.
    ''' </summary>
    <Serializable()> _
    Public Class TimesheetInfo
        Inherits ReadOnlyBase(Of TimesheetInfo)

#Region " Business Methods "

#Region " Properties "

        Private mTimesheetId As Integer
        Private mDate As SmartDate
        ''' <summary>
        ''' Fetch converts the DayOfWeek enum to Integer before storing it, so this holds the number
        ''' as text, e.g. "3" for a Wednesday and "0" for a Sunday.
        ''' </summary>
        Private mDayOfWeek As String
        Private mStatusCode As String
        Private mStatusDesc As String
        Private mDescription As String
        Private mEmpCode As String
        Private mJobNumber As String
        Private mJobDesc As String
        Private mWorkTypeCode As String
        Private mWorkTypeDesc As String
        ''' <summary>
        ''' Start and end hold display text, not times. They are empty when the column held no time.
        ''' </summary>
        Private mStartTime As String
        Private mEndTime As String
        Private mQuantity As Decimal
        Private mDisbursement As Boolean
        Private mUnit As String

        Public ReadOnly Property TimesheetId() As Integer
            Get
                Return mTimesheetId
            End Get
        End Property

        Public ReadOnly Property [Date]() As SmartDate
            Get
                Return mDate
            End Get
        End Property

        Public ReadOnly Property DayOfWeek() As String
            Get
                Return mDayOfWeek
            End Get
        End Property

        Public ReadOnly Property StatusCode() As String
            Get
                Return mStatusCode
            End Get
        End Property

        Public ReadOnly Property StatusDesc() As String
            Get
                Return mStatusDesc
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return mDescription
            End Get
        End Property

        Public ReadOnly Property EmpCode() As String
            Get
                Return mEmpCode
            End Get
        End Property

        Public ReadOnly Property JobNumber() As String
            Get
                Return mJobNumber
            End Get
        End Property

        Public ReadOnly Property JobDescp() As String
            Get
                Return mJobDesc
            End Get
        End Property

        Public ReadOnly Property WorkTypeCode() As String
            Get
                Return mWorkTypeCode
            End Get
        End Property

        Public ReadOnly Property WorkTypeDesc() As String
            Get
                Return mWorkTypeDesc
            End Get
        End Property

        Public ReadOnly Property StartTime() As String
            Get
                Return mStartTime
            End Get
        End Property

        Public ReadOnly Property EndTime() As String
            Get
                Return mEndTime
            End Get
        End Property

        Public ReadOnly Property Quantity() As Decimal
            Get
                Return mQuantity
            End Get
        End Property

        Public ReadOnly Property Disbursement() As Boolean
            Get
                Return mDisbursement
            End Get
        End Property

        Public ReadOnly Property Unit() As String
            Get
                ' The raw unit kept by Fetch goes through Legacy.FormatUnit on every read, not
                ' once at load.
                Return Legacy.FormatUnit(mUnit)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' CSLA uses this value as the object's identity. Placeholder items keep TimesheetId at
        ''' zero, so every placeholder in a list has the same id.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object

            Return mTimesheetId

        End Function

        Public Overrides Function ToString() As String

            Return Me.mDescription

        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Reads the reader's current row, so the caller must already have called Read. The caller
        ''' also keeps ownership of the reader.
        ''' </summary>
        Public Shared Function GetTimesheetInfo(ByVal dr As Csla.Data.SafeDataReader) As TimesheetInfo

            Return New TimesheetInfo(dr)

        End Function


        Public Shared Function NewTimesheetInfo() As TimesheetInfo

            Return New TimesheetInfo()

        End Function

        Private Sub New()

            ' prevent direct creation

        End Sub

        ''' <summary>
        ''' The list uses this to build a placeholder for a day without rows. Every other field
        ''' keeps its default: strings are Nothing and Quantity is 0, so placeholders add nothing to
        ''' TotalQuantity.
        ''' </summary>
        Friend Sub New(ByVal tsDate As Date)
            Me.mDate.Date = tsDate
        End Sub

        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)

            Fetch(dr)

        End Sub

        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

            ' Value properties
            mTimesheetId = dr.GetInt32("Timesheet Number")
            mDate.Date = dr.GetDateTime("Date")
            mDayOfWeek = CInt(dr.GetDateTime("Date").DayOfWeek)
            mStatusCode = dr.GetString("Status")
            mStatusDesc = dr.GetString("Job Status Description")
            mDescription = dr.GetString("Work Description")
            mEmpCode = dr.GetString("Employee Code")
            mJobNumber = dr.GetString("Job Number")
            mJobDesc = dr.GetString("Job Description")
            mWorkTypeCode = dr.GetString("Work Type")
            mWorkTypeDesc = dr.GetString("WorkTypeDesc")
            mUnit = dr.GetString("Unit")

            ' Both times go through CStr and the string overload with True, so a null time stays
            ' empty.
            Dim txtStart As SmartDate = SmartDateExtender.SmartDateTimeFormatter(CStr(dr.GetDateTime("tmeStart")), True)
            ' Both time columns are read by name on every row. The session query therefore has to
            ' return tmeStart and tmeEnd just as the stored procedure does.
            Dim txtEnd As SmartDate = SmartDateExtender.SmartDateTimeFormatter(CStr(dr.GetDateTime("tmeEnd")), True)

            ' A time that comes back as the formatter's null value is blanked instead of shown, so
            ' an unset time shows as an empty string.
            If txtStart = SmartDateExtender.SmartDateTimeNullValue() Then
                mStartTime = ""
            Else
                mStartTime = txtStart.Text
            End If
            If txtEnd = SmartDateExtender.SmartDateTimeNullValue() Then
                mEndTime = ""
            Else
                mEndTime = txtEnd.Text
            End If


            ' Hours are read through GetValue and CDec. Any numeric column type the query returns
            ' ends up as a Decimal.
            mQuantity = CDec(dr.GetValue("Hours Worked"))
            mDisbursement = dr.GetBoolean("bolDisbursement")

        End Sub

#End Region


    End Class

    <Serializable()> _
    Public Class TimesheetInfoList
        Inherits ReadOnlyListBase(Of TimesheetInfoList, TimesheetInfo)


        Private _TimesheetInfo As TimesheetInfo

#Region " Business Methods "

        ''' <summary>
        ''' Counts every item, placeholder days included.
        ''' </summary>
        Public Overloads ReadOnly Property NumberInList() As Integer
            Get
                Return MyBase.Count
            End Get
        End Property

        Public ReadOnly Property TotalQuantity() As Decimal
            Get
                ' Sums Quantity across all items; an empty list gives 0.
                Return Me.Sum(Function(t) t.Quantity)
            End Get
        End Property

#End Region


#Region " Factory Methods "

        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

#Region " Data Access "

        ''' <summary>
        ''' FillMissingDays keeps its False default and TsNumSessionIds stays Nothing, which sends
        ''' the fetch down the stored-procedure path.
        ''' </summary>
        Public Shared Function GetList(ByVal empCode As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal incDisb As Boolean, ByVal jobNumber As String) As TimesheetInfoList

            Dim criteria As New Criteria
            criteria.EmpCode = empCode
            criteria.StartDate = startDate
            criteria.EndDate = endDate
            criteria.IncDisb = incDisb
            criteria.JobNumber = jobNumber
            Return DataPortal.Fetch(Of TimesheetInfoList)(criteria)

        End Function
        ''' <summary>
        ''' Same as the overload above, plus the option to add placeholder items for days with no
        ''' rows.
        ''' </summary>
        Public Shared Function GetList(ByVal empCode As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal incDisb As Boolean, ByVal jobNumber As String, ByVal fillMissingDays As Boolean) As TimesheetInfoList

            Dim criteria As New Criteria
            With criteria
                .EmpCode = empCode
                .StartDate = startDate
                .EndDate = endDate
                .IncDisb = incDisb
                .JobNumber = jobNumber
                .FillMissingDays = fillMissingDays
            End With

            Return DataPortal.Fetch(Of TimesheetInfoList)(criteria)

        End Function


        ''' <summary>
        ''' tsNumSessionIds is a comma-separated list of timesheet numbers. An empty list (or Nothing)
        ''' matches no timesheet.
        ''' </summary>
        Public Shared Function GetListBySession(ByVal empcode As String, ByVal incDisb As Boolean, ByVal tsNumSessionIds As String) As TimesheetInfoList

            Dim c As New Criteria
            c.EmpCode = empcode
            c.IncDisb = incDisb
            ' Swapping Nothing for "" matters because the fetch picks the session query only when
            ' TsNumSessionIds is not Nothing. An empty list therefore still takes the session path
            ' and returns no rows, instead of falling through to the date-range procedure with
            ' default dates.
            c.TsNumSessionIds = If(tsNumSessionIds, "")

            Return DataPortal.Fetch(Of TimesheetInfoList)(c)

        End Function

        ''' <summary>
        ''' Private, so lists come only from the factory methods through the data portal.
        ''' </summary>
        Private Sub New()
        End Sub

#End Region

#End Region

#Region " Data Access "

        ''' <summary>
        ''' One criteria type serves all three GetList variants. The fetch picks its query by
        ''' whether TsNumSessionIds is set (only GetListBySession sets it).
        ''' </summary>
        <Serializable()> _
        Private Class Criteria

            Private mEmpCode As String = ""
            Public Property EmpCode() As String
                Get
                    Return mEmpCode
                End Get
                Set(ByVal value As String)
                    mEmpCode = value
                End Set
            End Property

            Private mStartDate As DateTime
            Public Property StartDate() As DateTime
                Get
                    Return mStartDate
                End Get
                Set(ByVal value As DateTime)
                    mStartDate = value
                End Set
            End Property

            Private mEndDate As DateTime
            Public Property EndDate() As DateTime
                Get
                    Return mEndDate
                End Get
                Set(ByVal value As DateTime)
                    mEndDate = value
                End Set
            End Property

            Private mIncDisb As Boolean
            Public Property IncDisb() As Boolean
                Get
                    Return mIncDisb
                End Get
                Set(ByVal value As Boolean)
                    mIncDisb = value
                End Set
            End Property

            Private mJobNumber As String = ""
            Public Property JobNumber() As String
                Get
                    Return mJobNumber
                End Get
                Set(ByVal value As String)
                    mJobNumber = value
                End Set
            End Property

            ''' <summary>
            ''' Unlike the other fields, this has no initializer. Nothing here is what marks a
            ''' date-range fetch.
            ''' </summary>
            Private mTsNumSessionIds As String
            Public Property TsNumSessionIds() As String
                Get
                    Return mTsNumSessionIds
                End Get
                Set(ByVal value As String)
                    mTsNumSessionIds = value
                End Set
            End Property

            Private mFillMissingDays As Boolean = False
            Public Property FillMissingDays() As Boolean
                Get
                    Return mFillMissingDays
                End Get
                Set(ByVal value As Boolean)
                    mFillMissingDays = value
                End Set
            End Property

        End Class

        ''' <summary>
        ''' Returns every day from startDt to endDt, both included, as short date strings. A start
        ''' on day 1 and an end on day 3 gives Days = 2 and three entries. If endDt is before
        ''' startDt the loop never runs and the list is empty. Days truncates, so day 1 at 09:00 to
        ''' day 3 at 08:00 gives only two entries.
        ''' </summary>
        Private Function CreateDateArray(ByVal startDt As DateTime, ByVal endDt As DateTime) As ArrayList
            Dim daysBetween As Integer = endDt.Subtract(startDt).Days

            Dim dateArr As New ArrayList
            For i As Integer = 0 To daysBetween
                dateArr.Add(startDt.AddDays(i).ToShortDateString)
            Next

            Return dateArr
        End Function

        Private Function SessionCommand(ByVal tsNumSessionIds As String) As String

            'only whole timesheet numbers go into the IN list
            Dim ids As New List(Of String)
            ' Pieces that don't parse as integers are dropped, and kept ones are rewritten from
            ' the parsed number. For example, "12, abc,7" becomes "12,7", so only digits and signs
            ' reach the SQL text.
            For Each id As String In tsNumSessionIds.Split(","c)
                Dim num As Integer
                If Integer.TryParse(id.Trim(), num) Then
                    ids.Add(num.ToString())
                End If
            Next
            ' IN (NULL) is never true, so no row matches while the statement stays valid. An empty
            ' IN () would be a syntax error.
            If ids.Count = 0 Then
                ids.Add("NULL")
            End If

            Dim sqlCmd As New StringBuilder
            With sqlCmd
                .AppendLine("SELECT")
                .AppendLine("tblTimesheets.[TimeSheet Number],")
                .AppendLine("tblTimesheets.[Date],")
                .AppendLine("tblTimesheets.[Status],")
                .AppendLine("tblTimesheets.[Work Description],")
                .AppendLine("tblTimesheets.[Employee Code],")
                .AppendLine("tblTimesheets.[Job Number],")
                .AppendLine("tblTimesheets.[Job Description],")
                .AppendLine("tblTimesheets.[Work Type],")
                .AppendLine("WorkTypeDesc = w.[Work Type Description],")
                .AppendLine("tblTimesheets.[tmeStart],")
                .AppendLine("tblTimesheets.[tmeEnd],")
                .AppendLine("tblTimesheets.[Hours Worked],")
                .AppendLine("tblTimesheets.[bolDisbursement],")
                .AppendLine("Unit = tblTimesheets.txtUnit,")
                ' Returned as NULL so the result set has the same column names that
                ' TimesheetInfo.Fetch reads from the stored procedure's result.
                .AppendLine("[Job Status Description] = NULL")
                .AppendLine("FROM")
                .AppendLine("dbo.tblTimesheets")
                .AppendLine("LEFT JOIN dbo.tlkpWorkTypes w ON w.[Work Type Code] = tblTimesheets.[Work Type]")
                .AppendLine("WHERE")
                .AppendLine("tblTimesheets.[Employee Code] = @EmpCode")
                .AppendLine("AND (tblTimesheets.[Timesheet Number] IN (" & String.Join(",", ids) & "))")
                ' Rows come back ordered by date, then start time, then number.
                .AppendLine("ORDER BY tblTimesheets.[Date], tblTimesheets.[tmeStart], tblTimesheets.[TimeSheet Number]")
            End With

            Return sqlCmd.ToString()
        End Function

        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)
            ' Turns off list-change events and the read-only flag so Add can run during loading.
            ' Both are restored once loading finishes.
            Me.RaiseListChangedEvents = False
            Me.IsReadOnly = False
            With DirectCast(criteria, Criteria)
                Using cn As New SqlClient.SqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                    cn.Open()
                    Using cmd As SqlClient.SqlCommand = cn.CreateCommand
                        'use legacy command for session based timesheetids
                        If .TsNumSessionIds Is Nothing Then
                            cmd.CommandText = "dbo.spTimesheetGetList"
                            cmd.CommandType = CommandType.StoredProcedure
                            cmd.Parameters.AddWithValue("@StartDate", .StartDate)
                            cmd.Parameters.AddWithValue("@EndDate", .EndDate)
                            cmd.Parameters.AddWithValue("@JobNumber", .JobNumber)
                        Else
                            cmd.CommandText = SessionCommand(.TsNumSessionIds)
                            cmd.CommandType = CommandType.Text
                            Console.Out.WriteLine(.TsNumSessionIds)
                        End If

                        ' These two parameters are added on both paths, after the path-specific
                        ' setup.
                        cmd.Parameters.AddWithValue("@EmpCode", .EmpCode)

                        cmd.Parameters.AddWithValue("@IncDisb", .IncDisb)

                        ' The date list is built on every fetch but is only used when
                        ' FillMissingDays is set.
                        Dim dateArr As ArrayList = CreateDateArray(.StartDate, .EndDate)

                        Using dr As New Csla.Data.SafeDataReader(cmd.ExecuteReader)
                            While dr.Read
                                MyBase.Add(TimesheetInfo.GetTimesheetInfo(dr))

                                'remove from dateArr when matching so we can add 
                                ' skeleton items for "empty" days later
                                If .FillMissingDays Then
                                    ' Dates are compared through the same ToShortDateString
                                    ' conversion that CreateDateArray uses, so the time of day in
                                    ' the Date column is ignored. Each day appears in the list
                                    ' once, so the first row for a day removes it and later rows
                                    ' for that day find nothing.
                                    If dateArr.Contains(dr.GetDateTime("Date").ToShortDateString) Then
                                        dateArr.Remove(dr.GetDateTime("Date").ToShortDateString)
                                    End If
                                End If

                            End While
                        End Using

                        'create "empty" info items to fill in missing days
                        If .FillMissingDays Then
                            ' Placeholders are added after all fetched rows, so they are not in
                            ' date order with them. CDate parses each short date string back using
                            ' the current culture.
                            For i As Integer = 0 To dateArr.Count - 1
                                MyBase.Add(New TimesheetInfo(CDate(dateArr(i))))
                            Next
                        End If

                        dateArr.Clear()
                        dateArr = Nothing

                    End Using

                    cn.Close()

                End Using

            End With
            ' Locks the list again and turns events back on, returning it to its read-only state.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

#End Region


    End Class
End Namespace
