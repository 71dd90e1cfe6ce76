' Converts job data between JSON and objects for JavaScriptSerializer. Deserialize builds a job
' search Criteria from posted form values, reading text fields with GetValue and date fields
' through GetDate. Serialize flattens a job list row, a full job record or a job register entry
' into a dictionary of display values. Dates and money are formatted on the server through
' CurrentApplication, so the client receives text. SupportedTypes registers all four types once
' and caches them in a shared field.
Imports System.Collections.Generic
Imports Csla
Imports System.Web.Script.Serialization
Imports GALVATEC.Common
Imports Ajax = System.Web.UI

Public Class JobConverter
    Inherits JavaScriptConverter
    ''' <summary>
    ''' Shared by all instances and filled on the first read of SupportedTypes.
    ''' </summary>
    Public Shared typelist As List(Of Type) = Nothing

    Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), ByVal type As System.Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object
        ' Only Criteria is built; any other requested type gives Nothing.
        If (type Is GetType(GALVATEC.Preview.Job.List.JobList.Criteria)) Then
            Dim criteria As New GALVATEC.Preview.Job.List.JobList.Criteria()
            With criteria
                ' A key that was not posted leaves the matching criterion Nothing.
                .Address = GetValue(dictionary, "jsaddress")
                .Description = GetValue(dictionary, "jsdesc")
                .JobCaptain = GetValue(dictionary, "jscaptn")
                .JobName = GetValue(dictionary, "jsname")
                .JobNumber = GetValue(dictionary, "jsnum")
                .JobType = GetValue(dictionary, "jstype")
                .SubCaptain = GetValue(dictionary, "jssubcaptn")
                .WorkStatus = GetValue(dictionary, "jsstatus")
                .ClientName = GetValue(dictionary, "jsclient")

                ' Date fields that are missing or fail to parse become Nothing rather than raising
                ' an error.
                .FromExpectedEndDate = GetDate(GetValue(dictionary, "fromexdate"))
                .FromJobDate = GetDate(GetValue(dictionary, "fromjobdate"))
                .FromStartDate = GetDate(GetValue(dictionary, "fromstartdate"))
                .ToExpectedEndDate = GetDate(GetValue(dictionary, "toexdate"))
                .ToJobDate = GetDate(GetValue(dictionary, "tojobdate"))
                .ToStartDate = GetDate(GetValue(dictionary, "tostartdate"))
            End With
            Return criteria
        End If
        Return Nothing
    End Function
    Private Function GetValue(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), ByVal key As String) As String
        ' CStr turns a non-string JSON value, such as a number, into its text.
        Return If(dictionary.ContainsKey(key), CStr(dictionary(key)), Nothing)
    End Function
    Private Function GetDate(ByVal value As String) As Date?
        ' The Now start value never reaches the result: TryParse overwrites dt, and only its
        ' success case is used.
        Dim dt As Date = Now
        ' TryParse follows the current culture for day and month order. The CType to Date? makes
        ' If return a nullable; without it, Nothing would become Date.MinValue instead of no
        ' value.
        Return If(Date.TryParse(value, dt), CType(dt, Date?), Nothing)
    End Function

    Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)
        Dim Value As New Dictionary(Of String, Object)

        ' The first matching type wins; an object of none of these types gives an empty
        ' dictionary.
        If TypeOf obj Is GALVATEC.Preview.Job.List.JobInfo Then
            With DirectCast(obj, GALVATEC.Preview.Job.List.JobInfo)
                Value("i") = .JobNumber
                Value("t") = .JobType
                Value("n") = .JobName
                Value("d") = .Description
                Value("s") = .WorkStatus
                ' .Date drops the time part before formatting; a MinValue date still prints as an
                ' empty string.
                Value("jd") = CurrentApplication.FormatDate(.JobDate.Date, AppDateFormat.ShortDate)
                Value("sd") = CurrentApplication.FormatDate(.StartDate.Date, AppDateFormat.ShortDate)
                Value("ed") = CurrentApplication.FormatDate(.EndDate.Date, AppDateFormat.ShortDate)
                Value("xd") = CurrentApplication.FormatDate(.ExpectedEndDate.Date, AppDateFormat.ShortDate)
                Value("a") = .Address
                Value("c") = .JobCaptain
                Value("sc") = .SubCaptain
                Value("q") = CurrentApplication.FormatMoney(.QoutedAmnt)
                Value("l") = .Locality
            End With
        ElseIf TypeOf obj Is GALVATEC.Preview.Job.JobInfo Then
            With DirectCast(obj, GALVATEC.Preview.Job.JobInfo)

                ' Keys follow form field names; jobno and jobnoh both carry the job number, and
                ' jobclienth holds the bare client code beside jobclient, which joins the code and
                ' ClientInfo with three spaces.
                Value("jobno") = .JobNumber
                Value("jobnoh") = .JobNumber
                Value("jobtype") = .JobType
                Value("jobname") = .JobName
                Value("jobdesc") = .Description
                Value("jobfileref") = .FileNumber
                Value("jobbilltype") = .BillingType
                Value("jobstatus") = .WorkStatus
                Value("jobdate") = CurrentApplication.FormatDate(.JobDate, AppDateFormat.ShortDate)
                Value("jobstart") = CurrentApplication.FormatDate(.StartDate, AppDateFormat.ShortDate)
                Value("jobexdate") = CurrentApplication.FormatDate(.ExpectedEndDate, AppDateFormat.ShortDate)
                Value("jobend") = CurrentApplication.FormatDate(.EndDate, AppDateFormat.ShortDate)
                Value("jobclient") = .ClientCode + "   " + .ClientInfo
                Value("jobclienth") = .ClientCode
                Value("jobinstruct") = .InstrPerson
                Value("jobbillcontact") = .BillingContact

                Value("jobdp") = .DP
                Value("jobclientref") = .ClientReference
                Value("jobcbcode") = .CBCode
                Value("jobstreetno") = .StreetNumber
                Value("joblot") = .Lot
                Value("jobstreetname") = .StreetName
                Value("joblocality") = .Locality
                Value("jobstate") = .StateId
                Value("jobzip") = .PostCode
                Value("jobloaddisc") = .LoadingDiscount
                Value("jobcountry") = .CountryId
                Value("jobre") = .Referring
                Value("joblocalgov") = .LocalGovernment
                Value("jobparish") = .Parish
                Value("jobcounty") = .County
                Value("jobprojmgr") = .FullCaptainName
                Value("jobsubcptn") = .FullSubCaptainName
                Value("jobsdetails") = .SpecialDetails

                ' Hours, units, account and tax type go out raw, while cost, quotes and capital
                ' value go through FormatMoney as currency text.
                Value("jobesthrs") = .EstHours
                Value("jobestcost") = CurrentApplication.FormatMoney(.EstCost)
                Value("jobquote") = CurrentApplication.FormatMoney(.ExTaxQuote)
                Value("jobquotetax") = CurrentApplication.FormatMoney(.IncTaxQuote)
                Value("jobcapvalue") = CurrentApplication.FormatMoney(.CapitalValue)
                Value("jobunits") = .Units
                Value("jobgjaccount") = .GLAccount
                Value("jobtaxtype") = .QuoteTaxType
                Value("chkTaskRequired") = .TaskRequired

            End With
        ElseIf TypeOf obj Is GALVATEC.Preview.Job.List.JobRegInfo Then
            With DirectCast(obj, GALVATEC.Preview.Job.List.JobRegInfo)
                Value("i") = .RegisterId
                ' Register entries use short keys: "i" for the register id and "d" for the
                ' formatted date.
                Value("d") = CurrentApplication.FormatDate(.RegDate, AppDateFormat.ShortDate)
                Value("t") = .Type
                Value("s") = .Subject
                Value("f") = .From
            End With
        End If

        Return Value
    End Function
    Public Overrides ReadOnly Property SupportedTypes() As System.Collections.Generic.IEnumerable(Of Type)
        Get
            ' Criteria is listed so Deserialize is reached for it; serializing a Criteria gives an
            ' empty dictionary, since Serialize has no branch for it.
            If typelist Is Nothing Then
                Dim list As New List(Of Type)
                list.Add(GetType(GALVATEC.Preview.Job.List.JobInfo))
                list.Add(GetType(GALVATEC.Preview.Job.JobInfo))
                list.Add(GetType(GALVATEC.Preview.Job.List.JobList.Criteria))
                list.Add(GetType(GALVATEC.Preview.Job.List.JobRegInfo))
                typelist = list
            End If
            Return typelist
        End Get
    End Property
End Class
