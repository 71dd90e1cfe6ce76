' Fetches a read-only list of jobs that match a set of search filters. Callers fill a
' JobList.Criteria and pass it to GetList. GetList hands the criteria to the CSLA DataPortal,
' which creates the list through the private constructor and runs DataPortal_Fetch with the same
' criteria. DataPortal_Fetch sends every criteria field to the job-list stored procedure and turns
' each returned row into a JobInfo through its factory method. The list is unlocked only while it
' loads and is read-only to callers afterward.
#Region " Using statements "

Imports System.Data.SqlClient
Imports System.Configuration

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Job.List

    <Serializable()> 
    Public Class JobList
        Inherits ReadOnlyListBase(Of JobList, JobInfo)

#Region " Shared Methods "

        'If the list could contain more than a few
        'hundred items, consider using paging to
        'limit the amount of data returned.
        Public Shared Function GetList(ByVal crit As Criteria) As JobList

            Return DataPortal.Fetch(Of JobList)(crit)

        End Function

        ''' <summary>
        ''' Returns True unconditionally, so no role or permission check gates fetching this list.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean

            Return True

        End Function

#End Region

#Region " Constructors "

        ''' <summary>
        ''' The DataPortal can still create the list through this constructor when it runs a fetch.
        ''' </summary>
        Private Sub New() ' require use of factory methods 

        End Sub

#End Region

#Region " Criteria "

        ''' <summary>
        ''' Serializable so the DataPortal can carry it to the data-access side. Fields that are
        ''' left unset are sent to the stored procedure as they stand, and the procedure decides
        ''' what an unset filter means.
        ''' </summary>
        <Serializable()> Public Class Criteria 

#Region " Properties "

            Public Property ClientName() As String
                Get
                    Return mClientName
                End Get
                Set(ByVal Value As String)
                    ' The setter skips the assignment when the value is unchanged. VB string =
                    ' treats Nothing and "" as equal, so setting "" on an unset filter leaves it
                    ' as Nothing.
                    If mClientName = Value Then Exit Property
                    mClientName = Value
                End Set
            End Property

            Public Property JobNumber() As String
                Get
                    Return mJobNumber
                End Get
                Set(ByVal Value As String)
                    If mJobNumber = Value Then Exit Property
                    mJobNumber = Value
                End Set
            End Property

            Public Property JobType() As String
                Get
                    Return mJobType
                End Get
                Set(ByVal Value As String)
                    If mJobType = Value Then
                        Exit Property
                    End If
                    mJobType = Value
                End Set
            End Property

            Public Property JobName() As String
                Get
                    Return mJobName
                End Get
                Set(ByVal Value As String)
                    If mJobName = Value Then Exit Property
                    mJobName = Value
                End Set
            End Property

            Public Property Description() As String
                Get
                    Return mDescription
                End Get
                Set(ByVal Value As String)
                    If mDescription = Value Then Exit Property
                    mDescription = Value
                End Set
            End Property

            Public Property WorkStatus() As String
                Get
                    Return mWorkStatus
                End Get
                Set(ByVal Value As String)
                    If mWorkStatus = Value Then Exit Property
                    mWorkStatus = Value
                End Set
            End Property

            ''' <summary>
            ''' The date bounds are nullable so either end of a range can be left open. Equals on
            ''' two empty nullable values returns True, so setting Nothing again assigns nothing.
            ''' </summary>
            Public Property FromJobDate() As DateTime?
                Get
                    Return mFromJobDate
                End Get
                Set(ByVal Value As DateTime?)
                    If mFromJobDate.Equals(Value) Then Exit Property
                    mFromJobDate = Value
                End Set
            End Property

            Public Property ToJobDate() As DateTime?
                Get
                    Return mToJobDate
                End Get
                Set(ByVal Value As DateTime?)
                    If mToJobDate.Equals(Value) Then Exit Property
                    mToJobDate = Value
                End Set
            End Property

            Public Property FromStartDate() As DateTime?
                Get
                    Return mFromStartDate
                End Get
                Set(ByVal Value As DateTime?)
                    If mFromStartDate.Equals(Value) Then Exit Property
                    mFromStartDate = Value
                End Set
            End Property

            Public Property ToStartDate() As DateTime?
                Get
                    Return mToStartDate
                End Get
                Set(ByVal Value As DateTime?)
                    If mToStartDate.Equals(Value) Then Exit Property
                    mToStartDate = Value
                End Set
            End Property

            Public Property FromExpectedEndDate() As DateTime?
                Get
                    Return mFromExpectedEndDate
                End Get
                Set(ByVal Value As DateTime?)
                    If mFromExpectedEndDate.Equals(Value) Then Exit Property
                    mFromExpectedEndDate = Value
                End Set
            End Property

            Public Property ToExpectedEndDate() As DateTime?
                Get
                    Return mToExpectedEndDate
                End Get
                Set(ByVal Value As DateTime?)
                    If mToExpectedEndDate.Equals(Value) Then Exit Property
                    mToExpectedEndDate = Value
                End Set
            End Property

            Public Property Address() As String
                Get
                    Return mAddress
                End Get
                Set(ByVal Value As String)
                    If mAddress = Value Then Exit Property
                    mAddress = Value
                End Set
            End Property

            Public Property JobCaptain() As String
                Get
                    Return mJobCaptain
                End Get
                Set(ByVal Value As String)
                    If mJobCaptain = Value Then Exit Property
                    mJobCaptain = Value
                End Set
            End Property

            Public Property SubCaptain() As String
                Get
                    Return mSubCaptain
                End Get
                Set(ByVal Value As String)
                    If mSubCaptain = Value Then Exit Property
                    mSubCaptain = Value
                End Set
            End Property

