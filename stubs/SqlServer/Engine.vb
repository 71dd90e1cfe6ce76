' Stands in for SQL Server: runs T-SQL batches, procedures and DDL on one SQLite file per database.
Imports System.IO
Imports System.Text
Imports Microsoft.Data.Sqlite

Public Class SqlErr
    Inherits Exception
    Public Num As Integer
    Public Sub New(n As Integer, msg As String)
        MyBase.New(msg) : Num = n
    End Sub
End Class

Public Class ReturnEx
    Inherits Exception
    Public Value As Integer
End Class

Public Class Var
    Public Type As String, Value As Object
End Class

Public Class Stmt
    Public Kind As Char ' S simple, B block, I if, W while
    Public Toks As List(Of Tok), Src As String, A As Stmt, B As Stmt, List As List(Of Stmt)
End Class

Partial Public Class Session
    Public Shared Folder As String, Trace As Boolean = Environment.GetEnvironmentVariable("SQLSTUB_TRACE") = "1"
    Public Cn As SqliteConnection, DbName As String
    Public Vars As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
    Public NoCount As Boolean, TranCount As Integer, RowCount As Long, ProcDepth As Integer
    Private ColTypes As Dictionary(Of String, String), LastType As String
    Private Shared ReadOnly StartKw As New HashSet(Of String)(("SELECT INSERT UPDATE DELETE DECLARE SET IF ELSE BEGIN END EXEC EXECUTE PRINT RETURN " &
        "GRANT REVOKE DENY CREATE ALTER DROP USE TRUNCATE WHILE COMMIT ROLLBACK RAISERROR SAVE").Split(" "c))

