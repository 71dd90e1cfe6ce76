' Stands in for SQL Server: the TDS 7.4 protocol side (pre-login, login, batches, RPC, transactions, result tokens).
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>A result column's SQL Server type and how its values go on the wire.</summary>
Public Class ColType
    Public K As Char ' i int, b bit, f float, m money, d decimal, t datetime, s nvarchar, x varbinary
    Public Size As Integer = 4, Prec As Byte = 38, Scl As Byte = 0, Max As Boolean

    Public Shared Function Pick(decl As String, hint As String, rows As List(Of Object()), i As Integer) As ColType
        If decl IsNot Nothing AndAlso Array.IndexOf({"INTEGER", "REAL", "TEXT", "BLOB"}, decl) < 0 Then Return Parse(If(hint IsNot Nothing AndAlso Conv.BaseOf(hint) = decl.ToLowerInvariant(), hint, decl), rows, i)
        If Not String.IsNullOrEmpty(hint) Then Return Parse(hint, rows, i)
        Dim vals = rows.Select(Function(r) r(i)).Where(Function(v) Not Conv.IsNull(v)).ToList()
        If vals.Count = 0 Then Return Parse(If(decl = "INTEGER", "int", "nvarchar"), rows, i)
        If vals.All(Function(v) TypeOf v Is Long) Then Return Parse("int", rows, i)
        If vals.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return Parse("float", rows, i)
        If vals.All(Function(v) TypeOf v Is Byte()) Then Return Parse("varbinary", rows, i)
        Return Parse("nvarchar", rows, i)
    End Function

    Public Shared Function Parse(t As String, rows As List(Of Object()), i As Integer) As ColType
        Dim c As New ColType, vals = rows.Select(Function(r) r(i)).Where(Function(v) Not Conv.IsNull(v))
        Select Case Conv.BaseOf(t)
            Case "tinyint" : c.K = "i"c : c.Size = 1
            Case "smallint" : c.K = "i"c : c.Size = 2
            Case "int", "integer"
                c.K = "i"c
                If vals.Any(Function(v) TypeOf v Is Long AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue)) Then c.Size = 8
            Case "bigint" : c.K = "i"c : c.Size = 8
            Case "bit" : c.K = "b"c : c.Size = 1
            Case "real" : c.K = "f"c
            Case "float" : c.K = "f"c : c.Size = 8
            Case "money", "smallmoney" : c.K = "m"c : c.Size = 8
            Case "decimal", "numeric"
                c.K = "d"c : c.Size = 17
                Dim s = Conv.Scale(t)
                If t.IndexOf(","c) < 0 Then s = vals.Select(Function(v) If(TypeOf v Is Double, Math.Min(10, (CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture) & ".").Split("."c)(1).Length), 0)).DefaultIfEmpty(0).Max()
                c.Scl = CByte(s)
            ' All date and time types go out as 8-byte datetime, losing precision beyond 1/300
            ' second, where SQL Server sends each type natively.
            Case "datetime", "smalldatetime", "date", "datetime2", "time", "datetimeoffset" : c.K = "t"c : c.Size = 8
            Case "binary", "varbinary", "image", "timestamp", "rowversion"
                c.K = "x"c : c.Max = vals.Any(Function(v) TypeOf v Is Byte() AndAlso CType(v, Byte()).Length > 8000)
            Case Else
                c.K = "s"c : c.Max = vals.Any(Function(v) Convert.ToString(v).Length > 4000)
        End Select
        Return c
    End Function

    Public Sub Meta(w As BinaryWriter)
        Select Case K
            Case "i"c : w.Write(CByte(&H26)) : w.Write(CByte(Size))
            Case "b"c : w.Write(CByte(&H68)) : w.Write(CByte(1))
            Case "f"c : w.Write(CByte(&H6D)) : w.Write(CByte(Size))
            Case "m"c : w.Write(CByte(&H6E)) : w.Write(CByte(8))
            ' Decimals are always described with precision 38, whatever precision was declared,
            ' unlike SQL Server.
            Case "d"c : w.Write(CByte(&H6A)) : w.Write(CByte(17)) : w.Write(Prec) : w.Write(Scl)
            Case "t"c : w.Write(CByte(&H6F)) : w.Write(CByte(8))
            Case "x"c : w.Write(CByte(&HA5)) : w.Write(If(Max, &HFFFFUS, 8000US))
            ' Every text type, and any type not named above such as uniqueidentifier, goes out as
            ' nvarchar, and binary types all go out as varbinary, where SQL Server sends each
            ' native type.
            Case Else : w.Write(CByte(&HE7)) : w.Write(If(Max, &HFFFFUS, 8000US)) : w.Write(Session.Collation)
        End Select
    End Sub

    Public Sub Value(w As BinaryWriter, v As Object)
        Dim nul = Conv.IsNull(v)
        Select Case K
            Case "i"c
                If nul Then w.Write(CByte(0)) : Return
                Dim n = Conv.ToLng(v) : w.Write(CByte(Size))
                Select Case Size
                    Case 1 : w.Write(CByte(n))
                    Case 2 : w.Write(CShort(n))
                    Case 4 : w.Write(CInt(n))
                    Case Else : w.Write(n)
                End Select
            Case "b"c
                If nul Then w.Write(CByte(0)) Else w.Write(CByte(1)) : w.Write(CByte(If(Conv.ToDbl(If(TypeOf v Is String AndAlso CStr(v).ToLower() = "true", 1, If(TypeOf v Is String AndAlso CStr(v).ToLower() = "false", 0, v))) <> 0, 1, 0)))
            Case "f"c
                If nul Then w.Write(CByte(0)) : Return
                w.Write(CByte(Size))
                If Size = 4 Then w.Write(CSng(Conv.ToDbl(v))) Else w.Write(Conv.ToDbl(v))
            Case "m"c
                If nul Then w.Write(CByte(0)) : Return
                Dim m = CLng(Math.Round(CDec(Conv.ToDbl(v)) * 10000D))
                w.Write(CByte(8)) : w.Write(CInt(m >> 32)) : w.Write(CUInt(m And &HFFFFFFFFL))
            Case "d"c
                If nul Then w.Write(CByte(0)) : Return
                Dim dv = Math.Round(If(TypeOf v Is String, Decimal.Parse(CStr(v), Globalization.CultureInfo.InvariantCulture), CDec(Conv.ToDbl(v))), Scl)
                Dim bits = Decimal.GetBits(Decimal.Round(dv * CDec(Math.Pow(10, Scl)))), neg = dv < 0
                w.Write(CByte(17)) : w.Write(CByte(If(neg, 0, 1)))
                w.Write(bits(0)) : w.Write(bits(1)) : w.Write(bits(2)) : w.Write(0)
            Case "t"c
                If nul Then w.Write(CByte(0)) : Return
                Dim d = Conv.ToDate(v), days = (d.Date - New DateTime(1900, 1, 1)).Days
                w.Write(CByte(8)) : w.Write(days) : w.Write(CInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
            Case "x"c
                Dim b = If(nul, Nothing, If(TypeOf v Is Byte(), CType(v, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(v))))
                Session.VarLen(w, b, Max)
            Case Else
                Session.VarLen(w, If(nul, Nothing, Encoding.Unicode.GetBytes(If(TypeOf v Is Double, CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture), Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))), Max)
        End Select
    End Sub
