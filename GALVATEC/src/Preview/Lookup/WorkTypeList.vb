Imports System.Data.SqlClient

Namespace Preview.Lookup

    ''' <summary>
    ''' Work types an employee can book (spWorkTypeListGetByEmpCBCode); with cbCodeLimitWorkType only those of the charge code cbCode.
    ''' </summary>
    <Serializable()> _
Public Class WorkTypeList
        Inherits Csla.ReadOnlyListBase(Of WorkTypeList, WorkTypeInfo)

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Grants fetching to every caller; no per-user rule is checked.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' The three arguments are packed into Criteria unchanged and become the procedure's three
        ''' parameters. Nothing is checked or trimmed here.
        ''' </summary>
        Public Shared Function GetList(ByVal empCode As String, ByVal cbCode As String, ByVal cbCodeLimitWorkType As Boolean) As WorkTypeList

            Return Csla.DataPortal.Fetch(Of WorkTypeList)(New Criteria(empCode, cbCode, cbCodeLimitWorkType))

        End Function

#End Region

#Region " Factory Methods "

        Private Sub New()
            ' Require use of factory methods.
        End Sub

#End Region

#Region " Data Access "

        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' Only GetList creates this criteria, so the cast matches the object the data portal
            ' passes in.
            Dim crit As Criteria = CType(criteria, Criteria)

            ' Add is refused on a read-only list, so it is opened for the load. List events are
            ' silenced so bound controls are not notified once per row.
            Me.RaiseListChangedEvents = False
            Me.IsReadOnly = False

            ' Uses the connection string named LatiWeb from configuration. The Using blocks
            ' dispose the connection, command and reader even if the query throws.
            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "dbo.spWorkTypeListGetByEmpCBCode"
                    cm.CommandType = CommandType.StoredProcedure
                    ' A Nothing value leaves its parameter unsent, so the procedure's default applies.
                    cm.Parameters.AddWithValue("@EmpCode", crit.EmpCode)
                    cm.Parameters.AddWithValue("@CBCode", crit.CbCode)
                    ' The Boolean goes to the procedure as a bit value.
                    cm.Parameters.AddWithValue("@CBCodeLimitWorkType", crit.CbCodeLimitWorkType)
                    ' Each row becomes one WorkTypeInfo in the order the procedure returns them.
                    ' No rows gives an empty list.
                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            Me.Add(WorkTypeInfo.GetWorkTypeInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' The list is locked again after loading so callers cannot change it, and change
            ' events resume.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Serializable so it can travel with the data portal call. Its values are set once in the
        ''' constructor and only read afterwards.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Private mEmpCode As String
            Private mCbCode As String
            Private mCbCodeLimitWorkType As Boolean

            Public ReadOnly Property EmpCode() As String
                Get
                    Return mEmpCode
                End Get
            End Property

            Public ReadOnly Property CbCode() As String
                Get
                    Return mCbCode
                End Get
            End Property

            Public ReadOnly Property CbCodeLimitWorkType() As Boolean
                Get
                    Return mCbCodeLimitWorkType
                End Get
            End Property

            Public Sub New(ByVal empCode As String, ByVal cbCode As String, ByVal cbCodeLimitWorkType As Boolean)
                mEmpCode = empCode
                mCbCode = cbCode
                mCbCodeLimitWorkType = cbCodeLimitWorkType
            End Sub
        End Class

#End Region

    End Class

End Namespace
