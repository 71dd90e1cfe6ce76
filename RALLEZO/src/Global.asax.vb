Imports System.Security.Principal
Imports System.Web.SessionState
Imports GALVATEC


Public Class Global_asax
  Inherits System.Web.HttpApplication

  Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when the application is started
  End Sub

  Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when the session is started

  End Sub

  Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires at the beginning of each request
  End Sub

  Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
  End Sub

  Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when an error occurs

  End Sub

  Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when the session ends

  End Sub

  Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when the application ends

  End Sub

  ''' <summary>
  ''' Runs on every request once session state is available. It restores the user saved in the
  ''' session.
  ''' </summary>
  Public Sub Application_AcquireRequestState(ByVal sender As Object, ByVal e As EventArgs)
    Dim principal As IPrincipal
    ' This throws when the session is unavailable or the stored value is not an IPrincipal. Both
    ' cases are treated as no user.
    Try
      principal = DirectCast(Session("CslaPrincipal"), IPrincipal)
    Catch ex As Exception
      principal = Nothing
    End Try
    If principal Is Nothing Then
      GALVATEC.Security.CalbefenPrincipal.Logout()
    Else
      ' Both CSLA and ASP.NET get the same principal, so checks in either see the same user.
      Csla.ApplicationContext.User = principal
      System.Web.HttpContext.Current.User = principal
    End If
  End Sub
End Class
