Imports System.Data.SqlClient

Namespace Preview.Lookup

    ''' <summary>
    ''' The tasks of one job (spLkUpTaskCode); with an employee code only the tasks assigned to that employee.
    ''' </summary>
    <Serializable()> _
Public Class TaskCodeList
        Inherits Csla.ReadOnlyListBase(Of TaskCodeList, TaskCodeInfo)

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Always True: fetching tasks has no authorization rule.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        Public Shared Function GetList(ByVal jobNo As String, ByVal empCode As String) As TaskCodeList

            Return Csla.DataPortal.Fetch(Of TaskCodeList)(New Criteria(jobNo, empCode))

        End Function

#End Region

#Region " Factory Methods "

        Private Sub New()
            ' Require use of factory methods.
        End Sub

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Builds one TaskCodeInfo per result row, in the order the procedure returns the rows.
        ''' </summary>
        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            Dim crit As Criteria = CType(criteria, Criteria)

            ' The list must be writable for Add and quiet for bound controls during loading; both
            ' flags are restored after the reader closes.
            Me.RaiseListChangedEvents = False
            Me.IsReadOnly = False

            ' Uses the "LatiWeb" connection string; the nested Using blocks dispose the reader,
            ' the command and the connection in reverse order, even on error.
            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "dbo.spLkUpTaskCode"
                    cm.CommandType = CommandType.StoredProcedure
                    ' A Nothing value leaves its parameter unsent, so the procedure's default applies.
                    cm.Parameters.AddWithValue("@JobNo", crit.JobNo)
                    ' Parameter names must match those that spLkUpTaskCode declares; each is sent
                    ' as passed in, without trimming or validation.
                    cm.Parameters.AddWithValue("@EmpCode", crit.EmpCode)
                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            Me.Add(TaskCodeInfo.GetTaskCodeInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' Once loaded, the list is read-only to callers again.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Immutable holder for the job and employee filters, Serializable so it can cross the data
        ''' portal.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Private mJobNo As String
            Private mEmpCode As String

            Public ReadOnly Property JobNo() As String
                Get
                    Return mJobNo
                End Get
            End Property

            Public ReadOnly Property EmpCode() As String
                Get
                    Return mEmpCode
                End Get
            End Property

            Public Sub New(ByVal jobNo As String, ByVal empCode As String)
                mJobNo = jobNo
                mEmpCode = empCode
            End Sub
        End Class

#End Region

    End Class

End Namespace
