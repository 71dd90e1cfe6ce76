#Region " Using statements "

Imports System.Data.SqlClient
Imports System.Configuration

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Job.List

    ''' <summary>
    ''' Read-only list of the register entries of one job, from dbo.spJobGetRegisterList.
    ''' </summary>
    <Serializable()> _
    Public Class JobRegList
        Inherits ReadOnlyListBase(Of JobRegList, JobRegInfo)

#Region " Shared Methods "

        ''' <summary>
        ''' Loads the register entries of one job through the CSLA data portal. GetList wraps the
        ''' job number in a Criteria, and DataPortal.Fetch builds the list and runs DataPortal_Fetch
        ''' with it, where each row of the stored procedure becomes a JobRegInfo.
        ''' </summary>
        Public Shared Function GetList(ByVal jobNumber As String) As JobRegList

            Return DataPortal.Fetch(Of JobRegList)( _
                New Criteria(jobNumber))

        End Function

        ''' <summary>
        ''' Returns True for every caller, so loading this list has no authorization check.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean

            Return True

        End Function

#End Region

#Region " Constructors "

        Private Sub New()
            ' require use of factory methods 
        End Sub

#End Region

#Region " Criteria "

        ''' <summary>
        ''' Private, so GetList is the only way to build one; Serializable so the data portal can
        ''' carry it.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria

            Public ReadOnly Property JobNumber() As String
                Get
                    Return mJobNumber
                End Get
            End Property

            Public Sub New(ByVal jobNumber As String)
                mJobNumber = jobNumber
            End Sub

            Private mJobNumber As String

        End Class

#End Region

#Region " Data Access "

        ''' <summary>
        ''' The list is unlocked and muted only while filling, then locked so callers cannot change
        ''' it.
        ''' </summary>
        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' Only GetList reaches here, so the cast always gets this class's Criteria.
            Dim crit As Criteria = CType(criteria, Criteria)
            RaiseListChangedEvents = False
            IsReadOnly = False

            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)

                cn.Open()

                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandText = "dbo.spJobGetRegisterList"
                    cm.CommandType = CommandType.StoredProcedure
                    cm.Parameters.AddWithValue("@JobNumber", crit.JobNumber)

                    ' SafeDataReader hands JobRegInfo defaults such as empty strings and zeros in
                    ' place of database nulls.
                    Using dr As New SafeDataReader(cm.ExecuteReader)
                        Do While dr.Read()
                            ' Rows keep the procedure's order; no rows gives an empty list, which
                            ' is still locked below.
                            Me.Add(JobRegInfo.GetJobRegInfo(dr))
                        Loop
                    End Using
                End Using

                ' The Using block would also close cn.
                cn.Close()

            End Using

            ' Skipped if the query throws, but then the fetch fails and no list reaches the
            ' caller.
            IsReadOnly = True
            RaiseListChangedEvents = True

        End Sub

#End Region

    End Class

End Namespace
