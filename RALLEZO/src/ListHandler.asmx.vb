' Returns lookup lists for form fields to authenticated session callers, with the list chosen by
' the type name. Each reply starts with an empty data dictionary and a count of 0, and each
' recognised type passes its list to SetReply. Some lists are narrowed by request parameters
' (ClientId, CBCode, JobNum) or by the current employee and application settings. Unknown types,
' and a TaskCode request without JobNum, are written with the empty defaults.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services


<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class ListHandler
    Inherits System.Web.Services.WebService

    <WebMethod(EnableSession:=True)> _
    Public Sub GetList(ByVal type As String)

        Dim resp As New ResponseWriter
        If resp.IsNotAuthenticated Then Exit Sub

        resp.RegisterConverter(New CSLAListConverter)

        ' These defaults are what gets written when no case below sets a reply.
        resp("data") = New Dictionary(Of String, Object)
        resp("count") = 0

        Select Case type

            Case "Recipient"
                resp.SetReply(GALVATEC.Preview.Lookup.RecipientList.GetList(Context.Request("ClientId")))
            Case "Job"
                ' The job lookup passes the current employee code and the JobsLimitedToAssigned
                ' setting to the list.
                resp.SetReply(GALVATEC.Preview.Lookup.JobList.GetList(CurrentApplication.ApplicationInfo.CurrEmpCode, CurrentApplication.ApplicationInfo.JobsLimitedToAssigned))
            Case "RegJob"
                resp.SetReply(GALVATEC.Preview.Lookup.RegJobList.GetList(Context.Request("ClientId")))
            Case "EquipCode"
                resp.SetReply(GALVATEC.Preview.Lookup.EquipList.GetList())
            Case "PayType"
                resp.SetReply(GALVATEC.Preview.Lookup.PayTypeList.GetList())
            Case "CBCode"
                resp.SetReply(GALVATEC.Preview.Lookup.CBCodeList.GetList())
            Case "WorkType"
                Dim cbc As String = Context.Request("CBCode")
                ' A missing CBCode becomes an empty string, so the work type list is always given
                ' a string.
                If String.IsNullOrEmpty(cbc) Then cbc = ""
                resp.SetReply(GALVATEC.Preview.Lookup.WorkTypeList.GetList(CurrentApplication.ApplicationInfo.CurrEmpCode, cbc, CurrentApplication.ApplicationInfo.CBCodeLimitWorkType))
            Case "TaskType"
                resp.SetReply(GALVATEC.Preview.Lookup.TaskTypeList.GetList())
            Case "TaskCode"
                Dim jNo As String = Context.Request("JobNum")
                ' Without a job number no task codes are loaded, and the empty defaults are
                ' written.
                If String.IsNullOrEmpty(jNo) Then Exit Select

                Dim tc As GALVATEC.Preview.Lookup.TaskCodeList = Nothing

                ' The job is loaded first: when its TaskRequired flag is 1 the task codes are
                ' requested for the current employee; for other values Nothing is passed in place
                ' of the employee code.
                If GALVATEC.Preview.Job.JobInfo.GetJobInfo(jNo).TaskRequired = 1 Then
                    tc = GALVATEC.Preview.Lookup.TaskCodeList.GetList(jNo, CurrentApplication.ApplicationInfo.CurrEmpCode)
                Else
                    tc = GALVATEC.Preview.Lookup.TaskCodeList.GetList(jNo, Nothing)
                End If

                resp.SetReply(tc)

            Case "Relation"
                ' The Relation and BusinessType lists are both requested with an empty string
                ' argument.
                resp.SetReply(GALVATEC.Preview.Lookup.ClientRelationList.GetList(""))
            Case "BusinessType"
                resp.SetReply(GALVATEC.Preview.Lookup.ClientTypeList.GetList(""))

            Case "Client"
                resp.SetReply(GALVATEC.Preview.Lookup.ClientList.GetList())

            Case "RegisterType"
                resp.SetReply(GALVATEC.Preview.Lookup.RegisterTypeList.GetList())

            Case "EntryBy"
                resp.SetReply(GALVATEC.Preview.Lookup.EmpList.GetList())

            Case "RegStatus"
                resp.SetReply(GALVATEC.Preview.Lookup.DiaryStatusList.GetList())

            Case "FieldAttributes"
                resp.SetReply(GALVATEC.Preview.Global.FieldAttributeList.GetList())

        End Select


        ' Write runs for every authenticated call, whichever branch was taken or skipped.
        resp.Write()

    End Sub

End Class
