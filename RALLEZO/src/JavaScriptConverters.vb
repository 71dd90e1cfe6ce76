' Converters let JavaScriptSerializer turn job register rows, register records and timesheets into
' dictionaries for the browser. They also turn posted form dictionaries back into register search
' criteria, register entries and timesheets. Each converter reports its types through
' SupportedTypes, built once into a shared list. Deserialize creates or loads the business object
' by the posted id and then copies each form field into it. The timesheet path also recomputes
' hours and values and leaves prompts for the page in the request's Items under TSMsg. For single
' records, Serialize writes the same keys that Deserialize reads, so a form can post a reply
' straight back.
Imports System.Web.Script.Serialization
Imports GALVATEC
Imports GALVATEC.Common
Imports GALVATEC.Preview.Common
Imports Csla.Validation
Imports Csla
Public Class JobRegConverter
    Inherits JavaScriptConverter
    Public Overrides ReadOnly Property SupportedTypes As System.Collections.Generic.IEnumerable(Of System.Type)
        Get
            ' The list is built on the first read and kept in the shared field, so every instance
            ' returns that same list; JobRegInfo is its one type.
            If typelist Is Nothing Then
                Dim list As New List(Of Type)
                list.Add(GetType(Preview.Job.List.JobRegInfo))
                typelist = list
            End If
            Return typelist
        End Get
    End Property
    ''' <summary>
    ''' Shared by all JobRegConverter instances and Nothing until SupportedTypes is first read.
    ''' </summary>
    Public Shared typelist As List(Of Type) = Nothing
    Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), ByVal type As System.Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object
        ' Only the outgoing direction is handled: whatever is posted, no object is built and
        ' Nothing is returned.
        Return Nothing
    End Function
    Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)
        ' Single-letter keys keep list payloads small; an object of any other type yields an empty
        ' dictionary rather than an error.
        Dim Ret As New Dictionary(Of String, Object)
        If TypeOf obj Is Preview.Job.List.JobRegInfo Then
            Dim item As Preview.Job.List.JobRegInfo = DirectCast(obj, Preview.Job.List.JobRegInfo)
            Ret("i") = item.RegisterId
            ' The date goes out as text in the application's short date format, not as a JSON date
            ' value.
            Ret("d") = CurrentApplication.FormatDate(item.RegDate, AppDateFormat.ShortDate)
            Ret("t") = item.Type
            Ret("s") = item.Subject
            Ret("f") = item.From
        End If
        Return Ret
    End Function
End Class
Public Class RegisterConverter
    Inherits JavaScriptConverter
    Public Overrides ReadOnly Property SupportedTypes As System.Collections.Generic.IEnumerable(Of System.Type)
        Get
            ' Built once into the shared field, listing the list row, the search criteria and the
            ' full entry; Serialize and Deserialize cover different members of this list.
            If typelist Is Nothing Then
                Dim list As New List(Of Type)
                list.Add(GetType(Preview.Register.List.RegisterInfo))
                list.Add(GetType(Preview.Register.List.RegisterList.Criteria))
                list.Add(GetType(Preview.Register.RegisterEntry))
                typelist = list
            End If
            Return typelist
        End Get
    End Property
    Public Shared typelist As List(Of Type) = Nothing
    Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), ByVal type As System.Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object
        ' The type the serializer asks for chooses the branch; every field is read through
        ' GetValue, so a key that was not posted gives Nothing instead of an exception.
        If type Is GetType(Preview.Register.List.RegisterList.Criteria) Then
            Dim criteria As New Preview.Register.List.RegisterList.Criteria()
            ' Both date bounds go through GetDate, so an absent or unreadable value leaves that
            ' bound as Nothing rather than failing.
            criteria.FromRegDate = GetDate(GetValue(dictionary, "regcfromdate"))
            criteria.PlanNo = GetValue(dictionary, "regcplanno")
            criteria.RegType = GetValue(dictionary, "regctype")
            criteria.Subject = GetValue(dictionary, "regcsubject")
            criteria.ToRegDate = GetDate(GetValue(dictionary, "regctodate"))
            criteria.WhoFrom = GetValue(dictionary, "regcwhofrom")
            criteria.WhoTo = GetValue(dictionary, "regcwhoto")
            criteria.JobNumber = GetValue(dictionary, "regcjobno")
            criteria.ClientCode = GetValue(dictionary, "regcclient")
            criteria.EnteredBy = GetValue(dictionary, "regEntryBy")
            ' The posted text is converted with CBool, so it must be text VB can read as a
            ' Boolean, such as True or False.
            criteria.IsFirstLoad = CBool(GetValue(dictionary, "regIsFirstLoad"))
            criteria.TaskCode = GetValue(dictionary, "taskcode")
            Return criteria
        ElseIf type Is GetType(Preview.Register.RegisterEntry) Then
            ' An id below 1, e.g. 0 or -1, starts a new entry; any other id loads the stored
            ' entry, whose fields are then all overwritten, including with Nothing for keys that
            ' were not posted.
            Dim entryId As Integer = CInt(GetValue(dictionary, "regid"))
            Dim entry As Preview.Register.RegisterEntry
            If entryId < 1 Then
                entry = Preview.Register.RegisterEntry.NewRegisterEntry()
            Else
                entry = Preview.Register.RegisterEntry.GetRegisterEntry(entryId)
            End If
            entry.Type = GetValue(dictionary, "regtype")
            entry.Status = GetValue(dictionary, "regstatus")
            ' RegDate takes the raw posted text; Serialize later reads it back with CDate.
            entry.RegDate = GetValue(dictionary, "regdate")
            entry.From = GetValue(dictionary, "regwhofrom")
            entry.FromName = GetValue(dictionary, "txtRegFrom")
            entry.To = GetValue(dictionary, "regwhoto")
            entry.ToName = GetValue(dictionary, "txtRegTo")
            entry.JobRef = GetValue(dictionary, "regjob")
            entry.ClientCode = GetValue(dictionary, "regclient")
            entry.EnteredBy = GetValue(dictionary, "regentryby")
            entry.FileNo = GetValue(dictionary, "regfile")
            entry.Subject = GetValue(dictionary, "regre")
            entry.PlanNo = GetValue(dictionary, "regplanno")
            entry.Details = GetValue(dictionary, "regdetails")
            entry.TaskCode = GetValue(dictionary, "taskcode")
            Return entry
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Returns the posted value as text through CStr, or Nothing when the key is absent.
    ''' </summary>
    Private Function GetValue(ByVal dictionary As IDictionary(Of String, Object), ByVal key As String) As String
        If dictionary.ContainsKey(key) Then
            Return CStr(dictionary(key))
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Returns Nothing when the text cannot be read as a date under the current culture, e.g.
    ''' Nothing or empty text; the initial Now is only a placeholder that TryParse overwrites.
    ''' </summary>
    Private Function GetDate(ByVal value As String) As Date?
        Dim test As Date = Now
        If Date.TryParse(value, test) Then
            test = Date.Parse(value)
            Return test
        Else
            Return Nothing
        End If
    End Function
    Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)
        Dim Ret As New Dictionary(Of String, Object)
        ' List rows use one-letter keys, while a full entry uses the same field keys that
        ' Deserialize reads.
        If TypeOf obj Is Preview.Register.List.RegisterInfo Then
            Dim item As Preview.Register.List.RegisterInfo = DirectCast(obj, Preview.Register.List.RegisterInfo)
            Ret("i") = item.RegisterId
            Ret("d") = CurrentApplication.FormatDate(item.RegDate, AppDateFormat.ShortDate)
            Ret("t") = item.Type
            Ret("c") = item.ClientCode
            Ret("j") = item.JobRef
            Ret("r") = item.Subject
            Ret("f") = item.From
        ElseIf TypeOf obj Is Preview.Register.RegisterEntry Then
            Dim item As Preview.Register.RegisterEntry = DirectCast(obj, Preview.Register.RegisterEntry)
            Ret("regid") = item.RegisterId
            Ret("regtype") = item.Type
            Ret("regstatus") = item.Status
            ' An empty or missing date is sent as empty text; otherwise the text is read with
            ' CDate and reformatted in the long date format.
            If String.IsNullOrEmpty(item.RegDate) Then
                Ret("regdate") = ""
            Else
                Ret("regdate") = CurrentApplication.FormatDate(CDate(item.RegDate), AppDateFormat.LongDate)
            End If
            Ret("regwhofrom") = item.From
            Ret("txtRegFrom") = item.FromName
            Ret("regwhoto") = item.To
            Ret("txtRegTo") = item.ToName
            ' Job and client keys are left out entirely when empty, so the page receives no key
            ' rather than an empty value.
            If Not String.IsNullOrEmpty(item.JobRef) Then Ret("regjob") = item.JobRef
            If Not String.IsNullOrEmpty(item.ClientCode) Then Ret("regclient") = item.ClientCode
            Ret("regentryby") = item.EnteredBy
            Ret("regfile") = item.FileNo
            Ret("regre") = item.Subject
            Ret("regplanno") = item.PlanNo
            Ret("regdetails") = item.Details
            Ret("taskcode") = item.TaskCode
        End If

        Return Ret
    End Function
