Imports System.Web
Imports System.Web.Security

''' <summary>
''' The membership provider web.config names for Membership.ValidateUser (Authorization.Login): it
''' clears the session of the earlier user's state (their principal and the AppControlsInfo that
''' CurrentApplication caches), logs the employee in through CalbefenPrincipal.Login and keeps the principal in
''' Session("CslaPrincipal"), where Global_asax.Application_AcquireRequestState restores it on each
''' request. A failed login leaves its reason (unknown employee code, wrong password, inactive
''' user) in Context.Items("LoginErrorMsg") and no principal in the session. Only validation is
''' supported; the other membership operations throw NotSupportedException.
''' </summary>
Public Class CalbefenMembershipProvider
  Inherits MembershipProvider

  ''' <summary>
  ''' Membership.ValidateUser passes the form's username and password straight in.
  ''' HttpContext.Current must have session state enabled, which Authorization.Login's EnableSession
  ''' provides; otherwise Session is Nothing and the call fails. Only DataPortalException is caught,
  ''' so any other exception from the login call reaches the web method.
  ''' </summary>
  Public Overrides Function ValidateUser(ByVal username As String, ByVal password As String) As Boolean
    Dim context As HttpContext = HttpContext.Current
    ' This runs before the credentials are checked, so even a failed attempt ends the earlier
    ' user's session state.
    context.Session.Clear()
    Try
      ' If this returns False without throwing, nothing is stored in LoginErrorMsg, and
      ' Authorization.Login then sends a null msg.
      If GALVATEC.Security.CalbefenPrincipal.Login(username, password) Then
        ' The principal is read from the CSLA context straight after a successful login, under the
        ' same key that Application_AcquireRequestState reads.
        context.Session("CslaPrincipal") = Csla.ApplicationContext.User
        Return True
      End If
    Catch ex As Csla.DataPortalException
      ' The identity's fetch throws the reason the login failed.
      context.Items("LoginErrorMsg") = ex.BusinessException.Message
    End Try
    ' Reached both on a plain False from the login call and after a caught DataPortalException.
    Return False
  End Function

  ''' <summary>
  ''' This has a settable default of "/"; nothing in this class reads it.
  ''' </summary>
  Public Overrides Property ApplicationName As String = "/"

  ''' <summary>
  ''' The password features here and in the next property are reported as off, which matches the
  ''' throwing GetPassword and ResetPassword below.
  ''' </summary>
  Public Overrides ReadOnly Property EnablePasswordReset As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property EnablePasswordRetrieval As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property MaxInvalidPasswordAttempts As Integer
    Get
      ' Zero is only what gets reported. ValidateUser keeps no count of failed attempts, so this
      ' provider never locks anyone out.
      Return 0
    End Get
  End Property

  Public Overrides ReadOnly Property MinRequiredNonAlphanumericCharacters As Integer
    Get
      Return 0
    End Get
  End Property

  ''' <summary>
  ''' With no CreateUser or ChangePassword support, this and the strength rules below are never
  ''' applied to any password.
  ''' </summary>
  Public Overrides ReadOnly Property MinRequiredPasswordLength As Integer
    Get
      Return 0
    End Get
  End Property

  Public Overrides ReadOnly Property PasswordAttemptWindow As Integer
    Get
      Return 0
    End Get
  End Property

  Public Overrides ReadOnly Property PasswordFormat As MembershipPasswordFormat
    Get
      ' Only reported. This class neither stores nor compares passwords; checking is done inside
      ' CalbefenPrincipal.Login.
      Return MembershipPasswordFormat.Clear
    End Get
  End Property

  Public Overrides ReadOnly Property PasswordStrengthRegularExpression As String
    Get
      Return ""
    End Get
  End Property

  Public Overrides ReadOnly Property RequiresQuestionAndAnswer As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property RequiresUniqueEmail As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Every write or lookup operation from here to the end throws, so the matching Membership static
  ''' methods fail at runtime.
  ''' </summary>
  Public Overrides Function ChangePassword(ByVal username As String, ByVal oldPassword As String, ByVal newPassword As String) As Boolean
    Throw New NotSupportedException()
  End Function

  Public Overrides Function ChangePasswordQuestionAndAnswer(ByVal username As String, ByVal password As String, ByVal newPasswordQuestion As String, ByVal newPasswordAnswer As String) As Boolean
    Throw New NotSupportedException()
  End Function

  Public Overrides Function CreateUser(ByVal username As String, ByVal password As String, ByVal email As String, ByVal passwordQuestion As String, ByVal passwordAnswer As String, ByVal isApproved As Boolean, ByVal providerUserKey As Object, ByRef status As MembershipCreateStatus) As MembershipUser
    Throw New NotSupportedException()
  End Function

  Public Overrides Function DeleteUser(ByVal username As String, ByVal deleteAllRelatedData As Boolean) As Boolean
    Throw New NotSupportedException()
  End Function

  Public Overrides Function FindUsersByEmail(ByVal emailToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
    Throw New NotSupportedException()
  End Function

  Public Overrides Function FindUsersByName(ByVal usernameToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
    Throw New NotSupportedException()
  End Function

  Public Overrides Function GetAllUsers(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
    Throw New NotSupportedException()
  End Function

  Public Overrides Function GetNumberOfUsersOnline() As Integer
    Throw New NotSupportedException()
  End Function

  Public Overrides Function GetPassword(ByVal username As String, ByVal answer As String) As String
    Throw New NotSupportedException()
  End Function

  ''' <summary>
  ''' Membership.GetUser throws with this provider. The logged-in employee is reached through the
  ''' session principal instead.
  ''' </summary>
  Public Overloads Overrides Function GetUser(ByVal username As String, ByVal userIsOnline As Boolean) As MembershipUser
    Throw New NotSupportedException()
  End Function

  Public Overloads Overrides Function GetUser(ByVal providerUserKey As Object, ByVal userIsOnline As Boolean) As MembershipUser
    Throw New NotSupportedException()
  End Function

  Public Overrides Function GetUserNameByEmail(ByVal email As String) As String
    Throw New NotSupportedException()
  End Function

  Public Overrides Function ResetPassword(ByVal username As String, ByVal answer As String) As String
    Throw New NotSupportedException()
  End Function

  Public Overrides Function UnlockUser(ByVal userName As String) As Boolean
    Throw New NotSupportedException()
  End Function

  ''' <summary>
  ''' Membership.UpdateUser also ends here, so user records cannot be changed through the membership
  ''' API.
  ''' </summary>
  Public Overrides Sub UpdateUser(ByVal user As MembershipUser)
    Throw New NotSupportedException()
  End Sub

End Class
