' Provides the sign-in web methods and a few small lookups, each answering by filling a
' ResponseWriter with keys and then calling Write. Login signs out any current forms identity,
' checks the credentials with Membership and, on success, issues a forms cookie and returns
' application settings gathered by GetAppControlValues. GetAppControlValues reads a settings
' object and also calls GetWebAppVersion for the version subtitle. LogOut ends both the forms
' ticket and the session, and TimeCheck tests a typed time through the shared DateTimeRule parser.
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Web.Services
Imports System.Web.Security
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports GALVATEC.Preview.Global
Imports GALVATEC.Preview.Client
Imports GALVATEC.Preview.Client.List

''' <summary>
''' Summary description for Authorization
''' </summary>
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
<ToolboxItem(False)>
Public Class Authorization
  Inherits System.Web.Services.WebService

  Private Function GetWebAppVersion(ByVal asmName As String) As String

    Dim assemblyarray As Reflection.Assembly() = AppDomain.CurrentDomain.GetAssemblies()
    Dim returnver As String = "0.0.0.0"
    For Each i As Reflection.Assembly In assemblyarray
      If String.Equals(i.GetName().Name, asmName, StringComparison.OrdinalIgnoreCase) Then
        returnver = i.GetName().Version.ToString
      End If
    Next
    Array.Clear(assemblyarray, 0, assemblyarray.Length)
    assemblyarray = Nothing

    Return returnver

  End Function

  ''' <summary>
  ''' Logon Procesing
  ''' </summary>
  ''' <param name="username"></param>
  ''' <param name="password"></param>
  ''' <remarks>Sets cookie on success. JSON return format
  ''' eg: success: True, validated: True</remarks>
  <WebMethod(EnableSession:=True)>
  Public Sub Login(ByVal username As String, ByVal password As String)

    Dim jr As New ResponseWriter

    jr("success") = True

    ' The old identity is signed out before validation, so a failed attempt still leaves any
    ' earlier forms ticket cleared.
    If Context.User.Identity.IsAuthenticated Then
      FormsAuthentication.SignOut()
    End If

    If Membership.ValidateUser(username, password) Then
      jr("validated") = True
      ' A False second argument gives a non-persistent cookie, so the ticket does not outlive the
      ' browser session.
      FormsAuthentication.SetAuthCookie(username, False)

      ' Application Info
      Dim apps As New Dictionary(Of String, Object)
      ' GetAppControlValues fills the apps dictionary in place. The three date formats added next
      ' sit in the same "appcontrols" object.
      Me.GetAppControlValues(apps, CurrentApplication.ApplicationInfo)
      apps("ShortDate") = CurrentApplication.GetClientDateFormat(AppDateFormat.ShortDate)
      apps("MediumDate") = CurrentApplication.GetClientDateFormat(AppDateFormat.MediumDate)
      apps("LongDate") = CurrentApplication.GetClientDateFormat(AppDateFormat.LongDate)
      jr("appcontrols") = apps
    Else
      jr("success") = False
      jr("validated") = False
      ' The message is whatever an earlier step of this request stored under "LoginErrorMsg" in
      ' Context.Items; this method never sets it.
      jr("msg") = Context.Items("LoginErrorMsg")
    End If

    jr.Write()

  End Sub

  ''' <summary>
  ''' Copies settings from obj into ctl under fixed key names. CurrYear and CurrMonth are split out
  ''' of SessionStart; for example, a 2024-03-15 start gives 2024 and 3. KeepAliveTimeout and Title
  ''' are constants rather than values read from obj.
  ''' </summary>
  Private Sub GetAppControlValues(ByVal ctl As Dictionary(Of String, Object), ByVal obj As GALVATEC.Application.AppControlsInfo)

    ctl("AllowDisbursements") = obj.AllowDisbursements
    ctl("BriefTimesheet") = obj.BriefTimesheet
    ctl("ChargeRateRounding") = obj.ChargeRateRounding
    ctl("CurrEmpCode") = obj.CurrEmpCode
    ctl("CurrEmpName") = obj.CurrEmpName
    ctl("DBVersion") = obj.DBVersion
    ctl("EmpNameStructure") = obj.EmpNameStructure
    ctl("HideTSAmounts") = obj.HideTSAmounts
    ctl("MthEndDate") = obj.MthEndDate
    ctl("MthStartDate") = obj.MthStartDate
    ctl("ProcessCBCodes") = obj.ProcessCBCodes
    ctl("ResultPageRows") = obj.ResultPageRows
    ctl("SearchRowLimit") = obj.SearchRowLimit
    ctl("SessionStart") = obj.SessionStart
    ctl("SortJobsByStreet") = obj.SortJobsByStreet
    ctl("WebVersion") = obj.WebVersion
    ctl("WkEndDate") = obj.WkEndDate
    ctl("WkStartDate") = obj.WkStartDate
    ctl("CurrYear") = obj.SessionStart.Year
    ctl("CurrMonth") = obj.SessionStart.Month
    ctl("HideTimesheetLW") = obj.HideTimesheetLW
    ctl("ExtendedTsFields") = obj.ExtendedTSFields
    ctl("TsUpdTaskActQty") = obj.TsUpdateTaskActQty
    ctl("TsDescSetToTaskDesc") = obj.TsDescSetToTaskDesc
    ctl("TsDescSetToWTDesc") = obj.TsDescSetToWTDesc
    ctl("TaskRestrictTs") = obj.TaskRestrictTs
    ctl("KeepAliveTimeout") = 75000
    ctl("Title") = "LatiWeb"
    ctl("SubTitle") = String.Format("version {0}", Me.GetWebAppVersion("RALLEZO"))

  End Sub

  ''' <summary>
  ''' logout
  ''' </summary>
  ''' <remarks></remarks>
  <WebMethod(EnableSession:=True)>
  Public Sub LogOut()
    Dim jr As New ResponseWriter
    jr("success") = True
    FormsAuthentication.SignOut()
    ' Abandon ends the session only after the current request completes, so the rest of this
    ' method can still run.
    Me.Session.Abandon()
    jr.Write()
  End Sub

  <WebMethod(EnableSession:=True)>
  Public Sub lolz()
    Dim jr As New ResponseWriter
    jr("success") = True
    jr.Write()
  End Sub


  ''' <summary>
  ''' Checks if time is valid. Returns corrected value if ok.
  ''' </summary>
  ''' <param name="field">field identifier</param>
  ''' <param name="value">value to check</param>
  ''' <remarks></remarks>
  <WebMethod(EnableSession:=True)>
  Public Sub TimeCheck(ByVal field As String, ByVal value As String)

    Dim jr As New ResponseWriter
    jr("success") = True
    ' An empty time counts as valid, and no "value" key is returned.
    If String.IsNullOrEmpty(value) Then
      jr("valid") = True
    Else
      ' ParseTime returns an empty or null string for text it cannot read as a time; that result
      ' is what makes the input invalid.
      Dim valtime As String = GALVATEC.Application.DateTimeRule.ParseTime(value)
      If Not String.IsNullOrEmpty(valtime) Then
        jr("valid") = True
        Dim hasAlpha As Boolean = False
        For Each c As Char In value
          If Char.IsLetter(c) Then
            hasAlpha = True
            Exit For
          End If
        Next

        ' A corrected value is sent back only when the input contained letters and the parsed text
        ' differs from it. Input made only of digits and separators is never rewritten, even if
        ' ParseTime normalises it.
        If hasAlpha AndAlso Not valtime = value Then
          jr("value") = valtime
        End If

      Else
        jr("valid") = False
      End If
    End If
    jr.Write()

  End Sub


  ''' <summary>
  ''' Returns field attributes in JSON format
  ''' </summary>
  <WebMethod(EnableSession:=True)>
  Public Sub FieldAttributes()
    Dim jr As New ResponseWriter
    ' Only a "data" key is written here; no "success" flag is set.
    jr("data") = FieldAttributeList.GetList()
    jr.Write()

  End Sub


End Class
