' Loads one employee's timesheet rows for a date range from a stored procedure into a read-only
' CSLA list. It can also append zero-hour rows for each day in the range that returned no row.
' GetList packs its arguments into a Criteria object and passes it to the data portal, which runs
' DataPortal_Fetch. SortedTimesheetList wraps a loaded list so it can be sorted and its hours
' totalled.
Imports System.Configuration
Imports Csla
Imports Csla.Data
Imports GALVATEC.Common.LightWeight.Structures

Namespace Timesheet
    ''' <summary>
    ''' Serializable so the list can pass through the CSLA data portal; its items are TimesheetInfo
    ''' objects and the list is read-only once fetched.
    ''' </summary>
    <Serializable()> _
    Public Class TimesheetList
        Inherits ReadOnlyListBase(Of TimesheetList, TimesheetInfo)

#Region " Business Methods "

        ' The list of TimesheetInfo objects
#End Region

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Carries the fetch arguments from GetList to DataPortal_Fetch; it is serializable so it
        ''' can cross the data portal.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Public mEmpCode As String = ""
            Public mStartDate As Date
            Public mEndDate As Date
            Public mFillMissingDays As Boolean = False

            Public ReadOnly Property EmpCode() As String
                Get
                    Return mEmpCode
                End Get
            End Property
            Public ReadOnly Property StartDate() As Date
                Get
                    Return mStartDate
                End Get
            End Property
            Public ReadOnly Property EndDate() As Date
                Get
                    Return mEndDate
                End Get
            End Property
            Public ReadOnly Property FillMissingDays() As Boolean
                Get
                    Return mFillMissingDays
                End Get
            End Property


            ''' <summary>
            ''' Stores the arguments unchecked; an end date earlier than the start date is accepted
            ''' and later yields no fill dates.
            ''' </summary>
            Public Sub New(ByVal EmpID As String, ByVal StartDt As Date, ByVal EndDt As Date, ByVal FillMissingDays As Boolean)
                MyClass.mEmpCode = EmpID
                MyClass.mStartDate = StartDt
                MyClass.mEndDate = EndDt
                MyClass.mFillMissingDays = FillMissingDays
            End Sub
        End Class

        ''' <summary>
        ''' Permits fetching unconditionally; no caller check is made here.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function
        Public Shared Function GetList(ByVal EmpCode As String, ByVal StartDate As Date, _
                                ByVal EndDate As Date, ByVal FillMissingDays As Boolean) As TimesheetList
            ' The data portal creates the list through the private constructor and then runs
            ' DataPortal_Fetch with this Criteria.
            Return DataPortal.Fetch(Of TimesheetList)(New Criteria(EmpCode, StartDate, EndDate, FillMissingDays))
        End Function
        Private Sub New()
            ' prevent direct creation
        End Sub
#End Region

#Region " Data Access Portal "

        ''' <summary>
        ''' The criteria argument must be the Criteria built by GetList, or the cast below fails.
        ''' </summary>
        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)
            ' Change events are suspended and the read-only flag is lifted so that Add works while
            ' loading; both are set back after the connection closes.
            RaiseListChangedEvents = False
            IsReadOnly = False

            ' A connection string named "LatiWeb" must be present in the application
            ' configuration.
            Using cn As New SqlClient.SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                cn.Open()
                Dim crit As Criteria = CType(criteria, Criteria)
                Using cm As SqlClient.SqlCommand = cn.CreateCommand
                    cm.CommandText = "dbo.spTimesheetList"
                    cm.CommandType = CommandType.StoredProcedure

                    cm.Parameters.AddWithValue("@UserID", crit.EmpCode)
                    cm.Parameters.AddWithValue("@StartDate", crit.StartDate)
                    cm.Parameters.AddWithValue("@EndDate", crit.EndDate)

                    ' The full date list is built before reading so each returned row can strike
                    ' off its day; the days left over had no row.
                    Dim dates As ArrayList = CreateDateArray(crit.StartDate, crit.EndDate)
                    ' Find the count of dates to add to  the array for when we need to fill gaps in the timesheet.
                    Using dr As New SafeDataReader(cm.ExecuteReader())
                        While dr.Read()
                            Me.Add(TimesheetInfo.GetTimesheetInfo(dr))
                            ' Days are compared as culture-dependent short date strings, the same
                            ' format CreateDateArray produced. Several rows on one day remove that
                            ' day once, and later checks for that day find nothing.
                            If crit.FillMissingDays Then
                                ' Check to see if any dates are in the array and if so remove them.
                                If dates.Contains(dr.GetDateTime("Date").ToShortDateString()) Then
                                    dates.Remove(dr.GetDateTime("Date").ToShortDateString())
                                End If
                            End If
                        End While

                    End Using
                    ' Generated rows are appended after every database row, so they come last
                    ' rather than in date order. For example, a range of 1 to 3 March with rows
                    ' only on 2 March adds two rows, for 1 and 3 March.
                    If crit.FillMissingDays Then
                        For i As Integer = 0 To dates.Count - 1
                            Dim ts As New GALVATEC.Common.LightWeight.Structures.TimeSheetInfo()
                            ' Generated rows get TsNum -1, zero hours and empty text fields;
                            ' TsDate takes the string left in the date list.
                            ts.TsNum = -1
                            ts.TsEmpCode = crit.EmpCode
                            ts.TsDate = CStr(dates.Item(i))
                            ts.TsHoursWorked = 0.0
                            ts.TsJobDesc = ""
                            ts.TsWorkTypeDesc = ""
                            ts.TsWorkType = ""
                            ts.TsDesc = ""
                            Me.Add(TimesheetInfo.GetTimesheetInfo(ts))

                        Next

                    End If

                End Using
            End Using
            IsReadOnly = True
            RaiseListChangedEvents = True

        End Sub
        ''' <summary>
        ''' Subtract(...).Days counts whole days and the loop includes both ends, so 1 March to 3
        ''' March gives a difference of 2 and three entries. Partial days are truncated, and an end
        ''' before the start gives a negative count and an empty list.
        ''' </summary>
        Private Function CreateDateArray(ByVal startDt As DateTime, ByVal endDt As DateTime) As ArrayList
            Dim daysdifference As Integer = endDt.Subtract(startDt).Days
            Dim dates As New ArrayList()
            For i As Integer = 0 To daysdifference
                dates.Add(startDt.AddDays(i).ToShortDateString())

            Next
            Return dates

        End Function
#End Region

    End Class
#Region " Sortable Business Collection "
    ''' <summary>
    ''' Sortable view over an already loaded TimesheetList that also totals its hours.
    ''' </summary>
    Public Class SortedTimesheetList
        Inherits SortedBindingList(Of TimesheetInfo)

#Region " Constructors "

        ''' <summary>
        ''' Initializes a new instance of the <see cref="SortedTimesheetList" /> class.
        ''' </summary>
        ''' <param name="l">The list to be wrapped.</param>
        Private Sub New(ByVal l As TimesheetList)

            MyBase.New(l)

        End Sub

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Factory method. Loads a <see cref="SortedTimesheetList" /> object, based on given parameters.
        ''' </summary>
        Public Shared Function NewSortedTimesheetList(ByVal l As TimesheetList) As SortedTimesheetList

            ' This is the only way to create the view, because the constructor is private.
            Return New SortedTimesheetList(l)

        End Function

#End Region

#Region " Business Methods "

        ''' <summary>
        ''' Gets the total of the hours worked in the list.
        ''' </summary>
        Public ReadOnly Property TotalHoursWorked() As Single
            Get
                Dim total As Single = 0S

                Dim i As TimesheetInfo

                ' Iterates the view, so every item of the wrapped list is counted and generated
                ' rows add 0; for example, rows of 7.5 and 0.5 hours plus one generated row total
                ' 8.
                For Each i In Me
                    total += i.TsHoursWorked
                Next

                Return total

            End Get
        End Property

#End Region

    End Class

#End Region

End Namespace
