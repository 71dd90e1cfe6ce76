' Stands in for CSLA .NET (3.x style): the principal base class and the application context
' that holds the current user.
Imports System.Security.Principal
Imports System.Threading
Imports System.Web

Namespace Security

    <Serializable()> _
    Public Class BusinessPrincipalBase
        Implements IPrincipal

        Private ReadOnly mIdentity As IIdentity

        Protected Sub New(ByVal identity As IIdentity)
            mIdentity = identity
        End Sub

        Public ReadOnly Property Identity() As IIdentity Implements IPrincipal.Identity
            Get
                Return mIdentity
            End Get
        End Property

        Public Overridable Function IsInRole(ByVal role As String) As Boolean Implements IPrincipal.IsInRole
            Return False
        End Function

    End Class

End Namespace

''' <summary>The current user: the request's user under ASP.NET, else the thread's principal.</summary>
Public NotInheritable Class ApplicationContext

    Private Sub New()
    End Sub

    Public Shared Property User() As IPrincipal
        Get
            If HttpContext.Current IsNot Nothing Then Return HttpContext.Current.User
            Return Thread.CurrentPrincipal
        End Get
        Set(ByVal value As IPrincipal)
            If HttpContext.Current IsNot Nothing Then HttpContext.Current.User = value
            Thread.CurrentPrincipal = value
        End Set
    End Property

End Class
