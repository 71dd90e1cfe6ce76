Imports System.Data.SqlClient
Imports System.Configuration
Imports Csla
Imports Csla.Data

Namespace Preview.Job

    ''' <summary>
    ''' Read-only view of one job for display. It uses the same dbo.spJobGet as JobEntry, with
    ''' plain dates and the task and tax fields the web front shows. Instances come only from
    ''' GetJobInfo.
    ''' </summary>
    <Serializable()> _
    Public Class JobInfo
        Inherits ReadOnlyBase(Of JobInfo)

#Region " Business Methods "

        ''' <summary>
        ''' These fields are filled once, in DataPortal_Fetch, from the first row dbo.spJobGet
        ''' returns, and nothing assigns them afterwards, so an instance never changes after the
        ''' fetch. When the procedure returns no row they keep their type defaults: Nothing for
        ''' every String, 0 for the numbers and DateTime.MinValue for the dates.
        ''' </summary>
        Private mJobNumber As String
        Private mJobType As String
        Private mJobName As String
        Private mDescription As String
        Private mFileNumber As String
        Private mBillingType As String
        Private mWorkStatus As String
        ''' <summary>
        ''' Plain DateTime cannot hold a NULL, so a NULL column and the case where no row was found
        ''' both end up as DateTime.MinValue here and cannot be told apart.
        ''' </summary>
        Private mJobDate As DateTime
        Private mStartDate As DateTime
        Private mExpectedEndDate As DateTime
        Private mEndDate As DateTime
        Private mClientCode As String
        Private mClientInfo As String
        Private mInstrPerson As String
        Private mBillingContact As String
        Private mDP As String
        Private mClientReference As String
        Private mCBCode As String
        Private mStreetNumber As String
        Private mLot As String
        Private mStreetName As String
        Private mLocality As String
        Private mStateId As String
        Private mPostCode As String
        Private mCountryId As String
        ''' <summary>
        ''' Filled through GetDecimal, so the LoadingDiscount column must come back as a SQL decimal
        ''' or money type.
        ''' </summary>
        Private mLoadingDiscount As Decimal
        Private mReferring As String
        Private mLocalGovernment As String
        Private mParish As String
        Private mCounty As String
        Private mFullCaptainName As String
        Private mFullSubCaptainName As String
        Private mSpecialDetails As String
        Private mEstHours As Decimal
        Private mEstCost As Decimal
        Private mExTaxQuote As Decimal
        Private mIncTaxQuote As Decimal
        ''' <summary>
        ''' EstCost, ExTaxQuote and CapitalValue are read the same way as LoadingDiscount; EstHours
        ''' is the only Decimal field converted with CDec.
        ''' </summary>
        Private mCapitalValue As Decimal
        Private mUnits As Integer
        Private mGLAccount As String
        Private mQuoteTaxType As String
        Private mTaskRequired As Integer

        ''' <summary>
        ''' Every getter in this class first calls CanReadProperty(True), which applies the CSLA
        ''' read rules for the property and throws a security exception when they deny access; the
        ''' field is returned only after that check passes.
        ''' </summary>
        Public ReadOnly Property JobNumber() As String
            Get
                CanReadProperty(True)
                Return mJobNumber
            End Get
        End Property

        Public ReadOnly Property JobType() As String
            Get
                CanReadProperty(True)
                Return mJobType
            End Get
        End Property

        Public ReadOnly Property JobName() As String
            Get
                CanReadProperty(True)
                Return mJobName
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                CanReadProperty(True)
                Return mDescription
            End Get
        End Property

        Public ReadOnly Property FileNumber() As String
            Get
                CanReadProperty(True)
                Return mFileNumber
            End Get
        End Property

        Public ReadOnly Property BillingType() As String
            Get
                CanReadProperty(True)
                Return mBillingType
            End Get
        End Property

        Public ReadOnly Property WorkStatus() As String
            Get
                CanReadProperty(True)
                Return mWorkStatus
            End Get
        End Property

        ''' <summary>
        ''' A NULL date reads as DateTime.MinValue, which the web front shows as no date.
        ''' </summary>
        Public ReadOnly Property JobDate() As DateTime
            Get
                CanReadProperty(True)
                Return mJobDate
            End Get
        End Property

        Public ReadOnly Property StartDate() As DateTime
            Get
                CanReadProperty(True)
                Return mStartDate
            End Get
        End Property

        Public ReadOnly Property ExpectedEndDate() As DateTime
            Get
                CanReadProperty(True)
                Return mExpectedEndDate
            End Get
        End Property

        Public ReadOnly Property EndDate() As DateTime
            Get
                CanReadProperty(True)
                Return mEndDate
            End Get
        End Property

        Public ReadOnly Property ClientCode() As String
            Get
                CanReadProperty(True)
                Return mClientCode
            End Get
        End Property

        ''' <summary>
        ''' The client's name as the procedure gives it.
        ''' </summary>
        Public ReadOnly Property ClientInfo() As String
            Get
                CanReadProperty(True)
                Return mClientInfo
            End Get
        End Property

        Public ReadOnly Property InstrPerson() As String
            Get
                CanReadProperty(True)
                Return mInstrPerson
            End Get
        End Property

        Public ReadOnly Property BillingContact() As String
            Get
                CanReadProperty(True)
                Return mBillingContact
            End Get
        End Property

        Public ReadOnly Property DP() As String
            Get
                CanReadProperty(True)
                Return mDP
            End Get
        End Property

        Public ReadOnly Property ClientReference() As String
            Get
                CanReadProperty(True)
                Return mClientReference
            End Get
        End Property

        Public ReadOnly Property CBCode() As String
            Get
                CanReadProperty(True)
                Return mCBCode
            End Get
        End Property

        Public ReadOnly Property StreetNumber() As String
            Get
                CanReadProperty(True)
                Return mStreetNumber
            End Get
        End Property

        Public ReadOnly Property Lot() As String
            Get
                CanReadProperty(True)
                Return mLot
            End Get
        End Property

        Public ReadOnly Property StreetName() As String
            Get
                CanReadProperty(True)
                Return mStreetName
            End Get
        End Property

        Public ReadOnly Property Locality() As String
            Get
                CanReadProperty(True)
                Return mLocality
            End Get
        End Property

        ''' <summary>
        ''' From the job's strJobState column.
        ''' </summary>
        Public ReadOnly Property StateId() As String
            Get
                CanReadProperty(True)
                Return mStateId
            End Get
        End Property

        Public ReadOnly Property PostCode() As String
            Get
                CanReadProperty(True)
                Return mPostCode
            End Get
        End Property

        ''' <summary>
        ''' From the job's Country column.
        ''' </summary>
        Public ReadOnly Property CountryId() As String
            Get
                CanReadProperty(True)
                Return mCountryId
            End Get
        End Property

        Public ReadOnly Property LoadingDiscount() As Decimal
            Get
                CanReadProperty(True)
                Return mLoadingDiscount
            End Get
        End Property

        Public ReadOnly Property Referring() As String
            Get
                CanReadProperty(True)
                Return mReferring
            End Get
        End Property

        Public ReadOnly Property LocalGovernment() As String
            Get
                CanReadProperty(True)
                Return mLocalGovernment
            End Get
        End Property

        Public ReadOnly Property Parish() As String
            Get
                CanReadProperty(True)
                Return mParish
            End Get
        End Property

        Public ReadOnly Property County() As String
            Get
                CanReadProperty(True)
                Return mCounty
            End Get
        End Property

        Public ReadOnly Property FullCaptainName() As String
            Get
                CanReadProperty(True)
                Return mFullCaptainName
            End Get
        End Property

        Public ReadOnly Property FullSubCaptainName() As String
            Get
                CanReadProperty(True)
                Return mFullSubCaptainName
            End Get
        End Property

        Public ReadOnly Property SpecialDetails() As String
            Get
                CanReadProperty(True)
                Return mSpecialDetails
            End Get
        End Property

        Public ReadOnly Property EstHours() As Decimal
            Get
                CanReadProperty(True)
                Return mEstHours
            End Get
        End Property

        Public ReadOnly Property EstCost() As Decimal
            Get
                CanReadProperty(True)
                Return mEstCost
            End Get
        End Property

        ''' <summary>
        ''' The quoted amount (QoutedAmnt), which is kept before tax.
        ''' </summary>
        Public ReadOnly Property ExTaxQuote() As Decimal
            Get
                CanReadProperty(True)
                Return mExTaxQuote
            End Get
        End Property

        ''' <summary>
        ''' No column holds the quote with tax, so this stays 0, as in Lookup.JobInfo.
        ''' </summary>
        Public ReadOnly Property IncTaxQuote() As Decimal
            Get
                CanReadProperty(True)
                Return mIncTaxQuote
            End Get
        End Property

        Public ReadOnly Property CapitalValue() As Decimal
            Get
                CanReadProperty(True)
                Return mCapitalValue
            End Get
        End Property

        ''' <summary>
        ''' Units comes straight from GetInt32 with no conversion, so the column has to be a SQL
        ''' int; Lookup.JobInfo instead rounds with CInt.
        ''' </summary>
        Public ReadOnly Property Units() As Integer
            Get
                CanReadProperty(True)
                Return mUnits
            End Get
        End Property

        Public ReadOnly Property GLAccount() As String
            Get
                CanReadProperty(True)
                Return mGLAccount
            End Get
        End Property

        Public ReadOnly Property QuoteTaxType() As String
            Get
                CanReadProperty(True)
                Return mQuoteTaxType
            End Get
        End Property

        ''' <summary>
        ''' 1 when timesheet lines of this job must name one of its tasks.
        ''' </summary>
        Public ReadOnly Property TaskRequired() As Integer
            Get
                CanReadProperty(True)
                Return mTaskRequired
            End Get
        End Property

        ''' <summary>
        ''' CSLA builds Equals and GetHashCode on this value, so two instances fetched for the same
        ''' job number compare equal. After a fetch that found no row the id is Nothing.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mJobNumber
        End Function

        ''' <summary>
        ''' Returns the job number, or Nothing when the fetch found no row, so anything that
        ''' displays the object through ToString shows the number.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mJobNumber
        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Returns True for every caller; there is no role check before GetJobInfo.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' A job number the procedure does not know gives an object with empty fields.
        ''' </summary>
        Public Shared Function GetJobInfo(ByVal jobNumber As String) As JobInfo
            ' DataPortal.Fetch builds the instance through the private constructor and then runs
            ' DataPortal_Fetch with this Criteria, in process or on an application server as the
            ' CSLA data portal is configured. A database error reaches the caller wrapped in a
            ' DataPortalException.
            Return DataPortal.Fetch(Of JobInfo)(New Criteria(jobNumber))
        End Function

        ''' <summary>
        ''' Private, so code outside the class cannot create an empty JobInfo; the data portal still
        ''' reaches this constructor by reflection.
        ''' </summary>
        Private Sub New()
            ' Require use of factory methods.
        End Sub

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Marked Serializable because the data portal may carry the criteria across a process or
        ''' machine boundary along with the fetch request.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Private mJobNumber As String

            Public ReadOnly Property JobNumber() As String
                Get
                    Return mJobNumber
                End Get
            End Property

            ''' <summary>
            ''' The job number is set once here and exposed read-only, so it cannot change between
            ''' the factory call and the fetch.
            ''' </summary>
            Public Sub New(ByVal jobNumber As String)
                mJobNumber = jobNumber
            End Sub
        End Class

        ''' <summary>
        ''' Runs only through the data portal. It opens a connection for this call, executes
        ''' dbo.spJobGet for one job number and copies the first row into the fields. The nested
        ''' Using blocks dispose the reader, then the command, then the connection, also when a read
        ''' throws partway.
        ''' </summary>
        Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
            ' The SynofenWeb entry must be in the application configuration; when it is missing,
            ' ConnectionStrings returns Nothing and reading ConnectionString throws
            ' NullReferenceException before any connection is opened.
            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)
                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandType = CommandType.StoredProcedure
                    cm.CommandText = "dbo.spJobGet"
                    ' AddWithValue takes the SQL type from the .NET value, here nvarchar for a
                    ' String. A Nothing job number leaves the parameter without a value, which
                    ' SqlClient does not send, so the procedure then uses its own default for
                    ' @jobNumber or raises an error.
                    cm.Parameters.AddWithValue("@jobNumber", criteria.JobNumber)
                    ' SafeDataReader turns NULL columns into defaults (empty string, 0, False,
                    ' DateTime.MinValue) instead of throwing, and its Dispose closes the wrapped
                    ' SqlDataReader.
                    Using dr As New SafeDataReader(cm.ExecuteReader)
                        ' Only the first row is used and further rows are ignored; with no row
                        ' nothing is assigned, so the object comes back with the field defaults.
                        If dr.Read Then
                                ' Each column is looked up by name at read time, so if the
                                ' procedure drops or renames one of these columns the lookup
                                ' throws and the whole fetch fails rather than leaving one field
                                ' empty.
                                mJobNumber = dr.GetString("JobNumber")
                                mJobType = dr.GetString("JobType")
                                mJobName = dr.GetString("JobName")
                                mDescription = dr.GetString("Description")
                                mFileNumber = dr.GetString("FileNumber")
                                mBillingType = dr.GetString("BillingType")
                                mWorkStatus = dr.GetString("WorkStatus")
                                ' The name is written Jobdate; SqlDataReader first tries an exact
                                ' match and then a case-insensitive one, so a result column named
                                ' JobDate is still found.
                                mJobDate = dr.GetDateTime("Jobdate")
                                mStartDate = dr.GetDateTime("StartDate")
                                mExpectedEndDate = dr.GetDateTime("ExpectedEndDate")
                                mEndDate = dr.GetDateTime("EndDate")
                                mClientCode = dr.GetString("ClientCode")
                                mClientInfo = dr.GetString("ClientInfo")
                                mInstrPerson = dr.GetString("InstrPerson")
                                mBillingContact = dr.GetString("BillingContact")
                                mDP = dr.GetString("DP")
                                mClientReference = dr.GetString("ClientReference")
                                mCBCode = dr.GetString("CBCode")
                                mStreetNumber = dr.GetString("StreetNumber")
                                mLot = dr.GetString("Lot")
                                mStreetName = dr.GetString("StreetName")
                                mLocality = dr.GetString("Locality")
                                mStateId = dr.GetString("strJobState")
                                mPostCode = dr.GetString("PostCode")
                                mCountryId = dr.GetString("Country")
                                mLoadingDiscount = dr.GetDecimal("LoadingDiscount")
                                mReferring = dr.GetString("Referring")
                                mLocalGovernment = dr.GetString("LocalGovernment")
                                mParish = dr.GetString("Parish")
                                mCounty = dr.GetString("County")
                                mFullCaptainName = dr.GetString("FullCaptainName")
                                mFullSubCaptainName = dr.GetString("FullSubCaptainName")
                                mSpecialDetails = dr.GetString("SpecialDetails")
                                ' GetValue hands back the column as its own type and CDec converts
                                ' it, so a float or int column works here where GetDecimal would
                                ' throw; for example an int 8 becomes 8D. A NULL arrives as
                                ' Nothing and CDec turns it into 0.
                                mEstHours = CDec(dr.GetValue("EstHours"))
                                mEstCost = dr.GetDecimal("EstCost")
                                ' The column name QoutedAmnt has to match the procedure's result
                                ' set as spelled; its value becomes ExTaxQuote.
                                mExTaxQuote = dr.GetDecimal("QoutedAmnt")
                                mCapitalValue = dr.GetDecimal("CapitalValue")
                                ' GetInt32 does no conversion, so a bigint, decimal or float
                                ' column throws InvalidCastException here; a NULL gives 0.
                                mUnits = dr.GetInt32("Units")
                                mGLAccount = dr.GetString("GLAccount")
                                mQuoteTaxType = dr.GetString("QuoteTaxType")
                                ' TaskRequired stays a number, not a Boolean, so the 1 described
                                ' on the property arrives unchanged and any other value is kept as
                                ' it is.
                                mTaskRequired = dr.GetInt32("TaskRequired")
                        End If
                    End Using
                End Using
            End Using
        End Sub

#End Region

    End Class

End Namespace
