Namespace Preview.Lookup

    ''' <summary>
    ''' Read-only snapshot of one job row with its client, site address, billing and estimate
    ''' details, filled from the rows of spLkUpJobList.
    ''' </summary>
    <Serializable()> _
Public Class JobInfo
        Inherits Csla.ReadOnlyBase(Of JobInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Every field is set during construction, first to a default and then from one row of
        ''' spLkUpJobList, and nothing assigns it afterwards; the getters only return it after the
        ''' CSLA read check.
        ''' </summary>
        Private mJobNumber As String
        Private mJobDate As DateTime
        Private mDescription As String
        Private mFileNumber As String
        Private mWorkStatus As String
        Private mClosed As Boolean
        ''' <summary>
        ''' NewTimesheets, like Closed, goes through GetBoolean, so its column must be a bit and a
        ''' NULL reads as False.
        ''' </summary>
        Private mNewTimesheets As Boolean
        Private mBillingType As String
        Private mStartDate As DateTime
        Private mExpectedEndDate As DateTime
        Private mEndDate As DateTime
        Private mClientCode As String
        Private mClientName As String
        ''' <summary>
        ''' Each of the three Integer number fields is read next to its text column (InstrPerson,
        ''' BillingContact, BillingAddress); a row with both columns NULL reads as 0 and an empty
        ''' string.
        ''' </summary>
        Private mInstrPersonNo As Integer
        Private mInstrPerson As String
        Private mBillingContactNo As Integer
        Private mBillingContact As String
        Private mBillingAddrNo As Integer
        Private mBillingAddress As String
        Private mDP As String
        Private mClientReference As String
        ''' <summary>
        ''' mCBCode is filled from the DefCBCode column, while mCBDesc comes from CBDesc in the same
        ''' row.
        ''' </summary>
        Private mCBCode As String
        Private mCBDesc As String
        Private mStreetNumber As String
        Private mLot As String
        Private mStreetName As String
        Private mLocality As String
        Private mStateId As String
        Private mPostCode As String
        Private mCountryId As String
        Private mLoadingDiscount As Decimal
        Private mReferring As String
        Private mLocalGovernment As String
        Private mParish As String
        Private mCounty As String
        Private mSpecialDetails As String
        ''' <summary>
        ''' The captain and the sub-captain each come as three separate columns; this class neither
        ''' joins nor splits them.
        ''' </summary>
        Private mJobCaptain As String
        Private mJobCaptainFirstName As String
        Private mJobCaptainSurname As String
        Private mSubCaptain As String
        Private mSubCaptainFirstName As String
        Private mSubCaptainSurname As String
        Private mEstHours As Decimal
        Private mEstCost As Decimal
        Private mCapitalValue As Decimal
        Private mUnits As Integer
        Private mExTaxQuote As Decimal
        ''' <summary>
        ''' Fetch never assigns mIncTaxQuote, so it keeps the 0 it gets in the constructor.
        ''' </summary>
        Private mIncTaxQuote As Decimal
        Private mGLAccount As String
        Private mQuoteTaxType As String
        Private mChargeOverrideType As String
        Private mOverrideSchedule As String
        ''' <summary>
        ''' mUseCBCode and mDefaultWorktType, like the four dates, are left out of the default
        ''' blocks in both constructors; Fetch assigns them, and in the parameterless constructor
        ''' they stay False, Nothing and DateTime.MinValue.
        ''' </summary>
        Private mUseCBCode As Boolean
        Private mDefaultWorktType As String

        Public ReadOnly Property JobNumber() As String
            Get
                ' CanReadProperty(True) checks CSLA authorization rules for the property and
                ' throws when reading is denied. This overload finds the property name from the
                ' calling getter, so the call must stay directly inside it.
                CanReadProperty(True)
                Return mJobNumber
            End Get
        End Property

        ''' <summary>
        ''' When the column is NULL, SafeDataReader gives DateTime.MinValue here and in the other
        ''' date properties. Callers should read MinValue as "no date".
        ''' </summary>
        Public ReadOnly Property JobDate() As DateTime
            Get
                CanReadProperty(True)
                Return mJobDate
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

        ''' <summary>
        ''' WorkStatus is text as the procedure returns it; Closed is a separate bit column, and
        ''' this class does not derive one from the other.
        ''' </summary>
        Public ReadOnly Property WorkStatus() As String
            Get
                CanReadProperty(True)
                Return mWorkStatus
            End Get
        End Property

        ''' <summary>
        ''' A NULL Closed column reads as False.
        ''' </summary>
        Public ReadOnly Property Closed() As Boolean
            Get
                CanReadProperty(True)
                Return mClosed
            End Get
        End Property

        Public ReadOnly Property NewTimesheets() As Boolean
            Get
                CanReadProperty(True)
                Return mNewTimesheets
            End Get
        End Property

        Public ReadOnly Property BillingType() As String
            Get
                CanReadProperty(True)
                Return mBillingType
            End Get
        End Property

        ''' <summary>
        ''' Comparing with DateTime.MinValue, or with Nothing, which VB treats as the same value for
        ''' a DateTime, tells whether a start date was set.
        ''' </summary>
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
        ''' Empty when ClientFullName is NULL, even if ClientCode is set, since the two columns are
        ''' read independently.
        ''' </summary>
        Public ReadOnly Property ClientName() As String
            Get
                CanReadProperty(True)
                Return mClientName
            End Get
        End Property

        ''' <summary>
        ''' The Integer numbers read 0 when their column is NULL.
        ''' </summary>
        Public ReadOnly Property InstrPersonNo() As Integer
            Get
                CanReadProperty(True)
                Return mInstrPersonNo
            End Get
        End Property

        Public ReadOnly Property InstrPerson() As String
            Get
                CanReadProperty(True)
                Return mInstrPerson
            End Get
        End Property

        Public ReadOnly Property BillingContactNo() As Integer
            Get
                CanReadProperty(True)
                Return mBillingContactNo
            End Get
        End Property

        Public ReadOnly Property BillingContact() As String
            Get
                CanReadProperty(True)
                Return mBillingContact
            End Get
        End Property

        Public ReadOnly Property BillingAddrNo() As Integer
            Get
                CanReadProperty(True)
                Return mBillingAddrNo
            End Get
        End Property

        ''' <summary>
        ''' BillingAddress arrives as a single text column alongside its number BillingAddrNo.
        ''' </summary>
        Public ReadOnly Property BillingAddress() As String
            Get
                CanReadProperty(True)
                Return mBillingAddress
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

        Public ReadOnly Property CBDesc() As String
            Get
                CanReadProperty(True)
                Return mCBDesc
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
        ''' Comes from the strJobState column, so a NULL state reads as an empty string.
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
        ''' Comes from the Country column; NULL reads as an empty string.
        ''' </summary>
        Public ReadOnly Property CountryId() As String
            Get
                CanReadProperty(True)
                Return mCountryId
            End Get
        End Property

        ''' <summary>
        ''' Holds 0 when LoadingDiscount is NULL, because the reader returns Nothing and
        ''' CDec(Nothing) is 0.
        ''' </summary>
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

        Public ReadOnly Property SpecialDetails() As String
            Get
                CanReadProperty(True)
                Return mSpecialDetails
            End Get
        End Property

        ''' <summary>
        ''' Returned as the JobCaptain column holds it; the first name and surname properties below
        ''' come from their own columns.
        ''' </summary>
        Public ReadOnly Property JobCaptain() As String
            Get
                CanReadProperty(True)
                Return mJobCaptain
            End Get
        End Property

        Public ReadOnly Property JobCaptainFirstName() As String
            Get
                CanReadProperty(True)
                Return mJobCaptainFirstName
            End Get
        End Property

        Public ReadOnly Property JobCaptainSurname() As String
            Get
                CanReadProperty(True)
                Return mJobCaptainSurname
            End Get
        End Property

        Public ReadOnly Property SubCaptain() As String
            Get
                CanReadProperty(True)
                Return mSubCaptain
            End Get
        End Property

        Public ReadOnly Property SubCaptainFirstName() As String
            Get
                CanReadProperty(True)
                Return mSubCaptainFirstName
            End Get
        End Property

        Public ReadOnly Property SubCaptainSurname() As String
            Get
                CanReadProperty(True)
                Return mSubCaptainSurname
            End Get
        End Property

        ''' <summary>
        ''' EstHours is converted with CDec from whatever numeric type the column has, while EstCost
        ''' and CapitalValue below need a decimal or money column.
        ''' </summary>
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

        Public ReadOnly Property CapitalValue() As Decimal
            Get
                CanReadProperty(True)
                Return mCapitalValue
            End Get
        End Property

        ''' <summary>
        ''' Units is rounded to a whole number on read. A fractional value never survives.
        ''' </summary>
        Public ReadOnly Property Units() As Integer
            Get
                CanReadProperty(True)
                Return mUnits
            End Get
        End Property

        ''' <summary>
        ''' Filled from the QoutedAmnt column with GetDecimal, so that column must be decimal or
        ''' money.
        ''' </summary>
        Public ReadOnly Property ExTaxQuote() As Decimal
            Get
                CanReadProperty(True)
                Return mExTaxQuote
            End Get
        End Property

        ''' <summary>
        ''' Never read from the row; every JobInfo built here returns 0 for IncTaxQuote.
        ''' </summary>
        Public ReadOnly Property IncTaxQuote() As Decimal
            Get
                CanReadProperty(True)
                Return mIncTaxQuote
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

        Public ReadOnly Property ChargeOverrideType() As String
            Get
                CanReadProperty(True)
                Return mChargeOverrideType
            End Get
        End Property

        Public ReadOnly Property OverrideSchedule() As String
            Get
                CanReadProperty(True)
                Return mOverrideSchedule
            End Get
        End Property

        ''' <summary>
        ''' Whether timesheet lines of this job carry a charge code.
        ''' </summary>
        Public ReadOnly Property UseCBCode() As Boolean
            Get
                CanReadProperty(True)
                Return mUseCBCode
            End Get
        End Property

        ''' <summary>
        ''' The work type a new timesheet line of this job starts with.
        ''' </summary>
        Public ReadOnly Property DefaultWorktType() As String
            Get
                CanReadProperty(True)
                Return mDefaultWorktType
            End Get
        End Property


        ''' <summary>
        ''' CSLA bases Equals and GetHashCode on the job number, so two rows with the same number
        ''' compare equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object

            ' An empty job number from a NULL column is still a valid id, so all such rows compare
            ' equal and share one hash code; for example two rows both reading A100 also count as
            ' one in a hash set.
            Return mJobNumber

        End Function

        ''' <summary>
        ''' Combo boxes and lists show the job number, not the description.
        ''' </summary>
        Public Overrides Function ToString() As String

            ' A NULL JobNumber column reads as an empty string, so such a row shows as blank
            ' rather than throwing.
            Return mJobNumber

        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Friend, so only code in this assembly can call it. The reader must already be positioned
        ''' on a row; the new instance is built from that row and the reader is not moved.
        ''' </summary>
        Friend Shared Function GetJobInfo(ByVal dr As Csla.Data.SafeDataReader) As JobInfo

            ' Construction and reading happen in one call, so the caller never holds an instance
            ' that has defaults but no row data.
            Return New JobInfo(dr)

        End Function

        ''' <summary>
        ''' Only here to force use of GetJobInfo. The defaults match the reader constructor.
        ''' </summary>
        Private Sub New()
            ' require use of factory methods

            mJobNumber = String.Empty
            mDescription = String.Empty
            mFileNumber = String.Empty
            mWorkStatus = String.Empty
            mClosed = False
            mNewTimesheets = False
            mBillingType = String.Empty
            mClientCode = String.Empty
            mClientName = String.Empty
            mInstrPersonNo = 0
            mInstrPerson = String.Empty
            mBillingContactNo = 0
            mBillingContact = String.Empty
            mBillingAddrNo = 0
            mBillingAddress = String.Empty
            mDP = String.Empty
            mClientReference = String.Empty
            mCBCode = String.Empty
            mCBDesc = String.Empty
            mStreetNumber = String.Empty
            mLot = String.Empty
            mStreetName = String.Empty
            mLocality = String.Empty
            mStateId = String.Empty
            mPostCode = String.Empty
            mCountryId = String.Empty
            ' Assigning Nothing to a Decimal sets it to 0, not to a null value. The same holds for
            ' the other Decimal fields below.
            mLoadingDiscount = Nothing
            mReferring = String.Empty
            mLocalGovernment = String.Empty
            mParish = String.Empty
            mCounty = String.Empty
            mSpecialDetails = String.Empty
            mJobCaptain = String.Empty
            mJobCaptainFirstName = String.Empty
            mJobCaptainSurname = String.Empty
            mSubCaptain = String.Empty
            mSubCaptainFirstName = String.Empty
            mSubCaptainSurname = String.Empty
            mEstHours = Nothing
            mEstCost = Nothing
            mCapitalValue = Nothing
            ' Assigned 0 directly; for an Integer this is the same as the Nothing used for the
            ' Decimal fields.
            mUnits = 0
            mExTaxQuote = Nothing
            mIncTaxQuote = Nothing
            mGLAccount = String.Empty
            mQuoteTaxType = String.Empty
            mChargeOverrideType = String.Empty
            mOverrideSchedule = String.Empty
        End Sub

        ''' <summary>
        ''' Every field gets a defined value first: empty strings, 0 and False. Any field that Fetch
        ''' does not assign keeps that value rather than Nothing.
        ''' </summary>
        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)

            ' This default block repeats the one in the parameterless constructor; a new field
            ' needs a default in both and a read in Fetch to behave the same way in each path.
            mJobNumber = String.Empty
            mDescription = String.Empty
            mFileNumber = String.Empty
            mWorkStatus = String.Empty
            mClosed = False
            mNewTimesheets = False
            mBillingType = String.Empty
            mClientCode = String.Empty
            mClientName = String.Empty
            mInstrPersonNo = 0
            mInstrPerson = String.Empty
            mBillingContactNo = 0
            mBillingContact = String.Empty
            mBillingAddrNo = 0
            mBillingAddress = String.Empty
            mDP = String.Empty
            mClientReference = String.Empty
            mCBCode = String.Empty
            mCBDesc = String.Empty
            mStreetNumber = String.Empty
            mLot = String.Empty
            mStreetName = String.Empty
            mLocality = String.Empty
            mStateId = String.Empty
            mPostCode = String.Empty
            mCountryId = String.Empty
            mLoadingDiscount = Nothing
            mReferring = String.Empty
            mLocalGovernment = String.Empty
            mParish = String.Empty
            mCounty = String.Empty
            mSpecialDetails = String.Empty
            mJobCaptain = String.Empty
            mJobCaptainFirstName = String.Empty
            mJobCaptainSurname = String.Empty
            mSubCaptain = String.Empty
            mSubCaptainFirstName = String.Empty
            mSubCaptainSurname = String.Empty
            mEstHours = Nothing
            mEstCost = Nothing
            mCapitalValue = Nothing
            mUnits = 0
            mExTaxQuote = Nothing
            mIncTaxQuote = Nothing
            mGLAccount = String.Empty
            mQuoteTaxType = String.Empty
            mChargeOverrideType = String.Empty
            mOverrideSchedule = String.Empty
            ' Fetch runs last, so reader values overwrite the defaults above.
            Fetch(dr)

        End Sub

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Column names must match the result set of spLkUpJobList. A missing column makes the
        ''' reader's ordinal lookup throw IndexOutOfRangeException. Strings read as empty when NULL.
        ''' </summary>
        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
            ' Reads the reader's current row only; it neither calls Read nor closes the reader, so
            ' the caller keeps control of both.
            mJobNumber = dr.GetString("JobNumber")
            ' GetDateTime needs a SQL date or datetime column; a character column holding a date
            ' string throws InvalidCastException. A NULL still gives DateTime.MinValue, as in the
            ' other three date reads.
            mJobDate = dr.GetDateTime("JobDate")
            mDescription = dr.GetString("Description")
            mFileNumber = dr.GetString("FileNumber")
            mWorkStatus = dr.GetString("WorkStatus")
            ' GetBoolean needs a bit column; an int column holding 0 or 1 throws
            ' InvalidCastException instead of converting.
            mClosed = dr.GetBoolean("Closed")
            mNewTimesheets = dr.GetBoolean("NewTimesheets")
            mBillingType = dr.GetString("BillingType")
            mStartDate = dr.GetDateTime("StartDate")
            mExpectedEndDate = dr.GetDateTime("ExpectedEndDate")
            mEndDate = dr.GetDateTime("EndDate")
            mClientCode = dr.GetString("ClientCode")
            ' The property name differs from the column: ClientName comes from ClientFullName.
            mClientName = dr.GetString("ClientFullName")
            ' GetInt32 does not convert, so a smallint, bigint or decimal column throws
            ' InvalidCastException here; for example a smallint 5 fails, while Units below, read
            ' through GetValue and CInt, would give 5.
            mInstrPersonNo = dr.GetInt32("InstrPersonNo")
            mInstrPerson = dr.GetString("InstrPerson")
            mBillingContactNo = dr.GetInt32("BillingContactNo")
            mBillingContact = dr.GetString("BillingContact")
            mBillingAddrNo = dr.GetInt32("BillingAddrNo")
            mBillingAddress = dr.GetString("BillingAddress")
            mDP = dr.GetString("DP")
            mClientReference = dr.GetString("ClientReference")
            ' CBCode is read from the DefCBCode column.
            mCBCode = dr.GetString("DefCBCode")
            mCBDesc = dr.GetString("CBDesc")
            ' The site address parts StreetNumber, Lot, StreetName and Locality stay separate;
            ' nothing here joins them into one line.
            mStreetNumber = dr.GetString("StreetNumber")
            mLot = dr.GetString("Lot")
            mStreetName = dr.GetString("StreetName")
            mLocality = dr.GetString("Locality")
            ' strJobState and Country feed StateId and CountryId, so renaming either column in the
            ' procedure breaks the whole read.
            mStateId = dr.GetString("strJobState")
            mPostCode = dr.GetString("PostCode")
            mCountryId = dr.GetString("Country")
            ' GetValue with CDec takes any numeric column type CDec converts, for example a float
            ' 2.5 becomes 2.5D. A NULL gives Nothing, which CDec turns into 0.
            mLoadingDiscount = CDec(dr.GetValue("LoadingDiscount"))
            ' Referring, LocalGovernment, Parish, County and SpecialDetails are plain text
            ' columns; NULL gives an empty string.
            mReferring = dr.GetString("Referring")
            mLocalGovernment = dr.GetString("LocalGovernment")
            mParish = dr.GetString("Parish")
            mCounty = dr.GetString("County")
            mSpecialDetails = dr.GetString("SpecialDetails")
            ' The six captain columns are read one by one with GetString, so a NULL first name or
            ' surname gives an empty string while the others keep their text.
            mJobCaptain = dr.GetString("JobCaptain")
            mJobCaptainFirstName = dr.GetString("JobCaptainFirstName")
            mJobCaptainSurname = dr.GetString("JobCaptainSurname")
            mSubCaptain = dr.GetString("SubCaptain")
            mSubCaptainFirstName = dr.GetString("SubCaptainFirstName")
            mSubCaptainSurname = dr.GetString("SubCaptainSurname")
            ' EstHours follows the same GetValue and CDec route as LoadingDiscount: an int 8
            ' becomes 8D and a NULL becomes 0.
            mEstHours = CDec(dr.GetValue("EstHours"))
            ' GetDecimal needs a SQL decimal or money column here. Any other type throws
            ' InvalidCastException.
            mEstCost = dr.GetDecimal("EstCost")
            ' Same column-type rule as EstCost: only decimal or money columns read without an
            ' exception.
            mCapitalValue = dr.GetDecimal("CapitalValue")
            ' CInt rounds half to even: 2.5 gives 2, 3.5 gives 4. A NULL gives Nothing, which CInt
            ' turns into 0.
            mUnits = CInt(dr.GetValue("Units"))
            ' QoutedAmnt is the column's own spelling and must stay so, as in Job.JobInfo; its
            ' value becomes ExTaxQuote.
            mExTaxQuote = dr.GetDecimal("QoutedAmnt")
            ' GLAccount and QuoteTaxType are kept as the text the procedure returns; no tax is
            ' worked out from QuoteTaxType here.
            mGLAccount = dr.GetString("GLAccount")
            mQuoteTaxType = dr.GetString("QuoteTaxType")
            ' ChargeOverrideType is plain text with NULL as an empty string; nothing here checks
            ' it against OverrideSchedule.
            mChargeOverrideType = dr.GetString("ChargeOverrideType")
            ' The column is OverridesSchedule while the property is OverrideSchedule.
            mOverrideSchedule = dr.GetString("OverridesSchedule")
            ' GetBoolean again: the column must be a bit, and NULL reads False.
            mUseCBCode = dr.GetBoolean("UseCBCode")
            ' The DefaultWorkType column fills mDefaultWorktType; the property keeps the spelling
            ' DefaultWorktType, so callers have to use that name.
            mDefaultWorktType = dr.GetString("DefaultWorkType")
        End Sub

#End Region

    End Class

End Namespace
