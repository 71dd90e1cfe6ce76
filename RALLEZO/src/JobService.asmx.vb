' Serves job data to authenticated session callers: the job list filtered by JSON criteria, a
' single job record, and a job's timesheet and register entries as paged, sorted lists. Each list
' method follows the same path: check authentication through a ResponseWriter, register a
' converter, load the full list, and wrap it in a Csla SortedBindingList. It then reads
' limit/start/sort/dir from the request, sorts, copies one page, and writes the page plus the
' unpaged count. Sort keys from the client are short codes mapped to property names, and unknown
' codes keep a default that differs by method.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services
Imports Csla
Imports GALVATEC.Preview.Job.List



<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class Job
    Inherits System.Web.Services.WebService

    <WebMethod(EnableSession:=True)> _
    Public Sub GetList(ByVal criteria As String)

        Dim resp As New ResponseWriter
        ' Returns without writing any reply when the session is not authenticated, so nothing
        ' below runs for anonymous callers.
        If resp.IsNotAuthenticated Then Exit Sub

        resp.RegisterConverter(New JobConverter)

        ' The criteria argument is JSON text; it is deserialized with the writer's serializer into
        ' JobList.Criteria before the full list is loaded.
        Dim obj As JobList = JobList.GetList(resp.Serializer.Deserialize(Of JobList.Criteria)(criteria))
        ' SortedBindingList sorts a view over obj and does not reorder obj itself, so obj.Count
        ' below stays the full total.
        Dim sortedList As New SortedBindingList(Of JobInfo)(obj)


        ' Request values are strings converted implicitly to Integer; a missing limit or start
        ' becomes 0, so a missing start means the first row.
        Dim iPageSize As Integer = Context.Request("limit")
        Dim iStartRow As Integer = Context.Request("start")
        Dim sortFld As String = Context.Request("sort")
        Dim sortOrder As String = Context.Request("dir")


        ' A zero page size, whether missing or sent as 0, falls back to 20 rows.
        If (iPageSize = 0) Then
            iPageSize = 20
        End If


        If String.IsNullOrEmpty(sortOrder) Then sortOrder = "asc"

        Dim sortProp As Object = "JobNumber"
        Dim lsd As ListSortDirection


        ' Codes not listed here, including a missing sort, leave the JobNumber default.
        Select Case sortFld
            Case "i"
                sortProp = "JobNumber"
            Case "t"
                sortProp = "JobType"
            Case "n"
                sortProp = "JobName"
            Case "d"
                sortProp = "Description"
            Case "s"
                sortProp = "WorkStatus"
            Case "jd"
                sortProp = "JobDate"
            Case "sd"
                sortProp = "StartDate"
            Case "ed"
                sortProp = "EndDate"
            Case "xd"
                sortProp = "ExpectedEndDate"
            Case "a"
                sortProp = "Address"
            Case "c"
                sortProp = "JobCaptain"
            Case "sc"
                sortProp = "SubCaptain"
            Case "l"
                sortProp = "Locality"
            Case "q"
                sortProp = "QoutedAmnt"

        End Select


        ' Only "desc", in any letter case, sorts descending; every other value sorts ascending.
        If sortOrder.ToLower = "desc" Then
            lsd = ListSortDirection.Descending
        Else
            lsd = ListSortDirection.Ascending
        End If

        sortedList.ApplySort(sortProp, lsd)

        Dim responseData = New List(Of JobInfo)
        ' Copies one page: with start=40 and limit=20 it takes indices 40 through 59, stopping
        ' early at the end of the list, so the last page may be short or empty.
        For i As Integer = iStartRow To (iStartRow + iPageSize - 1)
            If i >= sortedList.Count Then Exit For
            responseData.Add(sortedList.Item(i))
        Next

        resp("data") = responseData
        ' The count is the total before paging, which lets the client work out how many pages
        ' exist.
        resp("count") = obj.Count
        resp.Write()

    End Sub

    <WebMethod(EnableSession:=True)> _
    Public Sub Form(ByVal jobNo As String, ByVal action As String)

        Dim resp As New ResponseWriter
        If resp.IsNotAuthenticated Then Exit Sub

        resp.RegisterConverter(New JobConverter)

        resp("success") = True
        ' Only jobNo selects the record, and success is set to True whenever the lookup returns
        ' without throwing.
        resp("data") = GALVATEC.Preview.Job.JobInfo.GetJobInfo(jobNo)
        resp.Write()

    End Sub

    <WebMethod(EnableSession:=True)> _
    Public Sub GetJobTsList(ByVal jobNumber As String)
        Dim resp As New ResponseWriter
        If resp.IsNotAuthenticated Then Exit Sub
        resp.RegisterConverter(New JobTsConverter)

        ' The application's HideTSAmounts setting masks the rates and amounts of the lines.
        Dim obj As JobTsList = JobTsList.GetList(New JobTsList.Criteria(jobNumber, CurrentApplication.ApplicationInfo.HideTSAmounts))
        Dim sortedList As New SortedBindingList(Of JobTsInfo)(obj)

        Dim iPageSize As Integer = Context.Request("limit")
        Dim iStartRow As Integer = Context.Request("start")
        Dim sortFld As String = Context.Request("sort")
        Dim sortOrder As String = Context.Request("dir")


        If (iPageSize = 0) Then
            iPageSize = 20
        End If
        ' Default desc
        If String.IsNullOrEmpty(sortOrder) Then sortOrder = "desc"

        ' Timesheet lines default to sorting by TDate, descending unless dir says otherwise.
        Dim sortProp As Object = "TDate"
        Dim lsd As ListSortDirection


        ' Keys not matched here keep TDate as the sort property.
        Select Case sortFld
            Case "i"
                sortProp = "JobNumber"
            Case "e"
                sortProp = "EmpCode"
            Case "d"
                sortProp = "TDate"
            Case "w"
                sortProp = "WorkTypeCode"
            Case "tc"
                sortProp = "TaskCode"
            Case "q"
                sortProp = "Quantity"
            Case "u"
                sortProp = "Unit"
            Case "cr"
                sortProp = "CostRate"
            Case "c"
                sortProp = "Cost"
            Case "cgr"
                sortProp = "ChargeRate"
            Case "cg"
                sortProp = "Charge"
            Case "cb"
                sortProp = "CBCode"
            Case "in"
                sortProp = "IsInvoiced"
        End Select


        If sortOrder.ToLower = "desc" Then
            lsd = ListSortDirection.Descending
        Else
            lsd = ListSortDirection.Ascending
        End If

        sortedList.ApplySort(sortProp, lsd)

        Dim responseData = New List(Of JobTsInfo)
        ' Same paging as the job list: indices start to start+limit-1, cut off at the end of the
        ' sorted list.
        For i As Integer = iStartRow To (iStartRow + iPageSize - 1)
            If i >= sortedList.Count Then Exit For
            responseData.Add(sortedList.Item(i))
        Next


        resp("data") = responseData
        resp("count") = obj.Count
        ' The totals come from the whole list and not the current page, and are sent as money text
        ' produced by CurrentApplication.FormatMoney.
        resp("twip") = CurrentApplication.FormatMoney(obj.TotalWIP)
        resp("tcost") = CurrentApplication.FormatMoney(obj.TotalCost)
        resp("tcharge") = CurrentApplication.FormatMoney(obj.TotalCharge)
        resp.Write()

    End Sub

    <WebMethod(EnableSession:=True)> _
    Public Sub GetJobRegList(ByVal jobNumber As String)
        Dim resp As New ResponseWriter
        If resp.IsNotAuthenticated Then Exit Sub
        ' Register entries are serialized with JobConverter, while the timesheet list registers
        ' JobTsConverter.
        resp.RegisterConverter(New JobConverter)
        Dim criteria As New JobTsList.Criteria(jobNumber, CurrentApplication.ApplicationInfo.BriefTimesheet)
        ' The register list is loaded directly by job number.
        Dim obj As JobRegList = JobRegList.GetList(jobNumber)
        Dim sortedList As New SortedBindingList(Of JobRegInfo)(obj)

        Dim iPageSize As Integer = Context.Request("limit")
        Dim iStartRow As Integer = Context.Request("start")
        Dim sortFld As String = Context.Request("sort")
        Dim sortOrder As String = Context.Request("dir")


        If (iPageSize = 0) Then
            iPageSize = 20
        End If
        ' Default desc
        If String.IsNullOrEmpty(sortOrder) Then sortOrder = "desc"

        ' Register entries default to sorting by RegDate, descending unless dir says otherwise.
        Dim sortProp As Object = "RegDate"
        Dim lsd As ListSortDirection


        ' Unknown keys keep RegDate, so a missing sort still gives a defined order.
        Select Case sortFld
            Case "i"
                sortProp = "RegisterId"
            Case "d"
                sortProp = "RegDate"
            Case "t"
                sortProp = "Type"
            Case "s"
                sortProp = "Subject"
            Case "f"
                sortProp = "From"
        End Select


        If sortOrder.ToLower = "desc" Then
            lsd = ListSortDirection.Descending
        Else
            lsd = ListSortDirection.Ascending
        End If

        sortedList.ApplySort(sortProp, lsd)

        Dim responseData = New List(Of JobRegInfo)
        For i As Integer = iStartRow To (iStartRow + iPageSize - 1)
            If i >= sortedList.Count Then Exit For
            responseData.Add(sortedList.Item(i))
        Next


        resp("data") = responseData
        ' As in the other lists, count is the full number of entries, not the page length.
        resp("count") = obj.Count
        resp.Write()

    End Sub
End Class