End Class

Partial Public Class Session
    ''' <summary>
    ''' Every login and every string column reports this one fixed collation, whereas SQL Server
    ''' reports the collation set for its server, database or column.
    ''' </summary>
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared NextSpid As Integer = 50
    Private ReadOnly Cl As TcpClient, St As NetworkStream
    Private ReadOnly O As New MemoryStream, W As BinaryWriter
    Public ReadOnly Spid As Integer
    Private PacketSize As Integer = 4096, InRpc As Boolean, LoginDb As String

    Public Sub New(c As TcpClient)
        Cl = c : St = c.GetStream() : W = New BinaryWriter(O, Encoding.Unicode)
        Spid = Threading.Interlocked.Increment(NextSpid)
    End Sub

    Public Sub Run()
        Try
            Do
                Dim typ As Byte, reset As Boolean
                Dim data = ReadMessage(typ, reset)
                If data Is Nothing Then Exit Do
                ' A reset here only rolls back an open transaction, clears NOCOUNT and returns to
                ' the login database, while SQL Server's reset also clears other session state
                ' such as SET options and temporary tables.
                If reset AndAlso Cn IsNot Nothing Then
                    If TranCount > 0 Then NonQ("ROLLBACK") : TranCount = 0
                    NoCount = False
                    If Not String.Equals(DbName, LoginDb, StringComparison.OrdinalIgnoreCase) Then OpenDb(LoginDb)
                End If
                O.SetLength(0)
                Select Case typ
                    Case &H12 : PreLogin()
                    Case &H10 : Login(data)
                    Case 1 : Guard(Sub() RunText(Encoding.Unicode.GetString(data, Headers(data), data.Length - Headers(data))), False)
                    Case 3 : Rpc(data)
                    Case 14 : Tm(data)
                    ' An attention is only acknowledged: each request runs to completion before
                    ' the next read, so nothing is cancelled, unlike SQL Server, which stops the
                    ' running request.
                    Case 6 : DoneTok(&HFD, &H20, 0, 0)
                End Select
                Send()
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("session " & Spid & ": " & ex.ToString())
        Finally
            Cl.Close()
            If Cn IsNot Nothing Then Cn.Dispose()
        End Try
    End Sub

