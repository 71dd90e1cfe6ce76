' Stands in for SQL Server: T-SQL value conversions and the T-SQL functions added to SQLite.
Imports System.Globalization
Imports Microsoft.Data.Sqlite

Public Module Conv
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly Base As New DateTime(1900, 1, 1)

    Public Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse v Is DBNull.Value
    End Function

    ''' <summary>A .NET value in the form SQLite keeps it: long, double, string, byte() or DBNull.</summary>
    Public Function ToDb(v As Object) As Object
        If IsNull(v) Then Return DBNull.Value
        Select Case True
            Case TypeOf v Is DateTime : Return Iso(CDate(v))
            Case TypeOf v Is Boolean : Return If(CBool(v), 1L, 0L)
            Case TypeOf v Is Decimal, TypeOf v Is Single : Return CDbl(v)
            Case TypeOf v Is Integer, TypeOf v Is Short, TypeOf v Is Byte : Return CLng(v)
            Case TypeOf v Is Guid : Return v.ToString()
        End Select
        Return v
    End Function

    Public Function Iso(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function

    Public Function ToDate(v As Object) As DateTime
        v = ToDb(v)
        If (TypeOf v Is Long OrElse TypeOf v Is Double) AndAlso Math.Abs(CDbl(v)) < 2958000 Then Return Base.AddDays(CDbl(v))
        Dim s = v.ToString().Trim(), d As DateTime
        If DateTime.TryParseExact(s, {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyy-MM-dd HH:mm"},
                                  Inv, DateTimeStyles.None, d) OrElse DateTime.TryParse(s, Inv, DateTimeStyles.None, d) Then Return d
        Throw New SqlErr(241, "Conversion failed when converting date and/or time from character string.")
    End Function

    Public Function ToDbl(v As Object) As Double
        v = ToDb(v)
        If TypeOf v Is String Then
            Dim d As Double
            If Double.TryParse(CStr(v).Trim(), NumberStyles.Float, Inv, d) Then Return d
            Throw New SqlErr(245, "Conversion failed when converting the varchar value '" & CStr(v) & "' to a numeric data type.")
        End If
        Return Convert.ToDouble(v, Inv)
    End Function

    Public Function ToLng(v As Object) As Long
        v = ToDb(v)
        If TypeOf v Is Long Then Return CLng(v)
        Return CLng(Math.Truncate(ToDbl(v)))
    End Function

    Private Function Args(type As String) As String()
        Dim i = type.IndexOf("("c)
        Return If(i < 0, {}, type.Substring(i + 1).TrimEnd(")"c).Split(","c))
    End Function

    Public Function BaseOf(type As String) As String
        Return type.Split("("c)(0).Trim().Split(" "c)(0).ToLowerInvariant()
    End Function

    Public Function Scale(type As String) As Integer
        Select Case BaseOf(type)
            Case "money", "smallmoney" : Return 4
            Case "decimal", "numeric"
                Dim a = Args(type)
                Return If(a.Length > 1, CInt(a(1)), 0)
        End Select
        Return -1
    End Function

    ''' <summary>CAST/CONVERT: value to a T-SQL type, with CONVERT's style and the source's type when known.</summary>
    Public Function Coerce(v As Object, type As String, Optional style As Integer = -1, Optional src As String = Nothing) As Object
        v = ToDb(v)
        If IsNull(v) Then Return DBNull.Value
        Dim b = BaseOf(type)
        Select Case b
            ' Nothing is range-checked here and '2.5' is parsed and cut to 2, while SQL Server
            ' raises an overflow for out-of-range values and error 245 for '2.5' cast to int.
            Case "tinyint", "smallint", "int", "integer", "bigint" : Return ToLng(v)
            Case "bit"
                If TypeOf v Is String Then
                    Dim s = CStr(v).Trim().ToLowerInvariant()
                    If s = "true" Then Return 1L
                    If s = "false" Then Return 0L
                End If
                Return If(ToDbl(v) <> 0, 1L, 0L)
            Case "real", "float" : Return ToDbl(v)
            ' This gives a rounded double, so exactness ends at a double's precision, while SQL
            ' Server keeps decimal and money exact and raises an overflow past the declared
            ' precision.
            Case "decimal", "numeric", "money", "smallmoney" : Return Math.Round(ToDbl(v), Scale(type), MidpointRounding.AwayFromZero)
            Case "datetime", "smalldatetime", "datetime2", "datetimeoffset" : Return Iso(ToDate(v))
            Case "date" : Return Iso(ToDate(v).Date)
            Case "char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname", "uniqueidentifier", "xml"
                Dim s As String, sb = If(src, "").ToLowerInvariant()
                If TypeOf v Is String AndAlso (sb.StartsWith("date") OrElse sb.StartsWith("smalldate") OrElse (style >= 0 AndAlso CStr(v).Length >= 10 AndAlso CStr(v)(4) = "-"c)) Then
                    s = FmtDate(ToDate(v), style)
                ElseIf TypeOf v Is Double Then
                    Dim sc = Scale(sb)
                    s = If(sc >= 0, CDbl(v).ToString("F" & sc, Inv), CDbl(v).ToString("0.###############", Inv))
                ElseIf TypeOf v Is Byte() Then
                    s = BitConverter.ToString(CType(v, Byte())).Replace("-", "")
                Else
                    s = Convert.ToString(v, Inv)
                End If
                Dim a = Args(type), n = If(a.Length > 0 AndAlso a(0).Trim() <> "max", CInt(a(0)), If(a.Length = 0 AndAlso b.Contains("char"), 30, Integer.MaxValue))
                If s.Length > n Then s = s.Substring(0, n)
                If b = "char" OrElse b = "nchar" Then s = s.PadRight(n)
                Return s
            Case "varbinary", "binary", "image"
                ' A string always becomes UTF-16 bytes here, so 'A' gives two bytes, whereas SQL
                ' Server converts a varchar with one byte per character.
                Return If(TypeOf v Is String, Text.Encoding.Unicode.GetBytes(CStr(v)), v)
        End Select
        Return v
    End Function

    Private ReadOnly Styles As String() = ("1 MM/dd/yy|2 yy.MM.dd|3 dd/MM/yy|4 dd.MM.yy|5 dd-MM-yy|6 dd MMM yy|7 MMM dd, yy|8 HH:mm:ss|10 MM-dd-yy|11 yy/MM/dd|" &
        "12 yyMMdd|14 HH:mm:ss:fff|20 yyyy-MM-dd HH:mm:ss|21 yyyy-MM-dd HH:mm:ss.fff|23 yyyy-MM-dd|26 yyyy-MM-ddTHH:mm:ss.fff").Split("|"c)

    ''' <summary>CONVERT(varchar, datetime, style): styles 101-112 take four-digit years; 0 and 100 give the default form.</summary>
    Public Function FmtDate(d As DateTime, style As Integer) As String
        ' A style missing from the table, such as 109 or 113, falls back to the default form here,
        ' while SQL Server has its own format for these.
        Dim f = Styles.FirstOrDefault(Function(x) x.StartsWith((style Mod 100) & " "))
        If f IsNot Nothing AndAlso style > 0 Then
            f = f.Substring(f.IndexOf(" "c) + 1)
            Return d.ToString(If(style > 100 AndAlso style < 120, f.Replace("yy", "yyyy"), f), Inv)
        End If
        Return d.ToString("MMM ", Inv) & d.Day.ToString().PadLeft(2) & d.ToString(" yyyy ", Inv) & d.ToString("h:mmtt", Inv).PadLeft(7)
    End Function

    Private Function Part(p As String) As String
        Select Case p.ToLowerInvariant()
            Case "yy", "yyyy", "year" : Return "year"
            Case "qq", "q", "quarter" : Return "quarter"
            Case "mm", "m", "month" : Return "month"
            Case "dy", "y", "dayofyear" : Return "dayofyear"
            Case "dd", "d", "day" : Return "day"
            Case "wk", "ww", "week" : Return "week"
            Case "dw", "w", "weekday" : Return "weekday"
            Case "hh", "hour" : Return "hour"
            Case "mi", "n", "minute" : Return "minute"
            Case "ss", "s", "second" : Return "second"
            Case "ms", "millisecond" : Return "millisecond"
        End Select
        Throw New SqlErr(155, "'" & p & "' is not a recognized datepart option.")
    End Function

    Private Function DateAdd(p As String, n As Object, d As Object) As Object
        If IsNull(n) OrElse IsNull(d) Then Return DBNull.Value
        Dim t = ToDate(d), k = ToLng(n)
        Select Case Part(p)
            Case "year" : t = t.AddYears(CInt(k))
            Case "quarter" : t = t.AddMonths(CInt(k) * 3)
            Case "month" : t = t.AddMonths(CInt(k))
            Case "week" : t = t.AddDays(k * 7)
            Case "hour" : t = t.AddHours(k)
            Case "minute" : t = t.AddMinutes(k)
            Case "second" : t = t.AddSeconds(k)
            Case "millisecond" : t = t.AddMilliseconds(k)
            Case Else : t = t.AddDays(k)
        End Select
        Return Iso(t)
    End Function

    Private Function DateDiff(p As String, a As Object, b As Object) As Object
        If IsNull(a) OrElse IsNull(b) Then Return DBNull.Value
        Dim x = ToDate(a), y = ToDate(b)
        Select Case Part(p)
            Case "year" : Return CLng(y.Year - x.Year)
            Case "quarter" : Return CLng((y.Year - x.Year) * 4 + (y.Month - 1) \ 3 - (x.Month - 1) \ 3)
            Case "month" : Return CLng((y.Year - x.Year) * 12 + y.Month - x.Month)
            Case "week" : Return CLng(Math.Floor((y.Date.AddDays(-y.DayOfWeek) - x.Date.AddDays(-x.DayOfWeek)).TotalDays / 7))
            Case "hour" : Return CLng(Math.Floor((y.Date.AddHours(y.Hour) - x.Date.AddHours(x.Hour)).TotalHours))
            Case "minute" : Return CLng(Math.Floor((y.AddSeconds(-y.Second).AddMilliseconds(-y.Millisecond) - x.AddSeconds(-x.Second).AddMilliseconds(-x.Millisecond)).TotalMinutes))
            Case "second" : Return CLng(Math.Floor((y.AddMilliseconds(-y.Millisecond) - x.AddMilliseconds(-x.Millisecond)).TotalSeconds))
            Case "millisecond" : Return CLng((y - x).TotalMilliseconds)
        End Select
        Return CLng((y.Date - x.Date).TotalDays)
    End Function

    Private Function DatePart(p As String, d As Object) As Object
        If IsNull(d) Then Return DBNull.Value
        Dim t = ToDate(d)
        Select Case Part(p)
            Case "year" : Return CLng(t.Year)
            Case "quarter" : Return CLng((t.Month - 1) \ 3 + 1)
            Case "month" : Return CLng(t.Month)
            Case "dayofyear" : Return CLng(t.DayOfYear)
            Case "week" : Return CLng((t.DayOfYear + CInt(New DateTime(t.Year, 1, 1).DayOfWeek) - 1) \ 7 + 1)
            Case "weekday" : Return CLng(t.DayOfWeek) + 1
            Case "hour" : Return CLng(t.Hour)
            Case "minute" : Return CLng(t.Minute)
            Case "second" : Return CLng(t.Second)
            Case "millisecond" : Return CLng(t.Millisecond)
        End Select
        Return CLng(t.Day)
    End Function

    Private Function Add(a As Object, b As Object) As Object
        If IsNull(a) OrElse IsNull(b) Then Return DBNull.Value
        Dim sa = TypeOf a Is String, sbb = TypeOf b Is String, d As Double
        If sa AndAlso sbb Then Return CStr(a) & CStr(b)
        ' A non-numeric string here turns the sum into a concatenation, whereas SQL Server raises
        ' a conversion error when a string is added to a number.
        If sa AndAlso Not Double.TryParse(CStr(a), NumberStyles.Float, Inv, d) OrElse sbb AndAlso Not Double.TryParse(CStr(b), NumberStyles.Float, Inv, d) Then
            Return Convert.ToString(a, Inv) & Convert.ToString(b, Inv)
        End If
        If TypeOf a Is Long AndAlso TypeOf b Is Long Then Return CLng(a) + CLng(b)
        Return ToDbl(a) + ToDbl(b)
    End Function

    Private Function Fn(f As Func(Of Object(), Object)) As Func(Of Object(), Object)
        Return Function(a As Object())
                   Try
                       Return f(a)
                   Catch ex As SqlErr
                       Throw New SqliteException("#" & ex.Num & "#" & ex.Message, 1)
                   End Try
               End Function
    End Function

    Public Sub Register(c As SqliteConnection)
        c.CreateFunction(Of Object)("tsql_add", Fn(Function(a) Add(a(0), a(1))), True)
        c.CreateFunction(Of Object)("tsql_cast", Fn(Function(a) Coerce(a(0), CStr(a(1)), If(IsNull(a(2)), -1, CInt(ToLng(a(2)))), CStr(a(3)))), True)
        c.CreateFunction(Of Object)("tsql_dateadd", Fn(Function(a) DateAdd(CStr(a(0)), a(1), a(2))), True)
        c.CreateFunction(Of Object)("tsql_datediff", Fn(Function(a) DateDiff(CStr(a(0)), a(1), a(2))), True)
        c.CreateFunction(Of Object)("tsql_datepart", Fn(Function(a) DatePart(CStr(a(0)), a(1))), True)
        c.CreateFunction(Of Object)("tsql_charindex", Fn(Function(a) If(IsNull(a(0)) OrElse IsNull(a(1)), DBNull.Value,
            CObj(CLng(CStr(a(1)).IndexOf(CStr(a(0)), Math.Max(0, If(a.Length > 2, CInt(ToLng(a(2))) - 1, 0)), StringComparison.OrdinalIgnoreCase) + 1)))), True)
        ' A negative length gives an empty string here, while SQL Server raises an invalid length
        ' error.
        c.CreateFunction(Of Object)("tsql_right", Fn(Function(a) If(IsNull(a(0)) OrElse IsNull(a(1)), DBNull.Value,
            CObj(Convert.ToString(a(0), Inv).Substring(Math.Max(0, Convert.ToString(a(0), Inv).Length - CInt(Math.Max(0, ToLng(a(1))))))))), True)
        ' Double.TryParse decides here, so '$' or '1,000' give 0, while SQL Server's ISNUMERIC
        ' returns 1 for both.
        c.CreateFunction(Of Object)("tsql_isnumeric", Fn(Function(a) CObj(If(Not IsNull(a(0)) AndAlso Double.TryParse(Convert.ToString(a(0), Inv), NumberStyles.Float, Inv, New Double), 1L, 0L))), True)
        c.CreateFunction(Of Object)("tsql_floor", Fn(Function(a) If(IsNull(a(0)), DBNull.Value, If(TypeOf a(0) Is Long, a(0), CObj(Math.Floor(ToDbl(a(0))))))), True)
        c.CreateFunction(Of Object)("tsql_ceiling", Fn(Function(a) If(IsNull(a(0)), DBNull.Value, If(TypeOf a(0) Is Long, a(0), CObj(Math.Ceiling(ToDbl(a(0))))))), True)
    End Sub
End Module
