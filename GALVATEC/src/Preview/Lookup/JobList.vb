' Loads jobs as a read-only CSLA list of JobInfo. The list can be narrowed by employee, by an
' assigned-only flag and by client name. The three GetList overloads all pack their arguments into
' a private Criteria and go through the data portal. DataPortal_Fetch unpacks that Criteria into
' the three parameters of spLkUpJobList and adds one JobInfo per returned row. The list is
' writable only while those rows are added.
Imports System.Data.SqlClient

Namespace Preview.Lookup

    ''' <summary>
    ''' JobList list object.
    ''' </summary>
    <Serializable()> _
Public Class JobList
        Inherits Csla.ReadOnlyListBase(Of JobList, JobInfo)

#Region " Shared Factory Methods "

        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        Public Shared Function GetList() As JobList
            ' Sends Nothing for the employee code and client name and False for the assigned-only
            ' flag.
            Return Csla.DataPortal.Fetch(Of JobList)(New Criteria(Nothing, False, Nothing))
        End Function

        Public Shared Function GetList(ByVal empCode As String, ByVal jobLimitedToAssigned As Boolean) As JobList

            ' Same as the full overload with the client name left as Nothing.
            Return Csla.DataPortal.Fetch(Of JobList)(New Criteria(empCode, jobLimitedToAssigned, Nothing))

        End Function

        Public Shared Function GetList(ByVal empCode As String, ByVal jobLimitedToAssigned As Boolean, ByVal clientName As String) As JobList

            ' Each value is passed unchanged to the matching parameter of spLkUpJobList.
            Return Csla.DataPortal.Fetch(Of JobList)(New Criteria(empCode, jobLimitedToAssigned, clientName))

        End Function


#End Region

#Region " Factory Methods "
        Private Sub New()
            ' Require use of factory methods.
        End Sub
#End Region

#Region " Data Access "

        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' cast criteria object to its type
            Dim crit As Criteria = CType(criteria, Criteria)
            ' Criteria is private, so only the GetList overloads can create the object cast above;
            ' anything else would fail the cast.
            Me.RaiseListChangedEvents = False

            Me.IsReadOnly = False

            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "spLkUpJobList"
                    cm.CommandType = CommandType.StoredProcedure
                    ' A Nothing value is not DBNull.Value; ADO.NET does not send a parameter whose
                    ' value is Nothing, so the procedure treats it as not supplied.
                    cm.Parameters.AddWithValue("@empCode", crit.EmpCode)
                    ' The Boolean goes to SQL Server as a bit, for example True as 1.
                    cm.Parameters.AddWithValue("@jobLimitedToAssigned", crit.JobLimitedToAssigned)
                    cm.Parameters.AddWithValue("@clientName", crit.ClientName)
                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            ' One JobInfo per row, in the procedure's row order; no rows leaves
                            ' the list empty.
                            Me.Add(JobInfo.GetJobInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' The list is locked again only after every row is added.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Serializable so it can cross the data portal. Its three values are fixed by the
        ''' constructor and mapped one-to-one to the stored procedure's parameters.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Private mEmpCode As String
            Private mjobLimitedToAssigned As Boolean
            ''' <summary>
            ''' Every constructor call overwrites this initializer.
            ''' </summary>
            Private mClientName As String = Nothing

            Public ReadOnly Property EmpCode() As String
                Get
                    Return mEmpCode
                End Get
            End Property

            Public ReadOnly Property JobLimitedToAssigned() As Boolean
                Get
                    Return mjobLimitedToAssigned
                End Get
            End Property

            Public ReadOnly Property ClientName() As String
                Get
                    Return mClientName
                End Get
            End Property

            Public Sub New(ByVal empCode As String, ByVal jobLimitedToAssigned As Boolean, ByVal clientName As String)

                mEmpCode = empCode
                mjobLimitedToAssigned = jobLimitedToAssigned
                mClientName = clientName

            End Sub

        End Class

#End Region

    End Class

End Namespace
