Imports System.Security.Principal

Imports Csla
Imports Csla.Security

Namespace Security
''' <summary>
''' This principal wraps a CalbefenIdentity and is installed in ApplicationContext.User by Login and
''' Logout. Role checks are delegated to that identity.
''' </summary>
Public Class CalbefenPrincipal
    Inherits BusinessPrincipalBase

    Private Sub New(ByVal identity As CalbefenIdentity)
        MyBase.New(identity)
    End Sub

    ''' <summary>
    ''' GetIdentity throws for a missing code, a wrong password or an inactive user. So this returns
    ''' True or propagates the exception, and on failure ApplicationContext.User is left unchanged.
    ''' </summary>
    Public Shared Function Login(ByVal username As String, ByVal password As String) As Boolean
        Dim ident As CalbefenIdentity = CalbefenIdentity.GetIdentity(username, password)
        If ident.IsAuthenticated Then
            ' create principal and set context
            ' to the new principal
            Dim p As New CalbefenPrincipal(ident)
            ApplicationContext.User = p
        End If
        Return ident.IsAuthenticated
    End Function

    ''' <summary>
    ''' Logout replaces the current user with a principal over an empty identity, so IsAuthenticated
    ''' becomes False and IsInRole finds no roles.
    ''' </summary>
    Public Shared Sub Logout()
        ' create an unauthenticated principal
        ' and set context to the new principal
        Dim ident As CalbefenIdentity = CalbefenIdentity.UnauthenticatedIdentity()
        Dim p As New CalbefenPrincipal(ident)
        ApplicationContext.User = p
    End Sub

    Public Overrides Function IsInRole(ByVal role As String) As Boolean
        ' This DirectCast holds because the only constructor is private and takes a
        ' CalbefenIdentity.
        Dim ident As CalbefenIdentity = DirectCast(Me.Identity, CalbefenIdentity)
        Return ident.IsInRole(role)
    End Function

End Class
End Namespace