#Region " Packets "
    Private Function ReadFull(n As Integer) As Byte()
        Dim b(n - 1) As Byte, got = 0
        While got < n
            Dim k = St.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    Private Function ReadMessage(ByRef typ As Byte, ByRef reset As Boolean) As Byte()
        Dim ms As New MemoryStream
        Do
            Dim h = ReadFull(8)
            If h Is Nothing Then Return Nothing
            typ = h(0) : reset = reset OrElse (h(1) And &H8) <> 0
            Dim body = ReadFull(h(2) * 256 + h(3) - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    Private Sub Send()
        W.Flush()
        Dim data = O.ToArray(), pos = 0, id = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos), last = pos + n >= data.Length
            Dim h As Byte() = {4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), CByte(Spid >> 8), CByte(Spid And 255), CByte(id And 255), 0}
            St.Write(h, 0, 8) : St.Write(data, pos, n)
            pos += n : id += 1
            If last Then Exit Do
        Loop
        O.SetLength(0)
    End Sub

    Private Shared Function Headers(d As Byte()) As Integer
        Return If(d.Length >= 4 AndAlso BitConverter.ToInt32(d, 0) <= d.Length AndAlso BitConverter.ToInt32(d, 0) >= 4, BitConverter.ToInt32(d, 0), 0)
    End Function
#End Region