#End Region

#Region " Declarations "

            ''' <summary>
            ''' None of these fields is initialised: the strings start as Nothing and the dates
            ''' start with no value.
            ''' </summary>
            Private mClientName As String
            Private mJobNumber As String
            Private mJobType As String
            Private mJobName As String
            Private mDescription As String
            Private mWorkStatus As String
            Private mFromJobDate As DateTime?
            Private mToJobDate As DateTime?
            Private mFromStartDate As DateTime?
            Private mToStartDate As DateTime?
            Private mFromExpectedEndDate As DateTime?
            Private mToExpectedEndDate As DateTime?
            Private mAddress As String
            Private mJobCaptain As String
            Private mSubCaptain As String

#End Region

            ''' <summary>
            ''' Public parameterless constructor, so a caller can start from an empty criteria and
            ''' set only the filters it needs.
            ''' </summary>
            Public Sub New()
            End Sub

        End Class

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Called by the DataPortal with the Criteria that was given to GetList; the portal matches
        ''' this handler by its Criteria parameter type.
        ''' </summary>
        Protected Sub DataPortal_Fetch(ByVal crit As Criteria)


            ' Events are suppressed and the read-only lock is lifted so that Add can fill the list
            ' without notifying bound controls for each row. Both settings are restored once
            ' loading ends.
            RaiseListChangedEvents = False
            IsReadOnly = False

            ' The connection string is looked up by name in the application configuration. The
            ' nested Using blocks dispose the reader, the command and the connection in reverse
            ' order.
            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)
                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand

                    cm.CommandText = "dbo.spJobGetList"
                    cm.CommandType = CommandType.StoredProcedure
                    ' Each criteria property is passed exactly as it stands, and AddWithValue
                    ' infers each SQL parameter type from the runtime value.
                    cm.Parameters.AddWithValue("@ClientName", crit.ClientName)
                    cm.Parameters.AddWithValue("@JobNumber", crit.JobNumber)
                    cm.Parameters.AddWithValue("@JobType", crit.JobType)
                    cm.Parameters.AddWithValue("@JobName", crit.JobName)
                    cm.Parameters.AddWithValue("@Description", crit.Description)
                    cm.Parameters.AddWithValue("@WorkStatus", crit.WorkStatus)
                    cm.Parameters.AddWithValue("@FromJobDate", crit.FromJobDate)
                    cm.Parameters.AddWithValue("@ToJobDate", crit.ToJobDate)
                    cm.Parameters.AddWithValue("@FromStartDate", crit.FromStartDate)
                    cm.Parameters.AddWithValue("@ToStartDate", crit.ToStartDate)
                    cm.Parameters.AddWithValue("@FromExpectedEndDate", crit.FromExpectedEndDate)
                    cm.Parameters.AddWithValue("@ToExpectedEndDate", crit.ToExpectedEndDate)
                    cm.Parameters.AddWithValue("@Address", crit.Address)
                    cm.Parameters.AddWithValue("@JobCaptain", crit.JobCaptain)
                    cm.Parameters.AddWithValue("@SubCaptain", crit.SubCaptain)
                    
                    ' SafeDataReader wraps the raw reader so that null column values come back as
                    ' defaults, such as an empty string or zero, instead of throwing.
                    Using dr As New SafeDataReader(cm.ExecuteReader)

                        Do While dr.Read()

                            ' One JobInfo is built from each row before the next Read moves the
                            ' reader, and the rows keep the order in which the procedure returns
                            ' them.
                            Me.Add(JobInfo.GetJobInfo(dr))

                        Loop

                    End Using

                End Using

                ' The connection is closed here after the reader and command are disposed; the
                ' enclosing Using disposes it again on exit.
                cn.Close()

            End Using

            ' The list is relocked before events are turned back on, so callers only ever see a
            ' finished, read-only list.
            IsReadOnly = True
            RaiseListChangedEvents = True

        End Sub

#End Region

    End Class
    

End Namespace
