' Stands in for SQL Server: reads T-SQL text and rewrites expressions and queries into SQLite SQL.
Imports System.Text

Public Class Tok
    Public K As Char ' w word, q quoted name, s string, n number, x hex, v @variable, o operator
    Public S As String, P As Integer
    Public ReadOnly Property U As String
        Get
            Return If(K = "w"c, S.ToUpperInvariant(), S)
        End Get
    End Property
End Class

Public Module Lexer
    Public Function Lex(src As String) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0, n = src.Length
        While i < n
            Dim c = src(i), st = i
            If Char.IsWhiteSpace(c) Then
                i += 1 : Continue While
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso src(i + 1) = "-"c Then
                While i < n AndAlso src(i) <> vbLf : i += 1 : End While
                Continue While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso src(i + 1) = "*"c Then
                Dim e = src.IndexOf("*/", i + 2) : i = If(e < 0, n, e + 2) : Continue While
            End If
            Dim t As New Tok With {.P = i}
            If c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso src(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder : i += 1
                While i < n
                    If src(i) = "'"c Then
                        If i + 1 < n AndAlso src(i + 1) = "'"c Then sb.Append("'"c) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(src(i)) : i += 1
                End While
                i += 1 : t.K = "s"c : t.S = sb.ToString()
            ElseIf c = "["c OrElse c = """"c Then
                Dim cl = If(c = "["c, "]"c, """"c), sb As New StringBuilder : i += 1
                While i < n
                    If src(i) = cl Then
                        If i + 1 < n AndAlso src(i + 1) = cl Then sb.Append(cl) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(src(i)) : i += 1
                End While
                i += 1 : t.K = "q"c : t.S = sb.ToString()
            ElseIf c = "0"c AndAlso i + 1 < n AndAlso (src(i + 1) = "x"c OrElse src(i + 1) = "X"c) Then
                i += 2
                While i < n AndAlso Uri.IsHexDigit(src(i)) : i += 1 : End While
                t.K = "x"c : t.S = src.Substring(st + 2, i - st - 2)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(src(i + 1))) Then
                While i < n AndAlso (Char.IsDigit(src(i)) OrElse src(i) = "."c) : i += 1 : End While
                If i < n AndAlso (src(i) = "e"c OrElse src(i) = "E"c) Then
                    i += 1
                    If i < n AndAlso (src(i) = "+"c OrElse src(i) = "-"c) Then i += 1
                    While i < n AndAlso Char.IsDigit(src(i)) : i += 1 : End While
                End If
                t.K = "n"c : t.S = src.Substring(st, i - st)
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                While i < n AndAlso (Char.IsLetterOrDigit(src(i)) OrElse "_@#$".IndexOf(src(i)) >= 0) : i += 1 : End While
                t.K = If(c = "@"c, "v"c, "w"c) : t.S = src.Substring(st, i - st)
            Else
                Dim two = If(i + 1 < n, src.Substring(i, 2), "")
                If Array.IndexOf({"<=", ">=", "<>", "!=", "!<", "!>", "+=", "-=", "*=", "/=", "||"}, two) >= 0 Then
                    t.S = two : i += 2
                Else
                    t.S = c : i += 1
                End If
                t.K = "o"c
            End If
            r.Add(t)
        End While
        Return r
    End Function

    Public Function Q(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Public Function Lit(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function
End Module

''' <summary>Translates the tokens of one T-SQL statement into SQLite, collecting result column type hints.</summary>
Public Class Tx
    Private ReadOnly Tk As List(Of Tok), Ss As Session
    Private P As Integer, SeqHint As String, NoFunc As Boolean
    Public Hints As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Assign As New List(Of String), Params As New HashSet(Of String), Unnamed As New HashSet(Of Integer)
    Public NeedSysDb As Boolean
    Private Shared ReadOnly Reserved As New HashSet(Of String)(("SELECT DISTINCT TOP PERCENT FROM WHERE AND OR NOT AS ON JOIN INNER LEFT RIGHT OUTER FULL CROSS " &
        "GROUP BY ORDER HAVING UNION ALL INTO VALUES SET UPDATE INSERT DELETE IN IS LIKE BETWEEN EXISTS WHEN THEN ELSE END ASC DESC " &
        "WITH ESCAPE DEFAULT EXCEPT INTERSECT OVER PARTITION COLLATE ANY SOME OUTPUT PRIMARY KEY REFERENCES").Split(" "c), StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly TableHints As String() = {"NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "NOWAIT", "READPAST", "XLOCK", "PAGLOCK"}
    Public Const NowSql = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')"

    Public Sub New(s As Session, toks As List(Of Tok), Optional start As Integer = 0, Optional count As Integer = -1)
        Ss = s : Tk = If(start = 0 AndAlso count < 0, toks, toks.GetRange(start, If(count < 0, toks.Count - start, count)))
    End Sub

    Public Function Run(Optional top As Boolean = True) As String
        P = 0
        Dim r = Seq(Nothing, top)
        If P < Tk.Count Then Throw New SqlErr(102, "Incorrect syntax near '" & Tk(P).S & "'.")
        Return r
    End Function

    ''' <summary>Type hint of a whole expression translated by Run(False).</summary>
    Public ReadOnly Property Hint As String
        Get
            Return SeqHint
        End Get
    End Property

    Private Function Pk(Optional o As Integer = 0) As Tok
        Return If(P + o < Tk.Count, Tk(P + o), New Tok With {.K = "e"c, .S = ""})
    End Function

    Private Function IsOperand(t As Tok, lastOp As Boolean) As Boolean
        Select Case t.K
            Case "s"c, "n"c, "q"c, "v"c, "x"c : Return True
            Case "o"c : Return t.S = "(" OrElse t.S = "~" OrElse ((t.S = "*" OrElse t.S = "-" OrElse t.S = "+") AndAlso Not lastOp)
            Case "w"c
                If t.U = "CASE" OrElse t.U = "NULL" Then Return True
                If (t.U = "LEFT" OrElse t.U = "RIGHT") AndAlso Pk(1).S = "(" Then Return True
                Return Not Reserved.Contains(t.S)
        End Select
        Return False
    End Function

    ''' <summary>Translates tokens up to an unmatched ")" or a stop word (or "," when listed).</summary>
    Private Function Seq(stops As String(), top As Boolean) As String
        Dim sb As New StringBuilder, limit As String = Nothing, lastOp = False
        Dim inSel = False, selDone = False, idx = 0, stars = 0, itemOps = 0, iHint As String = Nothing, iAlias As String = Nothing
        Dim operands = 0, others = 0, firstHint As String = Nothing
        Dim eqAlias As String = Nothing
        Dim closeItem = Sub()
                            If eqAlias IsNot Nothing Then sb.Append(" AS ").Append(Q(eqAlias)) : iAlias = eqAlias : eqAlias = Nothing
                            If iAlias Is Nothing AndAlso stars = 0 Then Unnamed.Add(idx)
                            If iHint IsNot Nothing Then
                                If iAlias IsNot Nothing Then Hints(iAlias) = iHint
                                If stars = 0 Then Hints("#" & idx) = iHint
                            End If
                            idx += 1 : itemOps = 0 : iHint = Nothing : iAlias = Nothing
                        End Sub
        Dim startItem = Sub()
                            If top AndAlso Pk().K = "v"c AndAlso Not Pk().S.StartsWith("@@") AndAlso Pk(1).S = "=" Then Assign.Add(Pk().S) : P += 2
                            If top AndAlso (Pk().K = "q"c OrElse (Pk().K = "w"c AndAlso Not Reserved.Contains(Pk().S))) AndAlso Pk(1).S = "=" Then eqAlias = Pk().S : P += 2
                        End Sub
        Do
            Dim t = Pk()
            If t.K = "e"c OrElse t.S = ")" OrElse (t.K = "o"c AndAlso t.S = ";") Then Exit Do
            If stops IsNot Nothing AndAlso ((t.K = "o"c AndAlso t.S = "," AndAlso Array.IndexOf(stops, ",") >= 0) OrElse (t.K = "w"c AndAlso Array.IndexOf(stops, t.U) >= 0)) Then Exit Do
            If IsOperand(t, lastOp) Then
                Dim h As String = Nothing, col As String = Nothing
                Dim x = Additive(h, col)
                If inSel Then
                    If col = "*" Then stars += 1
                    If itemOps = 0 Then
                        iHint = h : iAlias = col
                    ElseIf lastOp AndAlso col IsNot Nothing Then
                        iAlias = col
                    End If
                    itemOps += 1
                End If
                operands += 1 : If operands = 1 Then firstHint = h
                sb.Append(" "c).Append(x) : lastOp = True : Continue Do
            End If
            P += 1 : others += 1 : lastOp = False
            If t.K = "w"c Then
                Select Case t.U
                    Case "SELECT"
                        sb.Append(" SELECT")
                        If Pk().U = "DISTINCT" Then P += 1 : sb.Append(" DISTINCT")
                        If Pk().U = "TOP" Then
                            P += 1
                            If Pk().S = "(" Then
                                P += 1 : limit = Seq(Nothing, False) : P += 1
                            Else
                                limit = Pk().S : P += 1
                            End If
                            ' TOP n PERCENT becomes LIMIT n here, so it returns n rows, unlike SQL
                            ' Server, which returns that percentage of the rows.
                            If Pk().U = "PERCENT" Then P += 1
                            ' WITH TIES is dropped, so rows that tie with the last row are not
                            ' added, unlike SQL Server.
                            If Pk().U = "WITH" AndAlso Pk(1).U = "TIES" Then P += 2
                        End If
                        If top AndAlso Not selDone Then inSel = True : startItem()
                    Case "AS"
                        Dim a = Pk() : P += 1
                        sb.Append(" AS ").Append(Q(a.S)) : lastOp = True
                        If inSel Then iAlias = a.S : itemOps += 1
                    Case "WITH"
                        ' The table hints in WITH (...) are skipped entirely and have no effect,
                        ' whereas SQL Server applies them.
                        If Pk().S = "(" Then
                            Dim d = 0
                            Do
                                If Pk().S = "(" Then d += 1
                                If Pk().S = ")" Then d -= 1
                                P += 1
                            Loop While d > 0 AndAlso P < Tk.Count
                        Else
                            sb.Append(" WITH")
                        End If
                    ' The collation name is dropped, so comparisons use SQLite's default collation
                    ' rather than the named one, as SQL Server would.
                    Case "COLLATE" : P += 1
                    Case "INTO" : sb.Append(" INTO") : NoFunc = True
                    Case "FROM", "WHERE", "GROUP", "ORDER", "UNION", "HAVING", "INTO", "EXCEPT", "INTERSECT"
                        If inSel Then closeItem() : inSel = False : selDone = True
                        sb.Append(" "c).Append(t.U)
                    Case Else : sb.Append(" "c).Append(t.U)
                End Select
            Else
                Select Case t.S
                    Case ","
                        If inSel Then closeItem()
                        sb.Append(","c)
                        If inSel Then startItem()
                    Case "!<" : sb.Append(" >=")
                    Case "!>" : sb.Append(" <=")
                    Case Else : sb.Append(" "c).Append(t.S)
                End Select
            End If
        Loop
        If inSel Then closeItem()
        If limit IsNot Nothing Then sb.Append(" LIMIT ").Append(limit)
        SeqHint = If(operands = 1 AndAlso others = 0, firstHint, Nothing)
        Return sb.ToString()
    End Function

    Private Shared Function IsStr(h As String) As Boolean
        Return h IsNot Nothing AndAlso (h.Contains("char") OrElse h.Contains("text"))
    End Function

    Private Function Additive(ByRef h As String, ByRef col As String) As String
        Dim r = Mult(h, col)
        Dim hs As New List(Of String) From {h}, plus = False, n = 0
        While Pk().K = "o"c AndAlso (Pk().S = "+" OrElse Pk().S = "-")
            Dim op = Pk().S, h2 As String = Nothing : P += 1
            Dim x = Mult(h2, Nothing) : hs.Add(h2) : n += 1
            If op = "+" Then r = "tsql_add(" & r & "," & x & ")" : plus = True Else r = "(" & r & " - " & x & ")"
        End While
        If n > 0 Then
            col = Nothing
            h = If(hs.FirstOrDefault(Function(y) IsStr(y)), hs.FirstOrDefault(Function(y) y IsNot Nothing))
        End If
        Return r
    End Function

    Private Function Mult(ByRef h As String, ByRef col As String) As String
        Dim r = Prim(h, col)
        While Pk().K = "o"c AndAlso "*/%&|^".Contains(Pk().S) AndAlso Pk().S.Length = 1
            Dim op = Pk().S, h2 As String = Nothing : P += 1
            r = r & " " & op & " " & Prim(h2, Nothing) : col = Nothing
            If h2 = "float" OrElse (h IsNot Nothing AndAlso h2 IsNot Nothing AndAlso h.StartsWith("int") AndAlso h2.StartsWith("dec")) Then h = h2
        End While
        Return r
    End Function

    Private Function Prim(ByRef h As String, ByRef col As String) As String
        Dim t = Pk() : P += 1 : col = Nothing : h = Nothing
        Select Case t.K
            Case "s"c : h = "varchar" : Return Lit(t.S)
            Case "n"c
                Dim dot = t.S.IndexOf("."c)
                h = If(t.S.ToLower().Contains("e"), "float", If(dot >= 0, "decimal(38," & (t.S.Length - dot - 1) & ")", If(t.S.Length > 9, "bigint", "int")))
                Return t.S
            Case "x"c : Return "X'" & If(t.S.Length Mod 2 = 1, "0", "") & t.S & "'"
            Case "v"c
                If t.S.StartsWith("@@") Then
                    Select Case t.U.Substring(2).ToUpperInvariant()
                        Case "IDENTITY" : h = "decimal(38,0)" : Return "last_insert_rowid()"
                        ' @@ROWCOUNT and @@TRANCOUNT become fixed numbers when the statement is
                        ' translated, whereas SQL Server reads them when the statement runs.
                        Case "ROWCOUNT" : h = "int" : Return Ss.RowCount.ToString()
                        Case "TRANCOUNT" : h = "int" : Return Ss.TranCount.ToString()
                        ' @@ERROR and @@SPID always give 0 here, unlike SQL Server, which gives
                        ' the last error number and the session id.
                        Case "ERROR", "SPID" : h = "int" : Return "0"
                        ' @@VERSION reports the SQLite library version in a fixed text, not the
                        ' SQL Server build.
                        Case "VERSION" : Return "'Microsoft SQL Server stand-in (SQLite " & "' || sqlite_version() || ')'"
                        ' Any other @@ name gives the machine name here, where SQL Server rejects
                        ' an undeclared variable.
                        Case Else : Return Lit(Environment.MachineName)
                    End Select
                End If
                Dim nm = t.S.ToLowerInvariant() : Params.Add(nm)
                Dim v As Var = Nothing
                If Ss.Vars.TryGetValue(nm, v) Then h = v.Type
                Return nm
            Case "o"c
                Select Case t.S
                    Case "(" : Dim x = Seq(Nothing, False) : h = SeqHint : P += 1 : Return "(" & x & ")"
                    Case "*" : col = "*" : Return "*"
                    Case Else : Return t.S & Prim(h, Nothing)
                End Select
        End Select
        If t.K = "w"c Then
            Select Case t.U
                Case "NULL" : Return "NULL"
                Case "CASE" : Return CaseExpr(h)
                Case "CURRENT_TIMESTAMP" : h = "datetime" : Return NowSql
            End Select
            If Pk().S = "(" AndAlso Array.IndexOf(TableHints, Pk(1).U) < 0 AndAlso Not NoFunc Then Return Func(t.U, h)
        End If
        ' name chain: [db].[schema].[obj].[col], db..obj, alias.*
        Dim parts As New List(Of String) From {t.S}
        While Pk().S = "."
            P += 1
            If Pk().S = "." Then
                parts.Add("") : Continue While
            ElseIf Pk().S = "*" Then
                P += 1 : col = "*" : Return String.Join(".", Clean(parts).Select(Function(x) Q(x))) & ".*"
            End If
            parts.Add(Pk().S) : P += 1
        End While
        If Pk().S = "(" AndAlso Array.IndexOf(TableHints, Pk(1).U) >= 0 Then P += 3
        If Pk().S = "(" AndAlso parts.Count > 1 AndAlso Not NoFunc Then Return Func(parts.Last().ToUpperInvariant(), h)
        NoFunc = False
        Dim cl = Clean(parts), last = cl.Last()
        Select Case last.ToLowerInvariant()
            Case "sysdatabases", "databases" : NeedSysDb = True : Return "temp.sysdatabases"
        End Select
        If cl.Count = 2 AndAlso cl(0).ToLowerInvariant() = "sys" Then Return "sysobjects"
        If cl.Count = 2 AndAlso cl(0).ToUpperInvariant() = "INFORMATION_SCHEMA" Then Return "information_schema_" & last.ToLowerInvariant()
        col = last : h = Ss.WeakType(last)
        Return String.Join(".", cl.Select(Function(x) Q(x)))
    End Function

    ''' <summary>Drops database and dbo schema parts of a dotted name.</summary>
    Public Shared Function Clean(parts As List(Of String)) As List(Of String)
        Dim r As New List(Of String)
        For i = 0 To parts.Count - 1
            If parts(i) = "" Then
                r.Clear()
            ElseIf parts(i).ToLowerInvariant() = "dbo" OrElse (i < parts.Count - 1 AndAlso parts(i + 1) = "") Then
            Else
                r.Add(parts(i))
            End If
        Next
        If r.Count >= 3 Then r.RemoveAt(0)
        Return r
    End Function

    Private Function CaseExpr(ByRef h As String) As String
        Dim sb As New StringBuilder("CASE")
        If Pk().U <> "WHEN" Then sb.Append(" "c).Append(Seq({"WHEN"}, False))
        While Pk().U = "WHEN"
            P += 1 : sb.Append(" WHEN ").Append(Seq({"THEN"}, False))
            P += 1 : sb.Append(" THEN ").Append(Seq({"WHEN", "ELSE", "END"}, False))
            If h Is Nothing Then h = SeqHint
        End While
        If Pk().U = "ELSE" Then P += 1 : sb.Append(" ELSE ").Append(Seq({"END"}, False)) : If h Is Nothing Then h = SeqHint
        P += 1
        Return sb.Append(" END").ToString()
    End Function

    Private Function ReadType() As String
        Dim nm = Pk().S.ToLowerInvariant() : P += 1
        If Pk().S = "(" Then
            Dim sb As New StringBuilder(nm)
            Do
                sb.Append(Pk().S.ToLowerInvariant()) : P += 1
            Loop Until Tk(P - 1).S = ")" OrElse P >= Tk.Count
            Return sb.ToString()
        End If
        Return nm
    End Function

    Private Function Arg(Optional stopAs As Boolean = False) As String
        Return Seq(If(stopAs, {",", "AS"}, {","}), False)
    End Function

    Private Function Func(name As String, ByRef h As String) As String
        P += 1 ' (
        Dim a As New List(Of String), hs As New List(Of String)
        Select Case name
            Case "CAST"
                Dim x = Arg(True), sh = SeqHint : P += 1
                h = ReadType() : P += 1
                Return "tsql_cast(" & x & "," & Lit(h) & ",NULL," & Lit(If(sh, "")) & ")"
            Case "CONVERT", "TRY_CONVERT"
                h = ReadType() : P += 1
                Dim x = Arg(), sh = SeqHint, style = "NULL"
                If Pk().S = "," Then P += 1 : style = Arg()
                P += 1
                Return "tsql_cast(" & x & "," & Lit(h) & "," & style & "," & Lit(If(sh, "")) & ")"
            Case "DATEADD", "DATEDIFF", "DATEPART", "DATENAME"
                a.Add(Lit(Pk().S.ToLowerInvariant())) : P += 2
            Case "OBJECT_ID"
                Dim nm = Pk().S
                While Pk().S <> ")" AndAlso P < Tk.Count : P += 1 : End While
                P += 1
                Return "(SELECT id FROM sysobjects WHERE name=" & Lit(Clean(Lex(nm).Where(Function(x) x.S <> ".").Select(Function(x) x.S).ToList()).Last()) & " COLLATE NOCASE)"
        End Select
        While Pk().S <> ")" AndAlso P < Tk.Count
            a.Add(Arg()) : hs.Add(SeqHint)
            If Pk().S = "," Then P += 1
        End While
        P += 1
        Dim j = String.Join(",", a), h0 = hs.FirstOrDefault()
        Select Case name
            ' GETUTCDATE gives local time here, unlike SQL Server, which gives UTC, and
            ' SYSDATETIME keeps only milliseconds rather than seven fractional digits.
            Case "GETDATE", "SYSDATETIME", "GETUTCDATE" : h = "datetime" : Return NowSql
            Case "ISNULL" : h = If(h0, hs.ElementAtOrDefault(1)) : Return "ifnull(" & j & ")"
            Case "COALESCE" : h = hs.FirstOrDefault(Function(x) x IsNot Nothing) : Return "coalesce(" & j & ")"
            Case "DATEADD" : h = "datetime" : Return "tsql_dateadd(" & j & ")"
            Case "DATEDIFF", "DATEPART" : h = "int" : Return "tsql_" & name.ToLowerInvariant() & "(" & j & ")"
            Case "DATENAME" : h = "nvarchar(30)" : Return "tsql_datepart(" & j & ")"
            Case "YEAR", "MONTH", "DAY" : h = "int" : Return "tsql_datepart(" & Lit(name.ToLowerInvariant()) & "," & j & ")"
            Case "CHARINDEX" : h = "int" : Return "tsql_charindex(" & j & ")"
            Case "SUBSTRING" : h = "varchar" : Return "substr(" & j & ")"
            Case "LEN" : h = "int" : Return "length(rtrim(" & j & "))"
            ' SQLite's length counts characters in text, so nvarchar values give half of SQL
            ' Server's byte count.
            Case "DATALENGTH" : h = "int" : Return "length(" & j & ")"
            Case "LEFT" : h = "varchar" : Return "substr(" & a(0) & ",1," & a(1) & ")"
            Case "RIGHT" : h = "varchar" : Return "tsql_right(" & j & ")"
            Case "SPACE" : h = "varchar" : Return "printf('%*s'," & j & ",'')"
            Case "REPLICATE" : h = "varchar" : Return "replace(printf('%*s'," & a(1) & ",''),' '," & a(0) & ")"
            ' STR ignores its length and decimal arguments here, whereas SQL Server pads the
            ' result to a default length of 10.
            Case "STR" : h = "varchar" : Return "tsql_cast(" & a(0) & ",'varchar',NULL,'')"
            Case "LTRIM", "RTRIM", "UPPER", "LOWER", "REPLACE", "REVERSE" : h = "varchar" : Return name.ToLowerInvariant() & "(" & j & ")"
            Case "ISNUMERIC" : h = "int" : Return "tsql_isnumeric(" & j & ")"
            Case "COUNT" : h = "int" : Return "count(" & j & ")"
            Case "COUNT_BIG" : h = "bigint" : Return "count(" & j & ")"
            Case "SUM", "MIN", "MAX", "AVG", "ABS", "ROUND" : h = h0 : Return name.ToLowerInvariant() & "(" & j & ")"
            Case "FLOOR", "CEILING" : h = h0 : Return "tsql_" & name.ToLowerInvariant() & "(" & j & ")"
            ' IDENT_CURRENT ignores its table argument and gives this connection's last insert,
            ' unlike SQL Server, which gives the named table's last identity from any session.
            Case "SCOPE_IDENTITY", "IDENT_CURRENT" : h = "decimal(38,0)" : Return "last_insert_rowid()"
            Case "OBJECTPROPERTY"
                h = "int"
                Dim k = a(1).Trim("'"c).ToUpperInvariant(), xt = If(k.Contains("PROC"), "P", If(k.Contains("VIEW"), "V", "U"))
                Return "(SELECT CASE WHEN xtype='" & xt & "' THEN 1 ELSE 0 END FROM sysobjects WHERE id=" & a(0) & ")"
            ' DB_NAME ignores any database id argument and always names the current database.
            Case "DB_NAME" : h = "nvarchar(128)" : Return Lit(Ss.DbName)
            ' These always give 'dbo' and ignore their arguments, unlike SQL Server, which gives
            ' the actual user or login name.
            Case "USER_NAME", "SUSER_SNAME", "SUSER_NAME", "USER" : h = "nvarchar(128)" : Return "'dbo'"
            ' The result is 32 lowercase hex digits without hyphens, unlike SQL Server's
            ' uppercase, hyphenated GUID form.
            Case "NEWID" : h = "uniqueidentifier" : Return "lower(hex(randomblob(16)))"
            Case Else : Return name.ToLowerInvariant() & "(" & j & ")"
        End Select
    End Function
End Class