#Region " Databases "
    Public Shared Function DbFile(name As String) As String
        For Each f In Directory.GetFiles(Folder, "*.db")
            If String.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        If name = "" OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Throw New SqlErr(4060, "Cannot open database """ & name & """ requested by the login.")
        Return Path.Combine(Folder, name & ".db")
    End Function

    Public Sub OpenDb(name As String)
        Dim f = DbFile(name), c As New SqliteConnection("Data Source=" & f & ";Pooling=False")
        c.Open()
        Conv.Register(c)
        Using k = c.CreateCommand()
            ' Here the sysobjects view gives each object's name as its id and object_id, where SQL
            ' Server gives integer ids.
            k.CommandText = "PRAGMA journal_mode=WAL;CREATE TABLE IF NOT EXISTS __procs(name TEXT PRIMARY KEY COLLATE NOCASE, params TEXT, body TEXT);" &
                "CREATE TABLE IF NOT EXISTS __coltypes(obj TEXT COLLATE NOCASE, col TEXT COLLATE NOCASE, type TEXT);" &
                "CREATE TEMP VIEW sysobjects AS SELECT name, name AS id, name AS object_id, CASE type WHEN 'view' THEN 'V' ELSE 'U' END AS xtype, CASE type WHEN 'view' THEN 'V' ELSE 'U' END AS type " &
                "FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE '\_\_%' ESCAPE '\' AND name NOT LIKE 'sqlite%' UNION ALL SELECT name, name, name, 'P', 'P' FROM main.__procs;" &
                "CREATE TEMP VIEW information_schema_tables AS SELECT 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, CASE xtype WHEN 'V' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE FROM sysobjects WHERE xtype<>'P';" &
                "CREATE TEMP VIEW information_schema_routines AS SELECT 'dbo' AS ROUTINE_SCHEMA, name AS ROUTINE_NAME, name AS SPECIFIC_NAME, 'PROCEDURE' AS ROUTINE_TYPE FROM sysobjects WHERE xtype='P';"
            k.ExecuteNonQuery()
        End Using
        If Cn IsNot Nothing Then Cn.Dispose()
        Cn = c : DbName = Path.GetFileNameWithoutExtension(f) : ColTypes = Nothing : TranCount = 0
    End Sub

    Private Sub RefreshSysDb()
        NonQ("CREATE TEMP TABLE IF NOT EXISTS sysdatabases(name nvarchar(128) COLLATE NOCASE, dbid int, filename nvarchar(260), crdate datetime, database_id int, create_date datetime);DELETE FROM temp.sysdatabases")
        Dim i = 0
        For Each f In Directory.GetFiles(Folder, "*.db").OrderBy(Function(x) x)
            i += 1
            Using c = Cmd("INSERT INTO temp.sysdatabases VALUES(@n,@i,@f,@d,@i,@d)")
                c.Parameters.AddWithValue("@n", Path.GetFileNameWithoutExtension(f)) : c.Parameters.AddWithValue("@i", i)
                ' dbid follows the sorted file order and crdate is the file's last write time
                ' here, whereas SQL Server keeps fixed ids and the real creation date.
                c.Parameters.AddWithValue("@f", f) : c.Parameters.AddWithValue("@d", Conv.Iso(File.GetLastWriteTime(f)))
                c.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>Declared type of a column name across the tables and views (weak hint), Nothing when unknown or ambiguous.</summary>
    Public Function WeakType(col As String) As String
        If ColTypes Is Nothing Then
            ColTypes = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using r = Cmd("SELECT p.name, p.type FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type IN ('table','view') AND p.type<>'' UNION ALL SELECT col, type FROM __coltypes").ExecuteReader()
                While r.Read()
                    Dim n = r.GetString(0), t = r.GetString(1).ToLowerInvariant(), o As String = Nothing
                    If ColTypes.TryGetValue(n, o) AndAlso o <> t Then
                        If o.Split("("c)(0) <> t.Split("("c)(0) Then ColTypes(n) = ""
                    ElseIf o Is Nothing Then
                        ColTypes(n) = t
                    End If
                End While
            End Using
        End If
        Dim v As String = Nothing
        Return If(ColTypes.TryGetValue(col, v) AndAlso v <> "", v, Nothing)
    End Function
#End Region

#Region " SQLite access "
    Public Function Cmd(sql As String, Optional prm As IEnumerable(Of String) = Nothing) As SqliteCommand
        Dim c = Cn.CreateCommand() : c.CommandText = sql
        If Trace Then Console.WriteLine(Spid & "> " & sql)
        If prm IsNot Nothing Then
            For Each p In prm
                Dim v As Var = Nothing
                If Not Vars.TryGetValue(p, v) Then Throw New SqlErr(137, "Must declare the scalar variable """ & p & """.")
                c.Parameters.AddWithValue(p, Conv.ToDb(v.Value))
            Next
        End If
        Return c
    End Function

    Private Sub NonQ(sql As String)
        Using c = Cmd(sql) : c.ExecuteNonQuery() : End Using
    End Sub

    Private Function Eval(toks As List(Of Tok), start As Integer, Optional count As Integer = -1) As Object
        Dim x As New Tx(Me, toks, start, count), sql = x.Run(False)
        If x.NeedSysDb Then RefreshSysDb()
        Using c = Cmd("SELECT " & sql, x.Params)
            Dim v = c.ExecuteScalar()
            Return If(v Is Nothing, DBNull.Value, v)
        End Using
    End Function

    Private Function Truth(toks As List(Of Tok)) As Boolean
        Dim x As New Tx(Me, toks), sql = x.Run(False)
        If x.NeedSysDb Then RefreshSysDb()
        Using c = Cmd("SELECT CASE WHEN " & sql & " THEN 1 ELSE 0 END", x.Params)
            Return CLng(c.ExecuteScalar()) = 1
        End Using
    End Function
#End Region

#Region " Parsing "
    Public Sub RunText(src As String)
        Dim toks = Lexer.Lex(src), i = 0
        For Each s In ParseList(toks, i, src, False) : ExecStmt(s) : Next
    End Sub

    Private Function ParseList(toks As List(Of Tok), ByRef i As Integer, src As String, untilEnd As Boolean) As List(Of Stmt)
        Dim r As New List(Of Stmt)
        While i < toks.Count
            If toks(i).S = ";" AndAlso toks(i).K = "o"c Then i += 1 : Continue While
            If untilEnd AndAlso toks(i).K = "w"c AndAlso toks(i).U = "END" Then i += 1 : Exit While
            r.Add(ParseStmt(toks, i, src))
        End While
        Return r
    End Function

    Private Function ParseStmt(toks As List(Of Tok), ByRef i As Integer, src As String) As Stmt
        Dim t = toks(i), nx = If(i + 1 < toks.Count, toks(i + 1).U, ""), n = toks.Count
        If t.K = "w"c Then
            Select Case t.U
                Case "BEGIN"
                    If nx <> "TRAN" AndAlso nx <> "TRANSACTION" Then i += 1 : Return New Stmt With {.Kind = "B"c, .List = ParseList(toks, i, src, True)}
                Case "IF", "WHILE"
                    Dim j = i + 1, d = 0
                    While j < n AndAlso Not (d = 0 AndAlso toks(j).K = "w"c AndAlso StartKw.Contains(toks(j).U))
                        If toks(j).S = "(" Then d += 1 Else If toks(j).S = ")" Then d -= 1
                        j += 1
                    End While
                    Dim s As New Stmt With {.Kind = If(t.U = "IF", "I"c, "W"c), .Toks = toks.GetRange(i + 1, j - i - 1)}
                    i = j : s.A = ParseStmt(toks, i, src)
                    While i < n AndAlso toks(i).S = ";" : i += 1 : End While
                    If t.U = "IF" AndAlso i < n AndAlso toks(i).U = "ELSE" Then i += 1 : s.B = ParseStmt(toks, i, src)
                    Return s
                Case "CREATE", "ALTER"
                    Dim k = If(nx = "OR", toks(i + 3).U, nx)
                    If k = "PROC" OrElse k = "PROCEDURE" OrElse k = "VIEW" OrElse k = "FUNCTION" OrElse k = "TRIGGER" Then
                        Dim s2 As New Stmt With {.Kind = "S"c, .Toks = toks.GetRange(i, n - i), .Src = src}
                        i = n : Return s2
                    End If
            End Select
        End If
        Dim f = t.U, jj = i + 1, dep = 0, caseD = 0, sawSel = False, sawSet = False, sawVal = False, sawTo = -1
        While jj < n
            Dim k = toks(jj)
            If k.K = "o"c Then
                If k.S = "(" Then dep += 1
                If k.S = ")" Then dep -= 1
                If k.S = ";" AndAlso dep = 0 Then Exit While
            ElseIf k.K = "w"c AndAlso dep = 0 Then
                Dim u = k.U, prev = toks(jj - 1).U
                If u = "CASE" Then
                    caseD += 1
                ElseIf u = "END" AndAlso caseD > 0 Then
                    caseD -= 1
                ElseIf u = "VALUES" Then
                    sawVal = True
                ElseIf u = "TO" AndAlso (f = "GRANT" OrElse f = "REVOKE" OrElse f = "DENY") Then
                    sawTo = jj
                ElseIf caseD = 0 AndAlso StartKw.Contains(u) Then
                    Dim ok = ((prev = "ON" OrElse prev = "FOR") AndAlso (f = "ALTER" OrElse f = "CREATE")) OrElse (sawTo < 0 AndAlso (f = "GRANT" OrElse f = "REVOKE" OrElse f = "DENY"))
                    If u = "SELECT" AndAlso f = "INSERT" AndAlso Not sawSel AndAlso Not sawVal Then ok = True : sawSel = True
                    If u = "SELECT" AndAlso (prev = "UNION" OrElse prev = "ALL" OrElse prev = "EXCEPT" OrElse prev = "INTERSECT") Then ok = True
                    If u = "SET" AndAlso f = "UPDATE" AndAlso Not sawSet Then ok = True : sawSet = True
                    If Not ok Then Exit While
                End If
            End If
            If sawTo >= 0 AndAlso jj > sawTo + 1 AndAlso k.S <> "," AndAlso toks(jj - 1).S <> "," Then Exit While
            jj += 1
        End While
        Dim r As New Stmt With {.Kind = "S"c, .Toks = toks.GetRange(i, jj - i), .Src = src}
        i = jj
        Return r
    End Function
#End Region

#Region " Execution "
    Private Sub ExecStmt(s As Stmt)
        Select Case s.Kind
            Case "B"c : For Each x In s.List : ExecStmt(x) : Next
            Case "I"c
                If Truth(s.Toks) Then
                    ExecStmt(s.A)
                ElseIf s.B IsNot Nothing Then
                    ExecStmt(s.B)
                End If
            Case "W"c
                Dim k = 0
                While Truth(s.Toks)
                    ExecStmt(s.A) : k += 1
                    ' This stub stops a loop after a million passes with error 50000, while SQL
                    ' Server puts no such cap on WHILE.
                    If k > 1000000 Then Throw New SqlErr(50000, "WHILE loop ran too long.")
                End While
            Case Else : Simple(s.Toks, s.Src)
        End Select
    End Sub

    Private Sub Simple(tk As List(Of Tok), src As String)
        Dim f = tk(0).U, f2 = If(tk.Count > 1, tk(1).U, "")
        Select Case f
            Case "SELECT" : SelectStmt(tk)
            Case "INSERT", "UPDATE", "DELETE"
                If f = "INSERT" AndAlso f2 <> "INTO" Then tk = New List(Of Tok)(tk) : tk.Insert(1, New Tok With {.K = "w"c, .S = "INTO"})
                If f = "DELETE" AndAlso f2 <> "FROM" Then tk = New List(Of Tok)(tk) : tk.Insert(1, New Tok With {.K = "w"c, .S = "FROM"})
                Dim x As New Tx(Me, tk), sql = x.Run()
                Using c = Cmd(sql, x.Params)
                    RowCount = c.ExecuteNonQuery()
                End Using
                Done(If(f = "INSERT", &HC3, If(f = "UPDATE", &HC5, &HC4)), RowCount, True)
            Case "DECLARE" : DeclareStmt(tk)
            Case "SET" : SetStmt(tk)
            Case "EXEC", "EXECUTE" : ExecProc(tk)
            Case "CREATE", "ALTER" : Create(tk, src)
            Case "DROP" : Drop(tk)
            Case "USE" : UseDb(tk(1).S)
            ' DELETE leaves SQLite's AUTOINCREMENT counter as it was, so new identity values
            ' continue from the old ones, whereas SQL Server's TRUNCATE TABLE resets the identity
            ' seed.
            Case "TRUNCATE" : NonQ("DELETE FROM " & Name(tk, 2))
            Case "BEGIN" : BeginTran()
            Case "COMMIT" : CommitTran()
            Case "ROLLBACK" : RollbackTran()
            Case "RETURN" : Throw New ReturnEx With {.Value = If(tk.Count > 1, CInt(Conv.Coerce(Eval(tk, 1), "int")), 0)}
            Case "RAISERROR"
                Dim a = Split(tk, 2, tk.Count - 1)
                Dim sev = If(a.Count > 1, CInt(Conv.Coerce(Eval(tk, a(1).Key, a(1).Value), "int")), 16)
                Dim msg = Conv.Coerce(Eval(tk, a(0).Key, a(0).Value), "nvarchar(max)").ToString()
                For k = 3 To a.Count - 1
                    msg = New Text.RegularExpressions.Regex("%[sdi]").Replace(msg, Conv.Coerce(Eval(tk, a(k).Key, a(k).Value), "nvarchar(max)").ToString().Replace("$", "$$"), 1)
                Next
                ' At severity 10 or below nothing reaches the caller here, while SQL Server sends
                ' the text as an informational message. Only %s, %d and %i are filled, and flags
                ' or widths are not applied.
                If sev > 10 Then Throw New SqlErr(50000, msg)
            ' These do nothing here. SQL Server sends PRINT text to the client, applies
            ' permissions and sets a savepoint for SAVE TRANSACTION.
            Case "PRINT", "GRANT", "REVOKE", "DENY", "SAVE"
            ' A batch starting with any other word, such as WITH or MERGE, fails here with error
            ' 102, though SQL Server runs it.
            Case Else : Throw New SqlErr(102, "Incorrect syntax near '" & tk(0).S & "'.")
        End Select
    End Sub

    ''' <summary>Splits tokens [a, b) at top-level commas into (start, count) pairs.</summary>
    Private Shared Function Split(tk As List(Of Tok), a As Integer, b As Integer) As List(Of KeyValuePair(Of Integer, Integer))
        Dim r As New List(Of KeyValuePair(Of Integer, Integer)), d = 0, st = a
        For j = a To b
            If j = b OrElse (d = 0 AndAlso tk(j).K = "o"c AndAlso tk(j).S = ",") Then
                If j > st Then r.Add(New KeyValuePair(Of Integer, Integer)(st, j - st))
                st = j + 1
            ElseIf tk(j).S = "(" Then
                d += 1
            ElseIf tk(j).S = ")" Then
                d -= 1
            End If
        Next
        Return r
    End Function

    ''' <summary>Reads a dotted object name at tk(i) and returns its last part (database and schema dropped).</summary>
    Private Shared Function Name(tk As List(Of Tok), ByRef i As Integer) As String
        Dim parts As New List(Of String) From {tk(i).S} : i += 1
        While i < tk.Count AndAlso tk(i).S = "." AndAlso tk(i).K = "o"c
            i += 1
            If tk(i).S = "." Then parts.Add("") : Continue While
            parts.Add(tk(i).S) : i += 1
        End While
        Return Tx.Clean(parts).Last()
    End Function

    Private Function ReadType(tk As List(Of Tok), ByRef i As Integer) As String
        Dim sb As New StringBuilder(tk(i).S.ToLowerInvariant()) : i += 1
        If i < tk.Count AndAlso tk(i).S = "(" Then
            Do
                sb.Append(tk(i).S.ToLowerInvariant()) : i += 1
            Loop Until tk(i - 1).S = ")"
        End If
        Return sb.ToString()
    End Function

    Private Sub SelectStmt(tk As List(Of Tok))
        Dim x As New Tx(Me, tk), sql = x.Run()
        If x.NeedSysDb Then RefreshSysDb()
        Using c = Cmd(sql, x.Params), r = c.ExecuteReader()
            Dim n = r.FieldCount, rows As New List(Of Object())
            While r.Read()
                Dim v(n - 1) As Object : r.GetValues(v) : rows.Add(v)
            End While
            RowCount = rows.Count
            If x.Assign.Count > 0 Then
                If rows.Count > 0 Then
                    For k = 0 To Math.Min(n, x.Assign.Count) - 1
                        SetVar(x.Assign(k), rows.Last()(k))
                    Next
                End If
                Return
            End If
            Dim names As New List(Of String), types As New List(Of ColType)
            For k = 0 To n - 1
                Dim nm = r.GetName(k), h As String = Nothing, decl As String = Nothing
                Try
                    decl = r.GetDataTypeName(k)
                Catch
                End Try
                If Not (x.Hints.TryGetValue(nm, h) OrElse x.Hints.TryGetValue("#" & k, h)) Then h = Nothing
                names.Add(If(x.Unnamed.Contains(k), "", nm)) : types.Add(ColType.Pick(decl, h, rows, k))
            Next
            Result(names, types, rows)
        End Using
    End Sub

    Private Sub SetVar(nm As String, v As Object)
        Dim o As Var = Nothing
        If Not Vars.TryGetValue(nm, o) Then Throw New SqlErr(137, "Must declare the scalar variable """ & nm & """.")
        o.Value = Conv.Coerce(v, o.Type)
    End Sub

    Private Sub DeclareStmt(tk As List(Of Tok))
        For Each p In Split(tk, 1, tk.Count)
            Dim i = p.Key, nm = tk(i).S : i += 1
            If tk(i).U = "AS" Then i += 1
            If tk(i).U = "TABLE" OrElse tk(i).U = "CURSOR" Then Throw New SqlErr(50000, "DECLARE " & tk(i).S & " is not supported by this stand-in.")
            Dim v As New Var With {.Type = ReadType(tk, i), .Value = DBNull.Value}
            Vars(nm) = v
            If i < p.Key + p.Value AndAlso tk(i).S = "=" Then v.Value = Conv.Coerce(Eval(tk, i + 1, p.Key + p.Value - i - 1), v.Type)
        Next
    End Sub

    Private Sub SetStmt(tk As List(Of Tok))
        If tk(1).K = "v"c Then
            Dim op = tk(2).S
            If op = "=" Then
                SetVar(tk(1).S, Eval(tk, 3))
            Else
                Dim e As New List(Of Tok) From {tk(1), New Tok With {.K = "o"c, .S = op.Substring(0, 1)}, New Tok With {.K = "o"c, .S = "("}}
                e.AddRange(tk.Skip(3)) : e.Add(New Tok With {.K = "o"c, .S = ")"})
                SetVar(tk(1).S, Eval(e, 0))
            End If
        ElseIf tk(1).U = "NOCOUNT" Then
            NoCount = tk(2).U = "ON"
        End If
    End Sub

    Private Sub ExecProc(tk As List(Of Tok))
        Dim i = 1, retVar As String = Nothing
        If tk(i).K = "v"c AndAlso tk.Count > i + 1 AndAlso tk(i + 1).S = "=" Then retVar = tk(i).S : i += 2
        ' The string runs with the caller's variables in scope here, so it can read them and its
        ' DECLAREs persist, whereas SQL Server runs dynamic SQL in its own scope.
        If tk(i).S = "(" Then RunText(Eval(tk, i).ToString()) : Return
        Dim pn = Name(tk, i), args As New List(Of KeyValuePair(Of String, Object))
        For Each p In Split(tk, i, tk.Count)
            Dim a = p.Key, cnt = p.Value, nm As String = Nothing
            If tk(a).K = "v"c AndAlso cnt > 1 AndAlso tk(a + 1).S = "=" Then nm = tk(a).S : a += 2 : cnt -= 2
            If tk(a + cnt - 1).U = "OUTPUT" OrElse tk(a + cnt - 1).U = "OUT" Then cnt -= 1
            If cnt = 1 AndAlso tk(a).U = "DEFAULT" Then Continue For
            args.Add(New KeyValuePair(Of String, Object)(nm, If(cnt = 1 AndAlso tk(a).K = "w"c AndAlso tk(a).U <> "NULL", tk(a).S, Eval(tk, a, cnt))))
        Next
        Dim r = CallProc(pn, args)
        If retVar IsNot Nothing Then SetVar(retVar, r)
    End Sub

    ''' <summary>Runs a stored procedure with the caller's arguments (name → value, or positional when the name is Nothing).</summary>
    Public Function CallProc(pn As String, args As List(Of KeyValuePair(Of String, Object))) As Integer
        Dim prm As String = Nothing, body As String = Nothing
        Using c = Cmd("SELECT params, body, name FROM __procs WHERE name=@n")
            c.Parameters.AddWithValue("@n", pn)
            Using r = c.ExecuteReader()
                If r.Read() Then prm = r.GetString(0) : body = r.GetString(1) : pn = r.GetString(2)
            End Using
        End Using
        If body Is Nothing Then
            ' A missing sp_ procedure returns 0 doing nothing here, while SQL Server runs its
            ' system procedures and raises error 2812 for names it lacks.
            If pn.StartsWith("sp_", StringComparison.OrdinalIgnoreCase) Then Return 0 ' system procedures (logins, roles) have nothing to do here
            Throw New SqlErr(2812, "Could not find stored procedure '" & pn & "'.")
        End If
        Dim nv As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase), k = 0
        Dim decl = prm.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Split(vbTab(0))).ToList()
        For Each a In args
            If a.Key IsNot Nothing AndAlso Not decl.Any(Function(d) String.Equals(d(0), a.Key, StringComparison.OrdinalIgnoreCase)) Then
                Throw New SqlErr(8145, a.Key & " is not a parameter for procedure " & pn & ".")
            End If
        Next
        For Each d In decl
            Dim v As New Var With {.Type = d(1)}, found = False
            For Each a In args
                If If(a.Key Is Nothing, args.IndexOf(a) = k, String.Equals(a.Key, d(0), StringComparison.OrdinalIgnoreCase)) Then v.Value = Conv.Coerce(a.Value, d(1)) : found = True
            Next
            If Not found Then
                If d(2) = "" Then Throw New SqlErr(201, "Procedure or function '" & pn & "' expects parameter '" & d(0) & "', which was not supplied.")
                v.Value = Conv.Coerce(Eval(Lexer.Lex(d(2)), 0), d(1))
            End If
            nv(d(0)) = v : k += 1
        Next
        Dim saved = Vars, nc = NoCount
        Vars = nv : ProcDepth += 1
        Try
            ' TranCount is not compared before and after the call, whereas SQL Server raises error
            ' 266 when a procedure leaves a different transaction count.
            RunText(body)
            Return 0
        Catch ex As ReturnEx
            Return ex.Value
        Finally
            Vars = saved : NoCount = nc : ProcDepth -= 1
        End Try
    End Function
#End Region

#Region " DDL "
    Private Sub Create(tk As List(Of Tok), src As String)
        Dim i = If(tk(1).U = "OR", 3, 1), alter = tk(0).U = "ALTER" OrElse i = 3, kind = tk(i).U
        ColTypes = Nothing
        Select Case kind
            Case "PROC", "PROCEDURE"
                i += 1
                Dim pn = Name(tk, i), sb As New StringBuilder, e = i
                While Not (tk(e).U = "AS" AndAlso tk(e).K = "w"c) : e += 1 : End While
                Dim paren = tk(i).S = "(" AndAlso tk(e - 1).S = ")"
                For Each p In Split(tk, If(paren, i + 1, i), If(paren, e - 1, e))
                    Dim j = p.Key, en = p.Key + p.Value
                    If tk(j).K <> "v"c Then Continue For
                    Dim pnm = tk(j).S : j += 1
                    If tk(j).U = "AS" Then j += 1
                    Dim ty = ReadType(tk, j), def = ""
                    If j < en AndAlso tk(j).S = "=" Then
                        j += 1
                        Dim parts As New List(Of String)
                        While j < en AndAlso Not {"OUTPUT", "OUT", "READONLY", ")"}.Contains(tk(j).U)
                            parts.Add(If(tk(j).K = "s"c, Lit(tk(j).S), tk(j).S)) : j += 1
                        End While
                        def = String.Join(" ", parts)
                    End If
                    sb.Append(pnm).Append(vbTab).Append(ty).Append(vbTab).Append(def).Append(vbLf)
                Next
                If Not alter Then
                    Using c = Cmd("SELECT count(*) FROM sysobjects WHERE name=@n COLLATE NOCASE")
                        c.Parameters.AddWithValue("@n", pn)
                        If CLng(c.ExecuteScalar()) > 0 Then Throw New SqlErr(2714, "There is already an object named '" & pn & "' in the database.")
                    End Using
                End If
                ' When ALTER PROCEDURE names a procedure that does not exist, INSERT OR REPLACE
                ' creates it here, whereas SQL Server raises error 208.
                Using c = Cmd("INSERT OR REPLACE INTO __procs VALUES(@n,@p,@b)")
                    c.Parameters.AddWithValue("@n", pn) : c.Parameters.AddWithValue("@p", sb.ToString())
                    c.Parameters.AddWithValue("@b", If(e + 1 < tk.Count, src.Substring(tk(e + 1).P), ""))
                    c.ExecuteNonQuery()
                End Using
            Case "VIEW"
                i += 1
                Dim vn = Name(tk, i)
                While tk(i).U <> "AS" : i += 1 : End While
                Dim x As New Tx(Me, tk, i + 1), sql = x.Run()
                If alter Then NonQ("DROP VIEW IF EXISTS " & Q(vn))
                NonQ("CREATE VIEW " & Q(vn) & " AS " & sql)
                NonQ("DELETE FROM __coltypes WHERE obj='" & vn.Replace("'", "''") & "'")
                For Each h In x.Hints.Where(Function(y) Not y.Key.StartsWith("#"))
                    Using c = Cmd("INSERT INTO __coltypes VALUES(@o,@c,@t)")
                        c.Parameters.AddWithValue("@o", vn) : c.Parameters.AddWithValue("@c", h.Key) : c.Parameters.AddWithValue("@t", h.Value)
                        c.ExecuteNonQuery()
                    End Using
                Next
            Case "TABLE"
                i += 1
                Dim tn = Name(tk, i)
                If alter Then AlterTable(tk, i, tn) : Return
                Dim defs As New List(Of String), dates As New List(Of String), pk As List(Of String) = Nothing, ident As String = Nothing, uniq As New List(Of String)
                Dim close = i + 1, d = 1
                While d > 0
                    If tk(close).S = "(" Then d += 1
                    If tk(close).S = ")" Then d -= 1
                    close += 1
                End While
                For Each p In Split(tk, i + 1, close - 1)
                    Dim j = p.Key, en = p.Key + p.Value
                    If tk(j).U = "CONSTRAINT" Then j += 2
                    Select Case tk(j).U
                        Case "PRIMARY", "UNIQUE"
                            Dim cols As New List(Of String)
                            While tk(j).S <> "(" : j += 1 : End While
                            For Each c In Split(tk, j + 1, en - 1) : cols.Add(Q(tk(c.Key).S)) : Next
                            If tk(p.Key).U = "PRIMARY" OrElse tk(p.Key + 2).U = "PRIMARY" Then pk = cols Else uniq.Add(String.Join(",", cols))
                        ' Table-level FOREIGN KEY, CHECK and INDEX clauses are dropped here, so
                        ' SQL Server's enforcement of them does not happen; column-level CHECK and
                        ' REFERENCES are skipped the same way.
                        Case "FOREIGN", "CHECK", "INDEX"
                        Case Else
                            Dim isId = False, isPk = False
                            defs.Add(ColDef(tk, j, en, isId, isPk))
                            If LastType.Contains("date") Then dates.Add(Q(tk(j).S) & "=tsql_cast(" & Q(tk(j).S) & ",'" & LastType & "',NULL,'')")
                            If isId Then ident = tk(j).S
                            If isPk Then pk = New List(Of String) From {Q(tk(j).S)}
                    End Select
                Next
                If ident IsNot Nothing Then
                    Dim k = defs.FindIndex(Function(y) y.StartsWith(Q(ident) & " "))
                    defs(k) = Q(ident) & " INTEGER PRIMARY KEY AUTOINCREMENT"
                    If pk IsNot Nothing AndAlso Not (pk.Count = 1 AndAlso pk(0) = Q(ident)) Then uniq.Add(String.Join(",", pk))
                ElseIf pk IsNot Nothing Then
                    defs.Add("PRIMARY KEY(" & String.Join(",", pk) & ")")
                End If
                For Each u In uniq : defs.Add("UNIQUE(" & u & ")") : Next
                Try
                    NonQ("CREATE " & If(tn.StartsWith("#"), "TEMP ", "") & "TABLE " & Q(tn) & "(" & String.Join(", ", defs) & ")")
                Catch ex As SqliteException When ex.Message.Contains("already exists")
                    Throw New SqlErr(2714, "There is already an object named '" & tn & "' in the database.")
                End Try
                ' datetime values are kept as 'yyyy-MM-dd HH:mm:ss.fff' text so that they compare and sort as dates
                For Each ev In If(dates.Count > 0, {"INSERT", "UPDATE"}, {})
                    NonQ("CREATE TRIGGER " & Q(tn & "_" & ev & "_dates") & " AFTER " & ev & " ON " & Q(tn) & " BEGIN UPDATE " & Q(tn) & " SET " & String.Join(",", dates) & " WHERE rowid=NEW.rowid; END")
                Next
            Case "UNIQUE", "CLUSTERED", "NONCLUSTERED", "INDEX"
                Dim u = If(kind = "UNIQUE", "UNIQUE ", "")
                While tk(i).U <> "INDEX" : i += 1 : End While
                Dim ix = tk(i + 1).S : i += 3
                Dim tn = Name(tk, i), cols As New List(Of String)
                For Each c In Split(tk, i + 1, tk.FindIndex(i, Function(y) y.S = ")")) : cols.Add(Q(tk(c.Key).S)) : Next
                NonQ("CREATE " & u & "INDEX IF NOT EXISTS " & Q(tn & "_" & ix) & " ON " & Q(tn) & "(" & String.Join(",", cols) & ")")
            Case "DATABASE"
                Dim f = DbFile(tk(i + 1).S)
                If File.Exists(f) Then Throw New SqlErr(1801, "Database '" & tk(i + 1).S & "' already exists. Choose a different database name.")
                Using c As New SqliteConnection("Data Source=" & f & ";Pooling=False")
                    c.Open()
                End Using
            ' These are accepted without creating anything here, whereas SQL Server creates the
            ' login, user, role, schema or statistics.
            Case "LOGIN", "USER", "ROLE", "SCHEMA", "STATISTICS"
            Case Else : Throw New SqlErr(50000, "CREATE " & kind & " is not supported by this stand-in.")
        End Select
    End Sub

    ''' <summary>Translates a column definition tk[j, en) into SQLite.</summary>
    Private Function ColDef(tk As List(Of Tok), j As Integer, en As Integer, ByRef isId As Boolean, ByRef isPk As Boolean) As String
        Dim sb As New StringBuilder(Q(tk(j).S)) : j += 1
        If tk(j).U = "AS" Then Return sb.Append(" GENERATED ALWAYS AS (" & New Tx(Me, tk, j + 1, en - j - 1).Run(False) & ") VIRTUAL").ToString()
        Dim ty = ReadType(tk, j).Replace("(max)", "")
        LastType = ty
        sb.Append(" "c).Append(ty)
        If ty.Contains("date") OrElse ty.Contains("time") Then sb.Append(" TEXT") ' text affinity keeps '20240315' a string
        ' SQLite's NOCASE folds only ASCII letters, so accented letters compare case-sensitively
        ' here, unlike SQL Server's default case-insensitive collations.
        If ty.Contains("char") OrElse ty.Contains("text") OrElse ty = "sysname" Then sb.Append(" COLLATE NOCASE")
        While j < en
            Dim u = tk(j).U : j += 1
            Select Case u
                Case "IDENTITY"
                    isId = True
                    ' The seed and increment are skipped, and SQLite numbers from 1 upward in
                    ' steps of 1, whereas SQL Server follows IDENTITY(seed, increment).
                    If j < en AndAlso tk(j).S = "(" Then j = tk.FindIndex(j, Function(y) y.S = ")") + 1
                Case "NOT" : j += 1 : sb.Append(" NOT NULL")
                Case "PRIMARY" : isPk = True : j += 1
                Case "UNIQUE" : sb.Append(" UNIQUE")
                Case "CONSTRAINT", "COLLATE" : j += 1
                Case "DEFAULT"
                    Dim st = j, d = 0
                    While j < en AndAlso (d > 0 OrElse Not {"NOT", "NULL", "PRIMARY", "UNIQUE", "CONSTRAINT", "IDENTITY", "CHECK", "REFERENCES", "COLLATE"}.Contains(tk(j).U) OrElse tk(j).K <> "w"c)
                        If tk(j).S = "(" Then d += 1
                        If tk(j).S = ")" Then d -= 1
                        j += 1
                    End While
                    sb.Append(" DEFAULT (" & New Tx(Me, tk, st, j - st).Run(False) & ")")
                Case "CHECK", "REFERENCES"
                    While j < en AndAlso tk(j).S <> "(" : j += 1 : End While
                    Dim d = 0
                    Do
                        If tk(j).S = "(" Then d += 1
                        If tk(j).S = ")" Then d -= 1
                        j += 1
                    Loop While d > 0 AndAlso j < en
                    If u = "REFERENCES" Then
                        While j < en AndAlso tk(j).U = "ON" : j += 3 : If j < en AndAlso (tk(j).U = "NULL" OrElse tk(j).U = "ACTION") Then j += 1
                        End While
                    End If
            End Select
        End While
        Return sb.ToString()
    End Function

    Private Sub AlterTable(tk As List(Of Tok), i As Integer, tn As String)
        Dim u = tk(i).U
        If u = "ADD" Then
            For Each p In Split(tk, i + 1, tk.Count)
                ' Constraints added by ALTER TABLE are ignored here, while SQL Server applies
                ' them.
                If {"CONSTRAINT", "PRIMARY", "FOREIGN", "UNIQUE", "CHECK", "DEFAULT"}.Contains(tk(p.Key).U) Then Continue For
                Dim a = False, b = False
                NonQ("ALTER TABLE " & Q(tn) & " ADD COLUMN " & ColDef(tk, p.Key, p.Key + p.Value, a, b))
            Next
        ElseIf u = "DROP" AndAlso tk(i + 1).U = "COLUMN" Then
            NonQ("ALTER TABLE " & Q(tn) & " DROP COLUMN " & Q(tk(i + 2).S))
        End If
    End Sub

    Private Sub Drop(tk As List(Of Tok))
        Dim kind = tk(1).U, i = 2, ifx = tk(2).U = "IF"
        If kind = "PROC" Then kind = "PROCEDURE"
        If ifx Then i = 4
        ColTypes = Nothing
        For Each p In Split(tk, i, tk.Count)
            Dim j = p.Key, nm = Name(tk, j)
            Select Case kind
                Case "TABLE", "VIEW"
                    Try
                        NonQ("DROP " & kind & If(ifx, " IF EXISTS ", " ") & Q(nm))
                    Catch ex As SqliteException When ex.Message.Contains("no such")
                        Throw New SqlErr(3701, "Cannot drop the " & kind.ToLower() & " '" & nm & "', because it does not exist or you do not have permission.")
                    End Try
                Case "PROCEDURE"
                    Using c = Cmd("DELETE FROM __procs WHERE name=@n")
                        c.Parameters.AddWithValue("@n", nm)
                        If c.ExecuteNonQuery() = 0 AndAlso Not ifx Then Throw New SqlErr(3701, "Cannot drop the procedure '" & nm & "', because it does not exist or you do not have permission.")
                    End Using
                Case "DATABASE"
                    Dim f = DbFile(nm)
                    If String.Equals(nm, DbName, StringComparison.OrdinalIgnoreCase) Then Throw New SqlErr(3702, "Cannot drop database """ & nm & """ because it is currently in use.")
                    If Not File.Exists(f) Then
                        If ifx Then Continue For
                        Throw New SqlErr(3701, "Cannot drop the database '" & nm & "', because it does not exist or you do not have permission.")
                    End If
                    For Each x In {f, f & "-wal", f & "-shm"} : If File.Exists(x) Then File.Delete(x)
                    Next
            End Select
        Next
    End Sub
#End Region

#Region " Transactions and databases "
    Public Sub BeginTran()
        If TranCount = 0 Then NonQ("BEGIN") : Env(8, BitConverter.GetBytes(CLng(Spid)), {})
        TranCount += 1
    End Sub

    Public Sub CommitTran()
        If TranCount = 0 Then Throw New SqlErr(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        TranCount -= 1
        If TranCount = 0 Then NonQ("COMMIT") : Env(9, {}, BitConverter.GetBytes(CLng(Spid)))
    End Sub

    Public Sub RollbackTran()
        If TranCount = 0 Then Throw New SqlErr(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        ' Even ROLLBACK with a savepoint name undoes the whole transaction here, while SQL Server
        ' rolls back only to that savepoint and keeps @@TRANCOUNT.
        NonQ("ROLLBACK") : TranCount = 0 : Env(10, {}, BitConverter.GetBytes(CLng(Spid)))
    End Sub

    Public Sub UseDb(nm As String)
        Dim old = DbName
        ' An open transaction is rolled back on USE here, whereas SQL Server keeps it open across
        ' the database change.
        If TranCount > 0 Then NonQ("ROLLBACK")
        If Not File.Exists(DbFile(nm)) Then Throw New SqlErr(911, "Database '" & nm & "' does not exist. Make sure that the name is entered correctly.")
        OpenDb(nm)
        EnvStr(1, DbName, old)
    End Sub
#End Region
End Class
