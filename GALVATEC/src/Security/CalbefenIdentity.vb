Imports System.Security.Principal

Imports Csla
Imports Csla.Security
Imports System.Data.SqlClient
Imports System.Configuration


Namespace Security
''' <summary>
''' This is a read-only CSLA identity, filled through the data portal by DataPortal_Fetch. It must
''' be serializable so it can cross a remote portal and be held in ApplicationContext.User.
''' </summary>
<Serializable()>
Public Class CalbefenIdentity
    Inherits ReadOnlyBase(Of CalbefenIdentity)
    Implements IIdentity

    ' implement IIdentity
    Private mIsAuthenticated As Boolean
    ''' <summary>
    ''' Name and full name start empty, so an identity that was never fetched reports an empty Name.
    ''' </summary>
    Private mName As String = ""
    Private mFullName As String = ""
    ' fullname of user
    Private _Roles As New List(Of String)

    ''' <summary>
    ''' Left empty on purpose. A new instance is unauthenticated, with an empty name and no roles,
    ''' which is exactly what UnauthenticatedIdentity returns.
    ''' </summary>
    Public Sub New()

    End Sub

    ' this works because Name is readonly
    Protected Overrides Function GetIdValue() As Object
        ' The employee code that DataPortal_Fetch stores in mName becomes the identity value.
        Return mName
    End Function

    Public ReadOnly Property AuthenticationType() As String Implements System.Security.Principal.IIdentity.AuthenticationType
        Get
            Return "Csla"
        End Get
    End Property

    Public ReadOnly Property IsAuthenticated() As Boolean Implements System.Security.Principal.IIdentity.IsAuthenticated
        Get
            Return mIsAuthenticated
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements System.Security.Principal.IIdentity.Name
        Get
            Return mName
        End Get
    End Property


    Friend Shared Function UnauthenticatedIdentity() As CalbefenIdentity
        Return New CalbefenIdentity()
    End Function


    Friend Shared Function GetIdentity(ByVal username As String, ByVal password As String) As CalbefenIdentity
        ' DataPortal.Fetch creates an instance and runs DataPortal_Fetch with this Criteria. Every
        ' rejected login throws there, so failure reaches the caller as an exception rather than
        ' as an unauthenticated result.
        Return DataPortal.Fetch(Of CalbefenIdentity)(New Criteria(username, password))
    End Function


    ''' <summary>
    ''' The checks run in this order: employee code present, row found, password matches, account
    ''' active. Only after all four pass are the name, full name, flag and role set.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' In VB, Nothing = "" is True, so a null username is rejected here too, before any
        ' connection opens.
        If (criteria.Username = "") Then Throw New Exception("Employee code is required")


        Using ctx As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
            ctx.Open()
            Using cm As SqlCommand = ctx.CreateCommand
                ' do authentication logic and determine if valid here
                cm.CommandText = "SELECT [Employee Code], strPassword, [First Name] + ' ' + [Surname] As EmpName, ISNULL(Inactive, CAST(0 AS BIT)) AS Inactive FROM tblEmployees Where [Employee Code]=@user"

                cm.CommandType = CommandType.Text
                ' The employee code is passed as a parameter, not concatenated into the SQL text.
                cm.Parameters.AddWithValue("@user", criteria.Username)

                ' SafeDataReader returns an empty string for a NULL text column, so a missing
                ' password compares as an empty string.
                Using dr As New Data.SafeDataReader(cm.ExecuteReader)
                    If dr.Read Then
                        ' CompareOrdinal is case-sensitive and ignores culture. For example,
                        ' "Pass1" against a stored "pass1" is nonzero and throws.
                        If String.CompareOrdinal(criteria.Password, dr.GetString("strPassword")) <> 0 Then
                            Throw New Exception("Password is invalid")
                        End If

                        ' The query wraps Inactive in ISNULL, so a NULL there reads as False and
                        ' does not block the login.
                        If dr.GetBoolean("Inactive") Then
                            Throw New Exception("Can't login. User is in-active.")
                        End If

                        mName = dr.GetString("Employee Code")
                        mFullName = dr.GetString("EmpName")
                        ' Each successful login adds the single role "Administrator". The query
                        ' reads no role data.
                        mIsAuthenticated = True
                        ' logged in so set the objects access role
                        _Roles.Add("Administrator")
                    Else
                        ' user was not found
                        mName = ""
                        mIsAuthenticated = False
                        ' An unknown code throws as well, so every path that does not authenticate
                        ' ends in an exception.
                        Throw New Exception("Employee code Is invalid")
                    End If
                End Using
            End Using
        End Using

    End Sub


    ''' <summary>
    ''' List.Contains uses default string equality, so role names must match exactly, including
    ''' case.
    ''' </summary>
    Friend Function IsInRole(ByVal role As String) As Boolean
        Return _Roles.Contains(role)
    End Function

    ''' <summary>
    ''' This class carries the credentials through the data portal, and must be serializable when
    ''' the portal runs remotely.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Private _userName As String
        Private _password As String
        ' username can be empty string to allow loading user records
        Public ReadOnly Property Username() As String
            Get
                Return _userName
            End Get
        End Property
        Public ReadOnly Property Password() As String
            Get
                Return _password
            End Get
        End Property

        Public Sub New(ByVal username As String, ByVal password As String)
            _userName = username
            _password = password
        End Sub

    End Class
End Class
End Namespace
