Imports System.Configuration
Imports System.Data.SqlClient

Imports Csla

Namespace Security
''' <summary>
''' This is an editable child object. Both constructors call MarkAsChild, so a role is saved through
''' its parent list's calls to Insert, Update and DeleteSelf, not through its own Save.
''' </summary>
<Serializable()> _
Public Class Role
    Inherits BusinessBase(Of Role)

    Private _roleID As Integer = 0
    Private _name As String = ""
    Private _roletype As String = ""


    Public ReadOnly Property Id() As Integer
        Get
            ' CanReadProperty(True) checks read permission for the calling property and throws
            ' when it is denied, instead of returning False.
            CanReadProperty(True)
            Return _roleID
        End Get
    End Property


    Protected Overrides Function GetIdValue() As Object
        ' The identity combines ID and name as text. For example, ID 5 named "Admin" gives
        ' "5Admin".
        Return _roleID.ToString + _name
    End Function


    Protected Overrides Sub AddBusinessRules()

    End Sub

    Protected Overrides Sub AddAuthorizationRules()
    End Sub

    ''' <summary>
    ''' Create a new role.
    ''' </summary>
    Friend Shared Function NewRole() As Role

        ' A role made here is new and dirty, with ID 0 and empty strings, until it is inserted.
        Return New Role()

    End Function

    ''' <summary>
    ''' Load an existing role.
    ''' </summary>
    Friend Shared Function GetRole(ByVal dr As Data.SafeDataReader) As Role
        Return New Role(dr)
    End Function

    Private Sub New()
        ' prevent direct creation
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' This constructor loads from the reader's current row, so the caller must already have called
    ''' Read.
    ''' </summary>
    Private Sub New(ByVal dr As Data.SafeDataReader)
        ' prevent direct creation
        MarkAsChild()
        Fetch(dr)
    End Sub


    ''' <summary>
    ''' Column names must match the query that feeds the reader. SafeDataReader turns NULL text into
    ''' an empty string.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Data.SafeDataReader)

        ' value of properties

        _roleID = dr.GetString("RoleID")
        _name = dr.GetString("RoleName")
        _roletype = dr.GetString("RoleType")

        ' MarkOld flags the loaded role as existing and clean, so the parent will not insert it
        ' and won't update it unless it changes.
        MarkOld()
    End Sub

    Friend Sub Insert(ByVal parent As Object)
        ' A clean role needs no write, so the method returns without opening a connection.
        If Not IsDirty Then
            Return
        End If

        Using ctx As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
            Using cm As SqlCommand = ctx.CreateCommand

            End Using
        End Using
        ' MarkOld clears the new and dirty flags, so a later save of the parent will not insert
        ' this role again.
        MarkOld()
    End Sub

    Friend Sub Update(ByVal parent As Object)
        If Not IsDirty Then
            Return
        End If

        Using ctx As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
            Using cm As SqlCommand = ctx.CreateCommand

            End Using
        End Using
        ' After an update the role is marked clean, so the next parent save skips it until it
        ' changes again.
        MarkOld()
    End Sub

    Friend Sub DeleteSelf()
        If Not IsDirty Then
            Return
        End If
        ' A role that was never stored has no row to remove, so the method returns before touching
        ' the database.
        If IsNew Then

            Return
        End If

        Using ctx As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
            Using cm As SqlCommand = ctx.CreateCommand

            End Using
        End Using
        ' MarkNew flags the role as not present in the database.
        MarkNew()
    End Sub


End Class
End Namespace
