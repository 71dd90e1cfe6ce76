' Stands in for CSLA .NET (3.x style): SmartDate, a date that may be empty and converts to and
' from text.

''' <summary>
''' A date that can be empty. An empty date is Date.MinValue (EmptyIsMin, the default) or
''' Date.MaxValue; its text is "".
''' </summary>
<Serializable()> _
Public Structure SmartDate
    Implements IComparable

    Private mDate As Date
    Private mEmptyIsMax As Boolean
    Private mFormat As String

    Friend Sub New(ByVal emptyIsMin As Boolean)
        mEmptyIsMax = Not emptyIsMin
        mDate = If(emptyIsMin, Date.MinValue, Date.MaxValue)
    End Sub

    Friend Sub New(ByVal value As Date, ByVal emptyIsMin As Boolean)
        mEmptyIsMax = Not emptyIsMin
        mDate = value
    End Sub

    Public Sub New(ByVal value As Date)
        mDate = value
    End Sub

    Public Sub New(ByVal value As String)
        mDate = StringToDate(value)
    End Sub

    Public ReadOnly Property EmptyIsMin() As Boolean
        Get
            Return Not mEmptyIsMax
        End Get
    End Property

    Public Property FormatString() As String
        Get
            If mFormat Is Nothing Then Return "d"
            Return mFormat
        End Get
        Set(ByVal value As String)
            mFormat = value
        End Set
    End Property

    Public Property [Date]() As Date
        Get
            Return mDate
        End Get
        Set(ByVal value As Date)
            mDate = value
        End Set
    End Property

    Public Property Text() As String
        Get
            If IsEmpty Then Return ""
            Return mDate.ToString(FormatString)
        End Get
        Set(ByVal value As String)
            mDate = StringToDate(value, EmptyIsMin)
        End Set
    End Property

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return mDate = If(EmptyIsMin, Date.MinValue, Date.MaxValue)
        End Get
    End Property

    ''' <summary>DBNull when empty, else the date.</summary>
    Public ReadOnly Property DBValue() As Object
        Get
            If IsEmpty Then Return DBNull.Value
            Return mDate
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function

    ''' <summary>Two empty dates are equal; otherwise the dates are compared.</summary>
    Public Function CompareTo(ByVal value As SmartDate) As Integer
        If IsEmpty AndAlso value.IsEmpty Then Return 0
        Return mDate.CompareTo(value.Date)
    End Function

    Private Function CompareTo1(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return CompareTo(DirectCast(obj, SmartDate))
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return TypeOf obj Is SmartDate AndAlso CompareTo(DirectCast(obj, SmartDate)) = 0
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return If(IsEmpty, 0, mDate.GetHashCode())
    End Function

    Public Shared Operator =(ByVal a As SmartDate, ByVal b As SmartDate) As Boolean
        Return a.CompareTo(b) = 0
    End Operator

    Public Shared Operator <>(ByVal a As SmartDate, ByVal b As SmartDate) As Boolean
        Return a.CompareTo(b) <> 0
    End Operator

    Public Shared Operator >(ByVal a As SmartDate, ByVal b As SmartDate) As Boolean
        Return a.CompareTo(b) > 0
    End Operator

    Public Shared Operator <(ByVal a As SmartDate, ByVal b As SmartDate) As Boolean
        Return a.CompareTo(b) < 0
    End Operator

    Public Shared Function Parse(ByVal value As String) As SmartDate
        Return New SmartDate(value)
    End Function

    Public Shared Function StringToDate(ByVal value As String) As Date
        Return StringToDate(value, True)
    End Function

    ''' <summary>
    ''' "" is the empty date; t, today and . are today; y, yesterday and - yesterday; tom, tomorrow
    ''' and + tomorrow; any other text is read as a date in the current culture.
    ''' </summary>
    Private Shared Function StringToDate(ByVal value As String, ByVal emptyIsMin As Boolean) As Date
        If String.IsNullOrEmpty(value) Then Return If(emptyIsMin, Date.MinValue, Date.MaxValue)
        Select Case value.Trim().ToLower()
            Case "t", "today", "."
                Return Date.Today
            Case "y", "yesterday", "-"
                Return Date.Today.AddDays(-1)
            Case "tom", "tomorrow", "+"
                Return Date.Today.AddDays(1)
        End Select
        If IsDate(value) Then Return CDate(value)
        Throw New ArgumentException("String value can not be converted to a date")
    End Function

End Structure