End Class
Public Class TimesheetConverter
    Inherits JavaScriptConverter
    Public Overrides ReadOnly Property SupportedTypes As System.Collections.Generic.IEnumerable(Of System.Type)
        Get
            If typelist Is Nothing Then
                Dim list As New List(Of Type)
                list.Add(GetType(Preview.Timesheet.TimesheetInfo))
                list.Add(GetType(TimesheetEntry.DummyTimesheet))
                list.Add(GetType(Preview.Timesheet.Timesheet))
                list.Add(GetType(BrokenRulesCollection))
                typelist = list
            End If
            Return typelist
        End Get
    End Property
    Public Shared typelist As List(Of Type) = Nothing
    ''' <summary>
    ''' Name of the field the user just changed, read from the current request's Items; it decides
    ''' how hours and quantity are recomputed in Deserialize, and it is Nothing when no value was
    ''' stored.
    ''' </summary>
    Private ReadOnly Property ChangingField() As String
        Get
            Return CStr(System.Web.HttpContext.Current.Items("ChangingField"))
        End Get
    End Property
    Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), ByVal type As System.Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object
        If type Is GetType(Preview.Timesheet.Timesheet) Then
            ' Unlike the register converter, keys are indexed directly, so each expected key must
            ' be present or the lookup throws; an id of zero or less creates a new timesheet for
            ' the current employee.
            Dim timesheetId As Integer = CInt(dictionary("timesheetid"))
            Dim data As Preview.Timesheet.Timesheet
            If timesheetId <= 0 Then
                data = Preview.Timesheet.Timesheet.NewTimesheet(CurrentApplication.ApplicationInfo.CurrEmpCode, CurrentApplication.ApplicationInfo)
            Else
                data = Preview.Timesheet.Timesheet.GetTimesheet(timesheetId, CurrentApplication.ApplicationInfo)
            End If
            Dim ts As String = CStr(dictionary("date"))
            ' Every "(" and ")" is removed from the posted date text before it is assigned.
            ts = ts.Replace("(", "").Replace(")", "")
            data.Date = ts
            ' A non-empty posted factor that differs from the stored one leaves a reset prompt for
            ' the page; the factor is then copied through SetIf.
            If Not String.IsNullOrEmpty(CStr(dictionary("factor"))) AndAlso data.Factor <> dictionary("factor") Then
                System.Web.HttpContext.Current.Items("TSMsg") = "There is already an extension set! Do you want to reset the Extension?"
            End If
            SetIf(dictionary("factor"), data.Factor)
            data.JobNumber = CStr(dictionary("job"))
            data.CBCode = CStr(dictionary("cbcode"))
            data.TaskTypeCode = CStr(dictionary("tasktype"))
            data.TaskCode = CStr(dictionary("taskcode"))
            data.StartTime = CStr(dictionary("start"))
            data.EndTime = CStr(dictionary("end"))
            ' Val reads the leading number, so empty text gives 0 and "7.5" gives 7.5.
            data.QuantityWork = CSng(Val(dictionary("quantitywork")))
            data.OTClaim = CSng(Val(dictionary("otclaim")))
            Dim ati As Preview.Lookup.TaskCodeInfo = Preview.Lookup.TaskCodeInfo.GetTaskCodeInfo(CStr(dictionary("job")), CStr(dictionary("taskcode")))
            Dim taskDesc As String = CStr(dictionary("description"))
            ' The description goes through PlainTextEx only when it equals the lookup's task
            ' description for this job and task code; edited text is kept exactly as posted.
            If (ati IsNot Nothing) AndAlso (ati.TaskDesc = taskDesc) Then
                data.Description = GALVATEC.Common.Helper.PlainTextEx(taskDesc, True)
            Else
                data.Description = taskDesc
            End If
            Dim mainframeMsg As String = ""
            Dim mainframeDefWT As String = ""
            data.UpdatePayType(CStr(dictionary("paytype")), mainframeMsg, mainframeDefWT)
            ' Posted amounts are copied only when the application shows timesheet amounts;
            ' otherwise the stored values stay as they are.
            If Not CurrentApplication.ApplicationInfo.HideTSAmounts Then
                SetIf(dictionary("costrate"), data.CostRate)
                SetIf(dictionary("cost"), data.Cost)
                SetIf(dictionary("chargerate"), data.ChargeRate)
                SetIf(dictionary("charge"), data.Charge)
            End If
            Dim mainframeCCWorkType As String = ""
            Dim mainframeCCFlag As String = ""
            Dim mainframeCCPPE As Boolean = False
            data.UpdateWorkType(CStr(dictionary("worktype")), "", False, Nothing, mainframeCCFlag, mainframeCCPPE)
            ' When mainframeCCPPE is True after the work type call and the timesheet already
            ' exists, the reset prompt is stored.
            If mainframeCCPPE AndAlso (Not data.IsNew) Then
                System.Web.HttpContext.Current.Items("TSMsg") = "There is already an extension set! Do you want to reset the Extension?"
            End If
            ' When quantity was the changed field, times are not touched and only the posted
            ' quantity is applied; otherwise times are applied first and the quantity handling
            ' depends on which field changed.
            If ChangingField <> "quantity" Then

                Dim start As String = GALVATEC.Application.DateTimeRule.ParseTime(CStr(dictionary("start")))
                Dim finish As String = GALVATEC.Application.DateTimeRule.ParseTime(CStr(dictionary("end")))
                Dim hoursWorked As Single
                Dim ok As Boolean
                ' Times are applied first with hoursWorked still 0; they are applied again below
                ' once the real hours are known.
                data.UpdateStartTime(start, False, hoursWorked, 1)
                data.UpdateEndTime(finish, hoursWorked, "", 1)
                ok = True

                Dim dstart, dfinish As Date
                ' Both times must parse as dates, or the hours are not recomputed.
                ok = Date.TryParse(start, dstart)
                ok = ok AndAlso Date.TryParse(finish, dfinish)
                ' Example: 09:00 to 17:30 gives 8 hours 30 minutes, so 8.5. The Days part of the
                ' span is ignored. An end before the start falls on the next day, e.g. 22:00 to
                ' 02:00 gives 4.
                If (ChangingField = "start" OrElse ChangingField = "end") AndAlso ok Then
                    Dim hw As TimeSpan
                    If dfinish < dstart Then dfinish = dfinish.AddDays(1)
                    hw = (dfinish - dstart)
                    hoursWorked = CSng(hw.Hours + (hw.Minutes / 60))

                    data.UpdateStartTime(start, False, hoursWorked, 1)
                    data.UpdateEndTime(finish, hoursWorked, "", 1)
                    ' A prompt is left when the computed hours differ from the stored quantity;
                    ' the computed value is then written to both quantity fields anyway.
                    If data.Quantity <> hoursWorked Then
                        System.Web.HttpContext.Current.Items("TSMsg") = "Do you want to overwrite the Hours Worked?"
                    End If
                    data.Quantity = hoursWorked
                    data.QuantityWork = hoursWorked
                ElseIf ChangingField = "quantitywork" Then
                    data.Quantity = CSng(Val(dictionary("quantity")))

                    data.QuantityWork = CSng(Val(dictionary("quantitywork")))
                ElseIf ChangingField Is Nothing Then
                    data.Quantity = CSng(Val(dictionary("quantity")))
                Else
                    ' For any other changing field, a non-empty quantity goes through
                    ' UpdateQuantity, and a work quantity of zero or less falls back to it, e.g. 0
                    ' becomes 7.5 when the quantity is 7.5.
                    If Not String.IsNullOrEmpty(CStr(dictionary("quantity"))) Then
                        data.UpdateQuantity(CDec(dictionary("quantity")), Nothing, Nothing, False, 1)
                        If data.QuantityWork <= 0 Then
                            data.QuantityWork = data.Quantity
                        End If
                    End If
                End If
            ElseIf Not String.IsNullOrEmpty(CStr(dictionary("quantity"))) Then
                ' A prompt is left when the posted quantity differs from the stored one, before
                ' the stored value is replaced.
                If data.Quantity <> dictionary("quantity") Then
                    System.Web.HttpContext.Current.Items("TSMsg") = "Do you want to overwrite the Hours Worked?"
                End If
                data.UpdateQuantity(CDec(dictionary("quantity")), Nothing, Nothing, False, 1)
                If data.QuantityWork <= 0 Then
                    data.QuantityWork = data.Quantity
                End If
            End If


            ' Runs last so it sees every field set above, receiving the current rates and amounts
            ' as arguments.
            data.CalculateValues(data.CostRate, data.Cost, data.ChargeRate, data.Charge, mainframeCCWorkType)
            Return data
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Copies the value only when its text is non-empty; because the parameter is ByRef, VB writes
    ''' a passed property back after the call, so an empty posted value leaves the property
    ''' unchanged.
    ''' </summary>
    Private Sub SetIf(ByVal value As Object, ByRef prop As Object)
        If Not String.IsNullOrEmpty(CStr(value)) Then
            prop = value
        End If
    End Sub
    Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)
        Dim Ret As New Dictionary(Of String, Object)
        If TypeOf obj Is Preview.Timesheet.Timesheet Then
            Dim data As Preview.Timesheet.Timesheet = CType(obj, Preview.Timesheet.Timesheet)
            Ret("timesheetid") = data.TimesheetId
            ' The stored date text is parsed and re-emitted in the long format; text that
            ' Date.Parse cannot read throws here.
            Ret("date") = CurrentApplication.FormatDate(Date.Parse(data.Date), AppDateFormat.LongDate)
            Ret("factor") = data.Factor
            Ret("job") = data.JobNumber
            Ret("jobd") = data.JobDesc2
            Ret("tsjobclientcode") = data.ClientCode
            Ret("tsjobclient") = data.ClientName
            Ret("cbcode") = data.CBCode
            Ret("worktype") = data.WorkTypeCode
            Ret("tasktype") = data.TaskTypeCode
            Ret("disbursement") = data.Disbursement
            Ret("nonchargeable") = data.NonChargeable
            Ret("invoiced") = data.Invoiced
            Ret("start") = data.StartTime
            Ret("end") = data.EndTime
            Ret("quantity") = data.Quantity
            Ret("quantitywork") = data.QuantityWork
            Ret("otclaim") = data.OTClaim
            Ret("description") = data.Description
            Ret("paytype") = data.PayTypeCode
            Ret("taskcode") = data.TaskCode
            ' Amounts are left out when the application hides them, in line with Deserialize,
            ' which then does not copy them.
            If Not CurrentApplication.ApplicationInfo.HideTSAmounts Then
                Ret("costrate") = data.CostRate
                Ret("cost") = data.Cost
                Ret("chargerate") = data.ChargeRate
                Ret("charge") = data.Charge
            End If
            Ret("cbcodefieldattribute") = data.CBCodeFieldAttribute
            Ret("success") = True
        ElseIf TypeOf obj Is Preview.Timesheet.TimesheetInfo Then
            Dim data As Preview.Timesheet.TimesheetInfo = CType(obj, Preview.Timesheet.TimesheetInfo)
            Ret("idno") = data.TimesheetId
            Ret("jobno") = data.JobNumber
            Ret("jobdesc") = data.JobDescp
            Ret("worktype") = data.WorkTypeCode
            Ret("workdesc") = data.WorkTypeDesc
            ' Quantity and unit are joined as text, e.g. 7.5 and "HRS" give "7.5 hrs".
            Ret("quantity") = String.Format("{0} {1}", data.Quantity, data.Unit.ToLower)
            Ret("date") = CurrentApplication.FormatDate(data.Date.Date, AppDateFormat.ShortDate)
            Ret("start") = (data.StartTime)
            Ret("description") = data.Description
            Ret("end") = data.EndTime

        ElseIf TypeOf obj Is BrokenRulesCollection Then
            Dim data As BrokenRulesCollection = CType(obj, BrokenRulesCollection)
            ' Each broken rule becomes one entry keyed by its form field: the property name is
            ' lowercased and a few are renamed, e.g. StartTime becomes start while Description
            ' stays description; a later rule on the same field replaces the earlier message.
            For Each br As BrokenRule In data
                Dim property2 As String = br.Property.ToLower
                Select Case property2
                    Case "jobnumber" : property2 = "job"
                    Case "worktypecode" : property2 = "worktype"
                    Case "tasktypecode" : property2 = "tasktype"
                    Case "starttime" : property2 = "start"
                    Case "endtime" : property2 = "end"
                    Case "paytypecode" : property2 = "paytype"
                End Select
                Ret(property2) = br.Description
            Next
        ElseIf TypeOf obj Is TimesheetEntry.DummyTimesheet Then
            Dim data As TimesheetEntry.DummyTimesheet = CType(obj, TimesheetEntry.DummyTimesheet)
            ' The dictionary from GetDummyData replaces the new one, and its end value is then
            ' overwritten with "dummy".
            Ret = data.GetDummyData
            Ret("end") = "dummy"
        End If

        Return Ret
    End Function
End Class