#Region " Tokens "
    Private Sub BVar(s As String)
        W.Write(CByte(s.Length)) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Shared Sub VarLen(w As BinaryWriter, b As Byte(), max As Boolean)
        If max Then
            If b Is Nothing Then w.Write(&HFFFFFFFFFFFFFFFFUL) : Return
            w.Write(CULng(b.Length))
            If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
            w.Write(0)
        ElseIf b Is Nothing Then
            w.Write(&HFFFFUS)
        Else
            w.Write(CUShort(b.Length)) : w.Write(b)
        End If
    End Sub

    Private Sub DoneTok(tok As Byte, status As Integer, cmd As Integer, count As Long)
        W.Write(tok) : W.Write(CUShort(status)) : W.Write(CUShort(cmd)) : W.Write(count)
    End Sub

    ''' <summary>End of one statement: DONE in a batch, DONEINPROC inside an RPC or procedure.</summary>
    Public Sub Done(cmd As Integer, count As Long, hasCount As Boolean)
        DoneTok(If(InRpc OrElse ProcDepth > 0, &HFF, &HFD), 1 Or If(hasCount AndAlso Not NoCount, &H10, 0), cmd, count)
    End Sub

    Public Sub Env(type As Byte, nw As Byte(), old As Byte())
        W.Write(CByte(&HE3)) : W.Write(CUShort(3 + nw.Length + old.Length))
        W.Write(type) : W.Write(CByte(nw.Length)) : W.Write(nw) : W.Write(CByte(old.Length)) : W.Write(old)
    End Sub

    Public Sub EnvStr(type As Byte, nw As String, old As String)
        W.Write(CByte(&HE3)) : W.Write(CUShort(3 + 2 * (nw.Length + old.Length)))
        W.Write(type) : BVar(nw) : BVar(old)
    End Sub

    Public Sub Result(names As List(Of String), types As List(Of ColType), rows As List(Of Object()))
        W.Write(CByte(&H81)) : W.Write(CUShort(names.Count))
        For i = 0 To names.Count - 1
            ' Every column gets user type 0 and the same fixed flags, so each is reported as
            ' nullable whatever its definition.
            W.Write(0) : W.Write(CUShort(&H9)) : types(i).Meta(W) : BVar(names(i))
        Next
        For Each r In rows
            W.Write(CByte(&HD1))
            For i = 0 To names.Count - 1 : types(i).Value(W, r(i)) : Next
        Next
        Done(&HC1, rows.Count, True)
    End Sub

    Private Sub ErrorTok(num As Integer, msg As String)
        If msg.Length > 2000 Then msg = msg.Substring(0, 2000)
        Dim srv = "SQLSTUB"
        W.Write(CByte(&HAA)) : W.Write(CUShort(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + srv.Length * 2 + 1 + 4))
        W.Write(num) : W.Write(CByte(1)) : W.Write(CByte(16))
        W.Write(CUShort(msg.Length)) : W.Write(Encoding.Unicode.GetBytes(msg))
        BVar(srv) : W.Write(CByte(0)) : W.Write(1)
    End Sub

    ''' <summary>Runs a request; a failure becomes an ERROR token and a closing DONE/DONEPROC with the error bit.</summary>
    Private Sub Guard(a As Action, rpc As Boolean)
        InRpc = rpc
        Dim err = False, ret = 0
        Try
            a()
        Catch ex As ReturnEx
            ret = ex.Value
        Catch ex As Exception
            err = True
            Dim num = 50000, msg = ex.Message
            If TypeOf ex Is SqlErr Then
                num = DirectCast(ex, SqlErr).Num
            ElseIf TypeOf ex Is SqliteException Then
                ' Only these SQLite messages get SQL Server error numbers; any other SQLite error
                ' keeps 50000 with SQLite's own text.
                Dim m = Regex.Match(msg, "#(\d+)#(.*?)(?:'\.?)?$", RegexOptions.Singleline)
                If m.Success Then
                    num = CInt(m.Groups(1).Value) : msg = m.Groups(2).Value
                Else
                    msg = Regex.Replace(msg, "^SQLite Error \d+: '(.*)'\.?$", "$1", RegexOptions.Singleline)
                    If msg.Contains("no such table") Then num = 208 : msg = "Invalid object name '" & msg.Split(":"c).Last().Trim() & "'."
                    If msg.Contains("no such column") Then num = 207 : msg = "Invalid column name '" & msg.Split(":"c).Last().Trim() & "'."
                    If msg.Contains("UNIQUE constraint") Then num = 2627 : msg = "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key (" & msg & ")."
                    If msg.Contains("NOT NULL constraint") Then num = 515 : msg = "Cannot insert the value NULL into column (" & msg & ")."
                End If
            Else
                Console.Error.WriteLine(ex.ToString())
            End If
            ErrorTok(num, msg)
        End Try
        If rpc Then
            W.Write(CByte(&H79)) : W.Write(ret)
            DoneTok(&HFE, If(err, 2, 0), &HE0, 0)
        Else
            DoneTok(&HFD, If(err, 2, 0), 0, 0)
        End If
        InRpc = False
    End Sub
