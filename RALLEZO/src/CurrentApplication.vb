' Gives pages per-request access to the signed-in user, session-held state and display formatting,
' all through HttpContext.Current, so each member must run inside a web request. ApplicationInfo
' and SessionTimesheets create their session entry on first use and return the stored object
' afterwards, and TimesheetCountMax reads its limit from that session copy. FormatDate and
' GetClientDateFormat pair server and browser date patterns, and Item keeps short-lived values in
' the application-wide cache.
Imports System.Web
Imports System.Web.SessionState
Imports GALVATEC.Application
Imports GALVATEC.Common

Public Module CurrentApplication

    Private ReadOnly Property Context As HttpContext
        Get
            Return HttpContext.Current
        End Get
    End Property
    Private ReadOnly Property Session() As HttpSessionState
        Get
            Return Context.Session
        End Get
    End Property

    Public ReadOnly Property UserName As String
        Get
            ' Nothing for anonymous requests.
            Return If(Context.User.Identity.IsAuthenticated, Context.User.Identity.Name, Nothing)
        End Get
    End Property

    Public ReadOnly Property ApplicationInfo() As AppControlsInfo
        Get
            Dim Value As AppControlsInfo
            If Not Context.User.Identity.IsAuthenticated Then
                Return Nothing
            End If

            ' Loaded once per session: the first call fetches settings for UserName and stores
            ' them, and later calls return the stored object.
            Value = Session("AppControlsInfo")

            If Value Is Nothing Then

                Value = AppControlsInfo.GetAppControlsInfo(UserName)

                Session("AppControlsInfo") = Value

            End If

            Return Value
        End Get
    End Property
    Public ReadOnly Property SessionTimesheets As List(Of Integer)
        Get
            If Not Context.User.Identity.IsAuthenticated Then
                Return Nothing
            End If

            ' The list object itself lives in session, so AddSessionTimesheet changes the stored
            ' list directly without writing it back.
            Dim Value As List(Of Integer) = Session("SessionTimesheets")
            If Value Is Nothing Then
                Value = New List(Of Integer)
                Session("SessionTimesheets") = Value
            End If
            Return Value
        End Get
    End Property
    Public Property LastDateFrom As Date
        Get
            ' If the key was never set, CDate of the missing value gives Date.MinValue, which
            ' FormatDate renders as an empty string; LastDateTo behaves the same.
            Return CDate(Session("LastDateFrom"))
        End Get
        Set(ByVal value As Date)
            Session("LastDateFrom") = value
        End Set
    End Property
    Public Property LastDateTo As Date
        Get
            Return CDate(Session("LastDateTo"))
        End Get
        Set(ByVal value As Date)
            Session("LastDateTo") = value
        End Set
    End Property
    Public ReadOnly Property TimesheetCountMax As Integer
        Get
            ' Depends on ApplicationInfo, which is Nothing for an anonymous user.
            Return ApplicationInfo.SearchRowLimit
        End Get
    End Property
    Public Sub AddSessionTimesheet(ByVal timesheetId As Integer)
        Dim list As List(Of Integer) = SessionTimesheets
        ' Repeats are ignored, so each id appears once, in the order first added.
        If Not list.Contains(timesheetId) Then list.Add(timesheetId)
    End Sub
    Public Function GetSessionTimesheets() As String
        Dim list As List(Of Integer) = SessionTimesheets
        Dim Value As String = ""
        Dim sep As String = ""
        For Each id As Integer In list
            ' Each id is preceded by the separator and a space: ids 5 and 9 give " 5, 9" with a
            ' leading space, and an empty list gives "".
            Value = String.Format("{0}{1} {2}", Value, sep, id.ToString)
            sep = ","
        Next
        Return Value
    End Function

    ''' <summary>
    ''' The client-side patterns must match FormatDate's output.
    ''' </summary>
    Public Function GetClientDateFormat(ByVal format As AppDateFormat) As String
        Select Case format
            Case AppDateFormat.LongDate
                Return "j F Y l"
            Case AppDateFormat.MediumDate
                Return "j M y"
            Case AppDateFormat.MediumDate2
                Return "j M Y"
            Case Else
                Return "j/n/Y"
        End Select
    End Function
    Public Function FormatDate(ByVal [date] As Date, ByVal format As AppDateFormat) As String
        ' MinValue and MaxValue print as empty text.
        If [date] = Date.MaxValue OrElse [date] = Date.MinValue Then Return ""
        ' %d and %M are the custom day and month specifiers without leading zeros; the % keeps a
        ' lone d or M from being read as a standard format. Month and day names follow the current
        ' culture.
        Select Case format
            Case AppDateFormat.LongDate
                Return String.Format("{0:%d} {0:MMMM} {0:yyyy} {0:dddd}", [date])
            Case AppDateFormat.MediumDate
                Return String.Format("{0:%d} {0:MMM} {0:yy}", [date])
            Case AppDateFormat.MediumDate2
                Return String.Format("{0:%d} {0:MMM} {0:yyyy}", [date])
            Case Else
                Return String.Format("{0:%d}/{0:%M}/{0:yyyy}", [date])
        End Select
    End Function
    Public Function FormatMoney(ByVal value As Double) As String
        ' The "c" format uses the current culture's currency symbol and decimal places, as does
        ' the Decimal overload.
        Return String.Format("{0:c}", value)
    End Function
    Public Function FormatMoney(ByVal value As Decimal) As String
        Return String.Format("{0:c}", value)
    End Function

    Public Property Item(ByVal key As String) As Object
        Get
            ' Reads the application-wide cache, shared by all users and sessions; a missing or
            ' expired key gives Nothing.
            Return Context.Cache.Get(key)
        End Get
        Set(ByVal value As Object)
            ' Expires 5 minutes after it is added, whatever the use, and may be evicted early at
            ' low priority, so the getter can return Nothing. Cache.Insert replaces an existing entry
            ' with the same key.
            Context.Cache.Insert(key, value, Nothing, Date.Now.AddMinutes(5), System.Web.Caching.Cache.NoSlidingExpiration, System.Web.Caching.CacheItemPriority.Low, Nothing)
        End Set
    End Property
End Module
