Imports System.Data.SqlClient
Imports Xunit

''' <summary>The notifier's register reminder queries, run on the SQL Server stand-in (port in SQLSERVER_PORT).</summary>
Public Class HelperSqlTests

    ''' <summary>
    ''' One open connection per test instance, on a fresh database from NewDatabase; the
    ''' constructor's inserts and the query under test both run on it.
    ''' </summary>
    Private ReadOnly mCn As SqlConnection

    Public Sub New()
        mCn = New SqlConnection(NewDatabase("Notify").ConnectionString)
        mCn.Open()
        ' The base schema has to exist before any insert below. Of the two diary statuses, only
        ' 'Open' has Notify = 1; the test expects 'Done' rows to be left out in one of the two
        ' modes.
        DrariMex.Lib.ExecuteSql(mCn, DrariMex.Lib.GetMyResourceString("DrariMex.BaseSchema.sql"), False)
        Execute("INSERT INTO tlkpDiaryStatus (Status, Notify) VALUES ('Open', 1), ('Done', 0)")
        For Each code As String In {"ANN", "BOB", "CAT", "DAN", "EVE", "FAY"}
            Execute("INSERT INTO tblEmployees ([Employee Code]) VALUES (@p0)", code)
        Next
        ' Due: ANN's reminder fell two days before tomorrow's date; FAY's date has passed (no lead time).
        AddRegister("ANN", "Open", Now.AddDays(1), 2, Nothing)
        ' BOB is due in three days with one lead day, so his reminder day is still two days away;
        ' the test expects him in neither list.
        AddRegister("BOB", "Open", Now.AddDays(3), 1, Nothing)
        ' CAT's row is overdue but its status does not notify, so the test expects him only when
        ' the second argument is True.
        AddRegister("CAT", "Done", Now.AddDays(-1), Nothing, Nothing)
        ' DAN's row already has strNotifyStatus 'Success', and the test expects him in neither
        ' list.
        AddRegister("DAN", "Open", Now.AddDays(-1), Nothing, "Success")
        Dim eve As Integer = AddRegister("EVE", "Open", Now.AddDays(-1), Nothing, Nothing)
        ' The id comes back from SCOPE_IDENTITY in AddRegister. A current 'RegisterItem' action
        ' row for that id is what the test expects to keep EVE out of both lists.
        Execute("INSERT INTO tblNotifyActionTaken (lngRegId, strEmpCode, strNotifyType, bolCurrent) VALUES (@p0, 'EVE', 'RegisterItem', 1)", eve)
        AddRegister("FAY", "Open", Now.AddDays(-2), Nothing, Nothing)
    End Sub

    Private Function Execute(ByVal sql As String, ParamArray values() As Object) As Object
        Using cm As New SqlCommand(sql, mCn)
            For i As Integer = 0 To values.Length - 1
                ' A Nothing value is sent as DBNull.Value, so Nothing arguments such as leadDays
                ' and notifyStatus become SQL NULL instead of leaving the parameter without a
                ' value.
                cm.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            ' ExecuteScalar returns the first column of the first row, or Nothing for a batch that
            ' only inserts.
            Return cm.ExecuteScalar()
        End Using
    End Function

    Private Function AddRegister(ByVal emp As String, ByVal status As String, ByVal due As Date, ByVal leadDays As Object, ByVal notifyStatus As String) As Integer
        ' The batch inserts the row and then selects SCOPE_IDENTITY. That value arrives as a
        ' decimal, so CInt turns it into the new row id.
        Return CInt(Execute("INSERT INTO tblRegister (EmpNotify, strRegisterStatus, dteRegisterDate, RmndDueDay, strNotifyStatus) VALUES (@p0, @p1, @p2, @p3, @p4); SELECT SCOPE_IDENTITY()",
                            emp, status, due, leadDays, notifyStatus))
    End Function

    Private Function EmployeesToNotify(ByVal sql As String) As String
        Dim found As New List(Of String)
        ' Only column 0 is read, as a string; a NULL there would make GetString throw.
        Using cm As New SqlCommand(sql, mCn), rd As SqlDataReader = cm.ExecuteReader()
            While rd.Read()
                found.Add(rd.GetString(0))
            End While
        End Using
        ' Sorting makes the result independent of row order. Duplicates are kept, so an employee
        ' matched twice would show as "ANN,ANN".
        found.Sort()
        Return String.Join(",", found)
    End Function

    <Fact>
    Public Sub RegisterIdList_FindsEmployeesWithDueUnsentReminders()
        ' The date is passed as text in month/day/year form with a 24-hour clock.
        Dim dt As String = Now.ToString("MM/dd/yyyy HH:mm:ss")
        ' Full mode also needs a diary status that notifies.
        Assert.Equal("ANN,FAY", EmployeesToNotify(Helper.getRegisterIDListSQL(dt, False, False)))
        Assert.Equal("ANN,CAT,FAY", EmployeesToNotify(Helper.getRegisterIDListSQL(dt, True, False)))
    End Sub

End Class