#End Region

#Region " Requests "
    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        Dim opts As Byte()() = {New Byte() {11, 0, 8, 52, 0, 0}, New Byte() {2}, New Byte() {0}, BitConverter.GetBytes(Spid), New Byte() {0}}
        Dim off = opts.Length * 5 + 1
        For k = 0 To opts.Length - 1
            W.Write(CByte(k)) : W.Write(CByte(off >> 8)) : W.Write(CByte(off And 255)) : W.Write(CByte(0)) : W.Write(CByte(opts(k).Length))
            off += opts(k).Length
        Next
        W.Write(CByte(&HFF))
        For Each ob In opts : W.Write(ob) : Next
    End Sub

    Private Sub Login(d As Byte())
        Dim rd = Function(p As Integer) Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, p), BitConverter.ToUInt16(d, p + 2) * 2)
        Dim ps = BitConverter.ToInt32(d, 8)
        If ps >= 512 AndAlso ps <= 32767 Then PacketSize = ps
        Dim db = rd(68)
        If db = "" Then db = "master"
        Try
            ' No user name or password is checked: any login succeeds once the database opens,
            ' unlike SQL Server, which authenticates it.
            If Not db.Equals("master", StringComparison.OrdinalIgnoreCase) AndAlso Not File.Exists(DbFile(db)) Then Throw New SqlErr(4060, "")
            OpenDb(db) : LoginDb = DbName
        Catch ex As Exception
            ErrorTok(4060, "Cannot open database """ & db & """ requested by the login. The login failed. " & ex.Message)
            DoneTok(&HFD, 2, 0, 0) : Return
        End Try
        EnvStr(1, DbName, "master")
        Env(7, Collation, {})
        EnvStr(4, PacketSize.ToString(), "4096")
        Dim prog = "Microsoft SQL Server"
        W.Write(CByte(&HAD)) : W.Write(CUShort(1 + 4 + 1 + prog.Length * 2 + 4))
        ' The acknowledgement always reports the same fixed TDS and server version, whatever the
        ' client asked for.
        W.Write(CByte(1)) : W.Write(New Byte() {&H74, 0, 0, 4}) : BVar(prog) : W.Write(New Byte() {11, 0, 8, 52})
        DoneTok(&HFD, 0, 0, 0)
        Console.WriteLine("login " & Spid & ": user " & rd(40) & ", database " & DbName)
    End Sub

    Private Sub Tm(d As Byte())
        ' Only begin, commit and rollback are handled, and a begin request's isolation level and
        ' name are not read; SQL Server also handles save points and distributed transactions.
        Dim p = Headers(d), t = BitConverter.ToUInt16(d, p)
        Guard(Sub()
                  Select Case t
                      Case 5 : BeginTran()
                      Case 7 : CommitTran()
                      Case 8 : RollbackTran()
                      Case Else : Throw New SqlErr(50000, "Transaction manager request " & t & " is not supported by this stand-in.")
                  End Select
                  ' a commit or rollback that begins a new transaction in the same request
                  If (t = 7 OrElse t = 8) AndAlso p + 3 + d(p + 2) * 2 < d.Length AndAlso (d(p + 3 + d(p + 2) * 2) And 1) <> 0 Then BeginTran()
              End Sub, False)
    End Sub

    Private Sub Rpc(d As Byte())
        Dim p = Headers(d), nl = BitConverter.ToUInt16(d, p), pn As String, id = 0
        p += 2
        If nl = &HFFFF Then
            id = BitConverter.ToUInt16(d, p) : p += 2 : pn = ""
        Else
            pn = Encoding.Unicode.GetString(d, p, nl * 2) : p += nl * 2
        End If
        p += 2
        Dim args As New List(Of KeyValuePair(Of String, Object)), types As New List(Of String)
        While p < d.Length AndAlso d(p) <> &H80 AndAlso d(p) <> &HFF
            ' The status byte after the name is skipped, so output-parameter flags are not read
            ' here.
            Dim n = d(p), nm = Encoding.Unicode.GetString(d, p + 1, n * 2) : p += 1 + n * 2 + 1
            Dim ty As String = Nothing, v = ReadParam(d, p, ty)
            args.Add(New KeyValuePair(Of String, Object)(If(nm = "", Nothing, nm), v)) : types.Add(ty)
        End While
        Guard(Sub()
                  ' Of the numbered system procedures only sp_executesql (id 10) runs; others,
                  ' such as sp_prepare, fail here though SQL Server supports them.
                  If id = 10 OrElse pn.ToLowerInvariant().EndsWith("sp_executesql") Then
                      Dim saved = Vars
                      Vars = New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
                      For k = 2 To args.Count - 1 : Vars(args(k).Key) = New Var With {.Type = types(k), .Value = Conv.ToDb(args(k).Value)} : Next
                      Try
                          RunText(CStr(args(0).Value))
                      Finally
                          Vars = saved
                      End Try
                  ElseIf id <> 0 Then
                      Throw New SqlErr(50000, "RPC procedure id " & id & " is not supported by this stand-in.")
                  Else
                      Dim i = 0, l = Lexer.Lex(pn)
                      Dim r = CallProc(Name(l, i), args)
                      If r <> 0 Then Throw New ReturnEx With {.Value = r}
                  End If
              End Sub, True)
    End Sub

    ''' <summary>Reads one RPC parameter's TYPE_INFO and value; ty gets the T-SQL type name.</summary>
    Private Shared Function ReadParam(d As Byte(), ByRef p As Integer, ByRef ty As String) As Object
        Dim t = d(p) : p += 1
        Select Case t
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN BITN FLTN MONEYN DATETIMN GUID
                Dim ml = d(p), l = d(p + 1) : p += 2
                ty = If(t = &H26, If(ml = 1, "tinyint", If(ml = 2, "smallint", If(ml = 4, "int", "bigint"))), If(t = &H68, "bit", If(t = &H6D, If(ml = 4, "real", "float"),
                     If(t = &H6E, "money", If(t = &H6F, "datetime", "uniqueidentifier")))))
                Dim q = p : p += l
                If l = 0 Then Return DBNull.Value
                Select Case t
                    Case &H26 : Return If(l = 1, CLng(d(q)), If(l = 2, BitConverter.ToInt16(d, q), If(l = 4, BitConverter.ToInt32(d, q), BitConverter.ToInt64(d, q))))
                    Case &H68 : Return d(q) <> 0
                    Case &H6D : Return If(l = 4, CDbl(BitConverter.ToSingle(d, q)), BitConverter.ToDouble(d, q))
                    Case &H6E : Return If(l = 4, BitConverter.ToInt32(d, q) / 10000D, ((CLng(BitConverter.ToInt32(d, q)) << 32) Or BitConverter.ToUInt32(d, q + 4)) / 10000D)
                    Case &H6F
                        If l = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, q)).AddMinutes(BitConverter.ToUInt16(d, q + 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, q)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, q + 4) / 0.3))
                    Case Else : Dim g(15) As Byte : Array.Copy(d, q, g, 0, 16) : Return New Guid(g).ToString()
                End Select
            Case &H6A, &H6C ' DECIMALN NUMERICN
                Dim pr = d(p + 1), sc = d(p + 2), l = d(p + 3) : p += 4
                ty = "decimal(" & pr & "," & sc & ")"
                Dim q = p : p += l
                If l = 0 Then Return DBNull.Value
                Dim m(15) As Byte : Array.Copy(d, q + 1, m, 0, Math.Min(l - 1, 16))
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), d(q) = 0, sc)
            Case &H28, &H29, &H2A, &H2B ' DATEN TIMEN DATETIME2N DATETIMEOFFSETN
                Dim sc = If(t = &H28, 0, d(p)) : If t <> &H28 Then p += 1
                Dim l = d(p) : p += 1
                ty = "datetime"
                Dim q = p : p += l
                If l = 0 Then Return DBNull.Value
                Dim tl = If(t = &H28, 0, If(sc <= 2, 3, If(sc <= 4, 4, 5))), ticks As Long = 0
                For k = tl - 1 To 0 Step -1 : ticks = ticks * 256 + d(q + k) : Next
                Dim dt = New DateTime(0).AddTicks(CLng(ticks * Math.Pow(10, 7 - sc)))
                ' A datetimeoffset's offset bytes are never read, so its zone is dropped, and all
                ' four types get the type name datetime.
                If t <> &H29 Then dt = dt.AddDays(d(q + tl) Or (CInt(d(q + tl + 1)) << 8) Or (CInt(d(q + tl + 2)) << 16))
                Return dt
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' NVARCHAR VARCHAR NCHAR CHAR VARBINARY BINARY
                Dim ml = BitConverter.ToUInt16(d, p) : p += 2
                Dim txt = t <> &HA5 AndAlso t <> &HAD
                If txt Then p += 5
                ty = If(t = &HE7, "nvarchar", If(t = &HA7, "varchar", If(t = &HEF, "nchar", If(t = &HAF, "char", "varbinary")))) & If(ml = &HFFFF, "(max)", "(" & If(t = &HE7 OrElse t = &HEF, ml \ 2, ml) & ")")
                Dim b As Byte()
                If ml = &HFFFF Then
                    Dim total = BitConverter.ToUInt64(d, p) : p += 8
                    If total = &HFFFFFFFFFFFFFFFFUL Then Return DBNull.Value
                    Dim ms As New MemoryStream
                    Do
                        Dim cl = BitConverter.ToInt32(d, p) : p += 4
                        If cl = 0 Then Exit Do
                        ms.Write(d, p, cl) : p += cl
                    Loop
                    b = ms.ToArray()
                Else
                    Dim l = BitConverter.ToUInt16(d, p) : p += 2
                    If l = &HFFFF Then Return DBNull.Value
                    b = New Byte(l - 1) {} : Array.Copy(d, p, b, 0, l) : p += l
                End If
                Return Decode(t, b)
            Case &H63, &H23, &H22 ' NTEXT TEXT IMAGE
                p += 4
                If t <> &H22 Then p += 5
                ty = If(t = &H63, "ntext", If(t = &H23, "text", "image"))
                Dim l = BitConverter.ToInt32(d, p) : p += 4
                If l = -1 Then Return DBNull.Value
                Dim b(l - 1) As Byte : Array.Copy(d, p, b, 0, l) : p += l
                Return Decode(t, b)
        End Select
        ' Types not matched above, such as xml, sql_variant or table-valued parameters, are
        ' rejected, though SQL Server accepts them.
        Throw New SqlErr(50000, "Parameter type 0x" & t.ToString("X2") & " is not supported by this stand-in.")
    End Function

    Private Shared Function Decode(t As Byte, b As Byte()) As Object
        Select Case t
            Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(b)
            ' Single-byte text is always decoded as ISO-8859-1, ignoring the collation sent with
            ' the parameter, whereas SQL Server uses that collation's code page.
            Case &HA7, &HAF, &H23 : Return Encoding.GetEncoding(28591).GetString(b)
        End Select
        Return b
    End Function
#End Region
End Class
