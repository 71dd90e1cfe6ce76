Imports System
Imports System.Text
Imports System.Configuration

Imports Csla
Imports Csla.Data
Imports System.Data
Imports System.Data.SqlClient

Namespace Preview.Job
    ''' <summary>
    ''' JobEntry loads one job row from dbo.spJobGet into a CSLA BusinessBase. Only a fetch is
    ''' defined here, so instances come from GetJobEntry. The class is Serializable because the
    ''' DataPortal may carry it, and its Criteria, between client and server.
    ''' </summary>
    <Serializable()> _
    Public Class JobEntry
        Inherits BusinessBase(Of JobEntry)
#Region " Business Methods "

        Private mJobNumber As String
        ''' <summary>
        ''' GetIdValue returns the field behind this property, so assigning a new JobNumber also
        ''' changes the value the base class treats as this object's identity. The setter accepts
        ''' Nothing, an empty string or a number another job already uses, because no rule checks
        ''' it.
        ''' </summary>
        Public Property JobNumber() As String
            Get
                ' With the True argument, an access denied by the authorization rules throws
                ' rather than returning False. The overload without a name works out the property
                ' name from the calling getter or setter. Each call must therefore stay directly
                ' inside its own accessor.
                CanReadProperty(True)
                ' String values cannot be altered in place, so returning the field gives a caller
                ' no way to change the job number except through the setter below.
                Return mJobNumber
            End Get
            Set(ByVal Value As String)
                ' This check comes first, so a denied write throws before the field or IsDirty is
                ' touched, and the object keeps its previous job number.
                CanWriteProperty(True)
                ' VB string comparison treats Nothing and "" as equal. Setting "" on a field that
                ' holds Nothing therefore raises no change and leaves IsDirty as it was. The same
                ' holds for every String property below.
                If mJobNumber <> Value Then
                    ' The field is set before the notification on the next line, so any handler
                    ' that reads JobNumber in response already sees the new value.
                    mJobNumber = Value
                    ' The text passed here must spell the property name exactly. Bindings match
                    ' change notifications by that name, so a misspelt literal would leave a bound
                    ' control showing the old value.
                    PropertyHasChanged("JobNumber")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Because Jobdate is a SmartDate, it can hold an empty value as well as a real date, which
        ''' a plain Date field could not.
        ''' </summary>
        Private mJobdate As SmartDate
        Public Property Jobdate() As SmartDate
            Get
                ' Like every getter in this class, this one throws on a denied read instead of
                ' returning a default. A screen that binds to all the properties therefore needs
                ' read access to each one.
                CanReadProperty(True)
                Return mJobdate
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                ' SmartDate provides its own inequality operator, so an empty date compared with
                ' an empty date counts as no change.
                If mJobdate <> Value Then
                    mJobdate = Value
                    PropertyHasChanged("Jobdate")
                End If
            End Set
        End Property

        Private mDescription As String
        Public Property Description() As String
            Get
                CanReadProperty(True)
                Return mDescription
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mDescription <> Value Then
                    mDescription = Value
                    PropertyHasChanged("Description")
                End If
            End Set
        End Property

        ''' <summary>
        ''' FileNumber is held as text, so leading zeros survive. "007" and "7" count as different
        ''' values when the setter compares them, and changing one to the other marks the object
        ''' dirty.
        ''' </summary>
        Private mFileNumber As String
        Public Property FileNumber() As String
            Get
                CanReadProperty(True)
                Return mFileNumber
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mFileNumber <> Value Then
                    mFileNumber = Value
                    PropertyHasChanged("FileNumber")
                End If
            End Set
        End Property

        ''' <summary>
        ''' StreetNumber is text, so values such as "12A" or "3-5" fit as they are. Nothing in this
        ''' class parses it as a number or checks its form.
        ''' </summary>
        Private mStreetNumber As String
        Public Property StreetNumber() As String
            Get
                CanReadProperty(True)
                Return mStreetNumber
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mStreetNumber <> Value Then
                    mStreetNumber = Value
                    PropertyHasChanged("StreetNumber")
                End If
            End Set
        End Property

        Private mStreetName As String
        Public Property StreetName() As String
            Get
                CanReadProperty(True)
                Return mStreetName
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mStreetName <> Value Then
                    mStreetName = Value
                    PropertyHasChanged("StreetName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' StreetNumber, StreetName, Locality, PostCode, Parish, County and Country are independent
        ''' fields. No code here keeps them consistent with each other or builds a combined address
        ''' from them.
        ''' </summary>
        Private mLocality As String
        Public Property Locality() As String
            Get
                CanReadProperty(True)
                Return mLocality
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mLocality <> Value Then
                    mLocality = Value
                    PropertyHasChanged("Locality")
                End If
            End Set
        End Property

        ''' <summary>
        ''' DP is handled like the other text fields. The fetch reads it with GetString from a
        ''' column of the same name, and the setter compares it with VB string inequality.
        ''' </summary>
        Private mDP As String
        Public Property DP() As String
            Get
                CanReadProperty(True)
                Return mDP
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mDP <> Value Then
                    mDP = Value
                    PropertyHasChanged("DP")
                End If
            End Set
        End Property

        Private mReferring As String
        Public Property Referring() As String
            Get
                CanReadProperty(True)
                Return mReferring
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mReferring <> Value Then
                    mReferring = Value
                    PropertyHasChanged("Referring")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ClientName is stored apart from ClientCode and ClientInfo. Setting ClientCode to another
        ''' client does not refresh either of them, so the three agree only right after a fetch.
        ''' </summary>
        Private mClientName As String
        Public Property ClientName() As String
            Get
                CanReadProperty(True)
                Return mClientName
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mClientName <> Value Then
                    mClientName = Value
                    PropertyHasChanged("ClientName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' InstrPerson and InstrPersonNo are separate fields. Changing one leaves the other as it
        ''' was fetched.
        ''' </summary>
        Private mInstrPerson As String
        Public Property InstrPerson() As String
            Get
                CanReadProperty(True)
                Return mInstrPerson
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mInstrPerson <> Value Then
                    mInstrPerson = Value
                    PropertyHasChanged("InstrPerson")
                End If
            End Set
        End Property

        ''' <summary>
        ''' WorkStatus is free text. The setter accepts any string, and nothing here limits it to a
        ''' fixed set of states or links it to strJobState or Closed.
        ''' </summary>
        Private mWorkStatus As String
        Public Property WorkStatus() As String
            Get
                CanReadProperty(True)
                Return mWorkStatus
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mWorkStatus <> Value Then
                    mWorkStatus = Value
                    PropertyHasChanged("WorkStatus")
                End If
            End Set
        End Property

        ''' <summary>
        ''' BillingType, ChargeOverrideType and OverridesSchedule are plain strings. The class
        ''' stores them but applies none of them to any amount such as QoutedAmnt or EstCost.
        ''' </summary>
        Private mBillingType As String
        Public Property BillingType() As String
            Get
                CanReadProperty(True)
                Return mBillingType
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mBillingType <> Value Then
                    mBillingType = Value
                    PropertyHasChanged("BillingType")
                End If
            End Set
        End Property

        Private mSpecialDetails As String
        Public Property SpecialDetails() As String
            Get
                CanReadProperty(True)
                Return mSpecialDetails
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mSpecialDetails <> Value Then
                    mSpecialDetails = Value
                    PropertyHasChanged("SpecialDetails")
                End If
            End Set
        End Property

        Private mParish As String
        Public Property Parish() As String
            Get
                CanReadProperty(True)
                Return mParish
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mParish <> Value Then
                    mParish = Value
                    PropertyHasChanged("Parish")
                End If
            End Set
        End Property

        Private mCounty As String
        Public Property County() As String
            Get
                CanReadProperty(True)
                Return mCounty
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mCounty <> Value Then
                    mCounty = Value
                    PropertyHasChanged("County")
                End If
            End Set
        End Property

        Private mLocalGovernment As String
        Public Property LocalGovernment() As String
            Get
                CanReadProperty(True)
                Return mLocalGovernment
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mLocalGovernment <> Value Then
                    mLocalGovernment = Value
                    PropertyHasChanged("LocalGovernment")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The property, the field and the column name read in the fetch all keep the spelling
        ''' QoutedAmnt. Changing the spelling in only one place breaks either the column lookup or
        ''' any binding that uses the name.
        ''' </summary>
        Private mQoutedAmnt As Decimal
        Public Property QoutedAmnt() As Decimal
            Get
                CanReadProperty(True)
                Return mQoutedAmnt
            End Get
            Set(ByVal Value As Decimal)
                CanWriteProperty(True)
                ' Decimal comparison ignores trailing zeros. Replacing 150.0 with 150.00 therefore
                ' counts as no change, and IsDirty stays as it was, even though the stored scale
                ' differs.
                If mQoutedAmnt <> Value Then
                    mQoutedAmnt = Value
                    PropertyHasChanged("QoutedAmnt")
                End If
            End Set
        End Property

        ''' <summary>
        ''' InstrPersonNo is a Decimal and is read with GetDecimal, while JobCaptain and
        ''' BillingContactNo are Integer. Its column must therefore be a decimal or numeric type,
        ''' not int.
        ''' </summary>
        Private mInstrPersonNo As Decimal
        Public Property InstrPersonNo() As Decimal
            Get
                CanReadProperty(True)
                Return mInstrPersonNo
            End Get
            Set(ByVal Value As Decimal)
                CanWriteProperty(True)
                If mInstrPersonNo <> Value Then
                    mInstrPersonNo = Value
                    PropertyHasChanged("InstrPersonNo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' JobCaptain is read with GetInt32, while SubCaptain is read as a string. The column types
        ''' in the procedure's result must keep matching these reads.
        ''' </summary>
        Private mJobCaptain As Integer
        ''' <summary>
        ''' A null JobCaptain column and a stored 0 both arrive here as 0, so the value alone cannot
        ''' tell those two cases apart.
        ''' </summary>
        Public Property JobCaptain() As Integer
            Get
                CanReadProperty(True)
                Return mJobCaptain
            End Get
            Set(ByVal Value As Integer)
                CanWriteProperty(True)
                If mJobCaptain <> Value Then
                    mJobCaptain = Value
                    PropertyHasChanged("JobCaptain")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ClientCode is the value the procedure returned for this job. Changing it does not reload
        ''' ClientName or ClientInfo.
        ''' </summary>
        Private mClientCode As String
        Public Property ClientCode() As String
            Get
                CanReadProperty(True)
                Return mClientCode
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mClientCode <> Value Then
                    mClientCode = Value
                    PropertyHasChanged("ClientCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ClientReference is free text held apart from ClientCode. Nothing here checks it against
        ''' the client.
        ''' </summary>
        Private mClientReference As String
        Public Property ClientReference() As String
            Get
                CanReadProperty(True)
                Return mClientReference
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mClientReference <> Value Then
                    mClientReference = Value
                    PropertyHasChanged("ClientReference")
                End If
            End Set
        End Property

        ''' <summary>
        ''' EstCost and EstHours are independent. No rate or total is derived from them, and setting
        ''' one leaves the other unchanged.
        ''' </summary>
        Private mEstCost As Decimal
        Public Property EstCost() As Decimal
            Get
                CanReadProperty(True)
                Return mEstCost
            End Get
            Set(ByVal Value As Decimal)
                CanWriteProperty(True)
                If mEstCost <> Value Then
                    mEstCost = Value
                    PropertyHasChanged("EstCost")
                End If
            End Set
        End Property

        ''' <summary>
        ''' EstHours is an Integer, so only whole hours fit. The fetch reads it with GetInt32, which
        ''' needs an int column.
        ''' </summary>
        Private mEstHours As Integer
        Public Property EstHours() As Integer
            Get
                CanReadProperty(True)
                Return mEstHours
            End Get
            Set(ByVal Value As Integer)
                CanWriteProperty(True)
                If mEstHours <> Value Then
                    mEstHours = Value
                    PropertyHasChanged("EstHours")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null IsArchive column arrives as False, the same as a stored false. A caller cannot
        ''' tell the two apart.
        ''' </summary>
        Private mIsArchive As Boolean
        Public Property IsArchive() As Boolean
            Get
                CanReadProperty(True)
                Return mIsArchive
            End Get
            Set(ByVal Value As Boolean)
                CanWriteProperty(True)
                If mIsArchive <> Value Then
                    mIsArchive = Value
                    PropertyHasChanged("IsArchive")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsArchive and IsRetrieve are separate flags. No rule here stops both being True at once.
        ''' </summary>
        Private mIsRetrieve As Boolean
        Public Property IsRetrieve() As Boolean
            Get
                CanReadProperty(True)
                Return mIsRetrieve
            End Get
            Set(ByVal Value As Boolean)
                CanWriteProperty(True)
                If mIsRetrieve <> Value Then
                    mIsRetrieve = Value
                    PropertyHasChanged("IsRetrieve")
                End If
            End Set
        End Property

        ''' <summary>
        ''' PostCode is kept exactly as given, with no normalising. "AB1 2CD" and "ab12cd" count as
        ''' different values, and switching between them marks the object dirty.
        ''' </summary>
        Private mPostCode As String
        Public Property PostCode() As String
            Get
                CanReadProperty(True)
                Return mPostCode
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mPostCode <> Value Then
                    mPostCode = Value
                    PropertyHasChanged("PostCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' EndDate, StartDate and ExpectedEndDate are not checked against each other. An EndDate
        ''' earlier than StartDate is accepted, and IsValid stays True.
        ''' </summary>
        Private mEndDate As SmartDate
        Public Property EndDate() As SmartDate
            Get
                CanReadProperty(True)
                Return mEndDate
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                If mEndDate <> Value Then
                    mEndDate = Value
                    PropertyHasChanged("EndDate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The name handed to PropertyHasChanged keeps the lower-case str prefix to match the
        ''' property name. Bindings must use the name exactly as written.
        ''' </summary>
        Private mstrJobState As String
        Public Property strJobState() As String
            Get
                CanReadProperty(True)
                Return mstrJobState
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mstrJobState <> Value Then
                    mstrJobState = Value
                    PropertyHasChanged("strJobState")
                End If
            End Set
        End Property

        ''' <summary>
        ''' LoadingDiscount is stored as given. The class never applies it to QoutedAmnt or any
        ''' other amount, and it accepts any sign or size.
        ''' </summary>
        Private mLoadingDiscount As Decimal
        Public Property LoadingDiscount() As Decimal
            Get
                CanReadProperty(True)
                Return mLoadingDiscount
            End Get
            Set(ByVal Value As Decimal)
                CanWriteProperty(True)
                If mLoadingDiscount <> Value Then
                    mLoadingDiscount = Value
                    PropertyHasChanged("LoadingDiscount")
                End If
            End Set
        End Property

        Private mCBDesc As String
        Public Property CBDesc() As String
            Get
                CanReadProperty(True)
                Return mCBDesc
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mCBDesc <> Value Then
                    mCBDesc = Value
                    PropertyHasChanged("CBDesc")
                End If
            End Set
        End Property

        ''' <summary>
        ''' This name keeps its lower-case cur prefix in the property, the change notification and
        ''' the column read by the fetch. All three must stay spelled alike.
        ''' </summary>
        Private mcurJobWIPAdjustment As Decimal
        Public Property curJobWIPAdjustment() As Decimal
            Get
                CanReadProperty(True)
                Return mcurJobWIPAdjustment
            End Get
            Set(ByVal Value As Decimal)
                CanWriteProperty(True)
                If mcurJobWIPAdjustment <> Value Then
                    mcurJobWIPAdjustment = Value
                    PropertyHasChanged("curJobWIPAdjustment")
                End If
            End Set
        End Property

        Private mCapitalValue As Decimal
        Public Property CapitalValue() As Decimal
            Get
                CanReadProperty(True)
                Return mCapitalValue
            End Get
            Set(ByVal Value As Decimal)
                CanWriteProperty(True)
                If mCapitalValue <> Value Then
                    mCapitalValue = Value
                    PropertyHasChanged("CapitalValue")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Units is an Integer read with GetInt32. A null column becomes 0, so a job with no units
        ''' recorded reads the same as one with zero units.
        ''' </summary>
        Private mUnits As Integer
        Public Property Units() As Integer
            Get
                CanReadProperty(True)
                Return mUnits
            End Get
            Set(ByVal Value As Integer)
                CanWriteProperty(True)
                If mUnits <> Value Then
                    mUnits = Value
                    PropertyHasChanged("Units")
                End If
            End Set
        End Property

        Private mStartDate As SmartDate
        Public Property StartDate() As SmartDate
            Get
                CanReadProperty(True)
                Return mStartDate
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                If mStartDate <> Value Then
                    mStartDate = Value
                    PropertyHasChanged("StartDate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ExpectedEndDate is held apart from EndDate. Setting either one leaves the other
        ''' unchanged.
        ''' </summary>
        Private mExpectedEndDate As SmartDate
        Public Property ExpectedEndDate() As SmartDate
            Get
                CanReadProperty(True)
                Return mExpectedEndDate
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                If mExpectedEndDate <> Value Then
                    mExpectedEndDate = Value
                    PropertyHasChanged("ExpectedEndDate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' GLAccount is text, so account codes with leading zeros or separators are held exactly as
        ''' fetched or set.
        ''' </summary>
        Private mGLAccount As String
        Public Property GLAccount() As String
            Get
                CanReadProperty(True)
                Return mGLAccount
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mGLAccount <> Value Then
                    mGLAccount = Value
                    PropertyHasChanged("GLAccount")
                End If
            End Set
        End Property

        ''' <summary>
        ''' JobName and Description are separate fields. Setting one neither fills nor clears the
        ''' other.
        ''' </summary>
        Private mJobName As String
        Public Property JobName() As String
            Get
                CanReadProperty(True)
                Return mJobName
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mJobName <> Value Then
                    mJobName = Value
                    PropertyHasChanged("JobName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' PhotoImg is a single Byte, so it holds a value from 0 to 255. The fetch reads it with
        ''' GetByte, which needs a column that reads as one byte.
        ''' </summary>
        Private mPhotoImg As Byte
        Public Property PhotoImg() As Byte
            Get
                CanReadProperty(True)
                Return mPhotoImg
            End Get
            Set(ByVal Value As Byte)
                CanWriteProperty(True)
                If mPhotoImg <> Value Then
                    mPhotoImg = Value
                    PropertyHasChanged("PhotoImg")
                End If
            End Set
        End Property

        Private mPhotoCaption As String
        Public Property PhotoCaption() As String
            Get
                CanReadProperty(True)
                Return mPhotoCaption
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mPhotoCaption <> Value Then
                    mPhotoCaption = Value
                    PropertyHasChanged("PhotoCaption")
                End If
            End Set
        End Property

        ''' <summary>
        ''' QuoteTaxType is stored as text and is not applied to QoutedAmnt or any other amount in
        ''' this class.
        ''' </summary>
        Private mQuoteTaxType As String
        Public Property QuoteTaxType() As String
            Get
                CanReadProperty(True)
                Return mQuoteTaxType
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mQuoteTaxType <> Value Then
                    mQuoteTaxType = Value
                    PropertyHasChanged("QuoteTaxType")
                End If
            End Set
        End Property

        Private mCountry As String
        Public Property Country() As String
            Get
                CanReadProperty(True)
                Return mCountry
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mCountry <> Value Then
                    mCountry = Value
                    PropertyHasChanged("Country")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting SubCaptain leaves FullSubCaptainName showing the name fetched for the old value.
        ''' The two agree only right after a fetch.
        ''' </summary>
        Private mSubCaptain As String
        Public Property SubCaptain() As String
            Get
                CanReadProperty(True)
                Return mSubCaptain
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mSubCaptain <> Value Then
                    mSubCaptain = Value
                    PropertyHasChanged("SubCaptain")
                End If
            End Set
        End Property

        Private mJobType As String
        Public Property JobType() As String
            Get
                CanReadProperty(True)
                Return mJobType
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mJobType <> Value Then
                    mJobType = Value
                    PropertyHasChanged("JobType")
                End If
            End Set
        End Property

        ''' <summary>
        ''' BillingContactNo is the number behind the read-only BillingContact text, but the class
        ''' keeps no link between them after loading.
        ''' </summary>
        Private mBillingContactNo As Integer
        Public Property BillingContactNo() As Integer
            Get
                CanReadProperty(True)
                Return mBillingContactNo
            End Get
            Set(ByVal Value As Integer)
                CanWriteProperty(True)
                ' Changing BillingContactNo, say from 7 to 9, marks the object dirty but leaves
                ' BillingContact holding the text fetched for 7. Only the fetch assigns that
                ' field.
                If mBillingContactNo <> Value Then
                    mBillingContactNo = Value
                    PropertyHasChanged("BillingContactNo")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Starting at "" means the read-only BillingContact returns "" rather than Nothing even
        ''' when the procedure returned no row.
        ''' </summary>
        Private mBillingContact As String = ""
        ''' <summary>
        ''' BillingContact is read-only, and only DataPortal_Fetch assigns it. Changing it from
        ''' outside requires adding a setter that calls PropertyHasChanged. Without that call, the
        ''' edit would not mark the object dirty.
        ''' </summary>
        Public ReadOnly Property BillingContact() As String
            Get
                ' The read check still applies even though there is no setter. The name it works
                ' out from this getter is BillingContact.
                CanReadProperty(True)
                Return mBillingContact
            End Get

        End Property

        ''' <summary>
        ''' Only the billing address number is held here. No address text goes with it in this
        ''' class, and changing the number loads nothing.
        ''' </summary>
        Private mBillingAddrNo As Integer
        Public Property BillingAddrNo() As Integer
            Get
                CanReadProperty(True)
                Return mBillingAddrNo
            End Get
            Set(ByVal Value As Integer)
                CanWriteProperty(True)
                If mBillingAddrNo <> Value Then
                    mBillingAddrNo = Value
                    PropertyHasChanged("BillingAddrNo")
                End If
            End Set
        End Property

        Private mChargeOverrideType As String
        Public Property ChargeOverrideType() As String
            Get
                CanReadProperty(True)
                Return mChargeOverrideType
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mChargeOverrideType <> Value Then
                    mChargeOverrideType = Value
                    PropertyHasChanged("ChargeOverrideType")
                End If
            End Set
        End Property

        Private mOverridesSchedule As String
        Public Property OverridesSchedule() As String
            Get
                CanReadProperty(True)
                Return mOverridesSchedule
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mOverridesSchedule <> Value Then
                    mOverridesSchedule = Value
                    PropertyHasChanged("OverridesSchedule")
                End If
            End Set
        End Property

        ''' <summary>
        ''' UserField1 to UserField20 share one pattern: a String field, a checked getter and
        ''' setter, and a GetString read of the column with the same name. Adding another field
        ''' means adding all three pieces.
        ''' </summary>
        Private mUserField1 As String
        Public Property UserField1() As String
            Get
                CanReadProperty(True)
                Return mUserField1
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField1 <> Value Then
                    mUserField1 = Value
                    PropertyHasChanged("UserField1")
                End If
            End Set
        End Property

        Private mUserField2 As String
        Public Property UserField2() As String
            Get
                CanReadProperty(True)
                Return mUserField2
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField2 <> Value Then
                    mUserField2 = Value
                    PropertyHasChanged("UserField2")
                End If
            End Set
        End Property

        Private mUserField3 As String
        Public Property UserField3() As String
            Get
                CanReadProperty(True)
                Return mUserField3
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField3 <> Value Then
                    mUserField3 = Value
                    PropertyHasChanged("UserField3")
                End If
            End Set
        End Property

        Private mUserField4 As String
        Public Property UserField4() As String
            Get
                CanReadProperty(True)
                Return mUserField4
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField4 <> Value Then
                    mUserField4 = Value
                    PropertyHasChanged("UserField4")
                End If
            End Set
        End Property

        Private mUserField5 As String
        Public Property UserField5() As String
            Get
                CanReadProperty(True)
                Return mUserField5
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField5 <> Value Then
                    mUserField5 = Value
                    PropertyHasChanged("UserField5")
                End If
            End Set
        End Property

        Private mUserField6 As String
        Public Property UserField6() As String
            Get
                CanReadProperty(True)
                Return mUserField6
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField6 <> Value Then
                    mUserField6 = Value
                    PropertyHasChanged("UserField6")
                End If
            End Set
        End Property

        Private mUserField7 As String
        Public Property UserField7() As String
            Get
                CanReadProperty(True)
                Return mUserField7
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField7 <> Value Then
                    mUserField7 = Value
                    PropertyHasChanged("UserField7")
                End If
            End Set
        End Property

        Private mUserField8 As String
        Public Property UserField8() As String
            Get
                CanReadProperty(True)
                Return mUserField8
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField8 <> Value Then
                    mUserField8 = Value
                    PropertyHasChanged("UserField8")
                End If
            End Set
        End Property

        Private mUserField9 As String
        Public Property UserField9() As String
            Get
                CanReadProperty(True)
                Return mUserField9
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField9 <> Value Then
                    mUserField9 = Value
                    PropertyHasChanged("UserField9")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The name passed to PropertyHasChanged must carry the same number as the property. A
        ''' block copied from a neighbour without updating the number would report changes under
        ''' another field's name.
        ''' </summary>
        Private mUserField10 As String
        Public Property UserField10() As String
            Get
                CanReadProperty(True)
                Return mUserField10
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField10 <> Value Then
                    mUserField10 = Value
                    PropertyHasChanged("UserField10")
                End If
            End Set
        End Property

        Private mUserField11 As String
        Public Property UserField11() As String
            Get
                CanReadProperty(True)
                Return mUserField11
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField11 <> Value Then
                    mUserField11 = Value
                    PropertyHasChanged("UserField11")
                End If
            End Set
        End Property

        Private mUserField12 As String
        Public Property UserField12() As String
            Get
                CanReadProperty(True)
                Return mUserField12
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField12 <> Value Then
                    mUserField12 = Value
                    PropertyHasChanged("UserField12")
                End If
            End Set
        End Property

        Private mUserField13 As String
        Public Property UserField13() As String
            Get
                CanReadProperty(True)
                Return mUserField13
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField13 <> Value Then
                    mUserField13 = Value
                    PropertyHasChanged("UserField13")
                End If
            End Set
        End Property

        Private mUserField14 As String
        Public Property UserField14() As String
            Get
                CanReadProperty(True)
                Return mUserField14
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField14 <> Value Then
                    mUserField14 = Value
                    PropertyHasChanged("UserField14")
                End If
            End Set
        End Property

        Private mUserField15 As String
        Public Property UserField15() As String
            Get
                CanReadProperty(True)
                Return mUserField15
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField15 <> Value Then
                    mUserField15 = Value
                    PropertyHasChanged("UserField15")
                End If
            End Set
        End Property

        Private mUserField16 As String
        Public Property UserField16() As String
            Get
                CanReadProperty(True)
                Return mUserField16
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField16 <> Value Then
                    mUserField16 = Value
                    PropertyHasChanged("UserField16")
                End If
            End Set
        End Property

        Private mUserField17 As String
        Public Property UserField17() As String
            Get
                CanReadProperty(True)
                Return mUserField17
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField17 <> Value Then
                    mUserField17 = Value
                    PropertyHasChanged("UserField17")
                End If
            End Set
        End Property

        Private mUserField18 As String
        Public Property UserField18() As String
            Get
                CanReadProperty(True)
                Return mUserField18
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField18 <> Value Then
                    mUserField18 = Value
                    PropertyHasChanged("UserField18")
                End If
            End Set
        End Property

        Private mUserField19 As String
        Public Property UserField19() As String
            Get
                CanReadProperty(True)
                Return mUserField19
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField19 <> Value Then
                    mUserField19 = Value
                    PropertyHasChanged("UserField19")
                End If
            End Set
        End Property

        Private mUserField20 As String
        Public Property UserField20() As String
            Get
                CanReadProperty(True)
                Return mUserField20
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mUserField20 <> Value Then
                    mUserField20 = Value
                    PropertyHasChanged("UserField20")
                End If
            End Set
        End Property

        ''' <summary>
        ''' UserField21 to UserField25 are SmartDate, while 1 to 20 are String. The fetch reads them
        ''' with GetSmartDate, so the property types, the reader calls and the column types must
        ''' change together.
        ''' </summary>
        Private mUserField21 As SmartDate
        ''' <summary>
        ''' UserField21 to UserField25 are compared with the SmartDate operator, so clearing a date
        ''' that is already empty raises no change.
        ''' </summary>
        Public Property UserField21() As SmartDate
            Get
                CanReadProperty(True)
                Return mUserField21
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                If mUserField21 <> Value Then
                    mUserField21 = Value
                    PropertyHasChanged("UserField21")
                End If
            End Set
        End Property

        Private mUserField22 As SmartDate
        Public Property UserField22() As SmartDate
            Get
                CanReadProperty(True)
                Return mUserField22
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                If mUserField22 <> Value Then
                    mUserField22 = Value
                    PropertyHasChanged("UserField22")
                End If
            End Set
        End Property

        Private mUserField23 As SmartDate
        Public Property UserField23() As SmartDate
            Get
                CanReadProperty(True)
                Return mUserField23
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                If mUserField23 <> Value Then
                    mUserField23 = Value
                    PropertyHasChanged("UserField23")
                End If
            End Set
        End Property

        Private mUserField24 As SmartDate
        Public Property UserField24() As SmartDate
            Get
                CanReadProperty(True)
                Return mUserField24
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                If mUserField24 <> Value Then
                    mUserField24 = Value
                    PropertyHasChanged("UserField24")
                End If
            End Set
        End Property

        Private mUserField25 As SmartDate
        Public Property UserField25() As SmartDate
            Get
                CanReadProperty(True)
                Return mUserField25
            End Get
            Set(ByVal Value As SmartDate)
                CanWriteProperty(True)
                If mUserField25 <> Value Then
                    mUserField25 = Value
                    PropertyHasChanged("UserField25")
                End If
            End Set
        End Property

        ''' <summary>
        ''' NewTimesheets is a plain flag. Nothing in this class reads it to change how any other
        ''' field behaves.
        ''' </summary>
        Private mNewTimesheets As Boolean
        Public Property NewTimesheets() As Boolean
            Get
                CanReadProperty(True)
                Return mNewTimesheets
            End Get
            Set(ByVal Value As Boolean)
                CanWriteProperty(True)
                If mNewTimesheets <> Value Then
                    mNewTimesheets = Value
                    PropertyHasChanged("NewTimesheets")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Closed is separate from IsArchive, WorkStatus and strJobState, and setting it changes
        ''' none of them. The setters keep accepting edits whatever Closed holds.
        ''' </summary>
        Private mClosed As Boolean
        Public Property Closed() As Boolean
            Get
                CanReadProperty(True)
                Return mClosed
            End Get
            Set(ByVal Value As Boolean)
                CanWriteProperty(True)
                If mClosed <> Value Then
                    mClosed = Value
                    PropertyHasChanged("Closed")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Lot is plain text read with GetString. It is compared and stored like the other address
        ''' text.
        ''' </summary>
        Private mLot As String
        Public Property Lot() As String
            Get
                CanReadProperty(True)
                Return mLot
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mLot <> Value Then
                    mLot = Value
                    PropertyHasChanged("Lot")
                End If
            End Set
        End Property

        ''' <summary>
        ''' These fields start as "" rather than Nothing. A caller therefore gets "" for them even
        ''' when the procedure returned no row, while the other strings would be Nothing in that
        ''' case.
        ''' </summary>
        Private mFullCaptainName As String = ""
        ''' <summary>
        ''' Assigning a new JobCaptain, for instance 12 in place of 5, leaves this name as it was
        ''' fetched for 5. The two agree only right after a fetch.
        ''' </summary>
        Public Property FullCaptainName() As String
            Get
                CanReadProperty(True)
                Return mFullCaptainName
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mFullCaptainName <> Value Then
                    mFullCaptainName = Value
                    ' The parameterless PropertyHasChanged takes the property name from the
                    ' calling member. Renaming FullCaptainName also renames the change
                    ' notification that bindings listen for. Moving this call into a helper method
                    ' would report the helper's name instead.
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Private mFullSubCaptainName As String = ""
        Public Property FullSubCaptainName() As String
            Get
                CanReadProperty(True)
                Return mFullSubCaptainName
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mFullSubCaptainName <> Value Then
                    mFullSubCaptainName = Value
                    ' This uses the parameterless form as FullCaptainName does, so the
                    ' notification name is FullSubCaptainName, taken from this setter.
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Private mClientInfo As String = ""
        ''' <summary>
        ''' ClientInfo is ready-made text from the procedure. Changing ClientCode or ClientName does
        ''' not rebuild it.
        ''' </summary>
        Public Property ClientInfo() As String
            Get
                CanReadProperty(True)
                Return mClientInfo
            End Get
            Set(ByVal Value As String)
                CanWriteProperty(True)
                If mClientInfo <> Value Then
                    mClientInfo = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

#End Region


        ''' <summary>
        ''' IsDirty defers entirely to the base class. A setter that sees a real change marks the
        ''' object dirty through PropertyHasChanged, and MarkOld after a fetch clears it again.
        ''' </summary>
        Public Overrides ReadOnly Property IsDirty() As Boolean
            Get
                ' This class holds no child business objects, so the base flag alone reflects
                ' every field declared here.
                Return MyBase.IsDirty
            End Get
        End Property


        ''' <summary>
        ''' IsValid also defers to the base class. With no rules added, it stays True.
        ''' </summary>
        Public Overrides ReadOnly Property IsValid() As Boolean
            Get
                ' IsValid and IsDirty both just return the base value, so these overrides change
                ' no behaviour of the base class.
                Return MyBase.IsValid
            End Get
        End Property

        ''' <summary>
        ''' GetIdValue returns the fetched job number. After a fetch that read no row it is Nothing,
        ''' and two JobEntry objects loaded for the same number return equal ids.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mJobNumber
        End Function


        ''' <summary>
        ''' No validation rules are registered, so setting any property never makes IsValid return
        ''' False.
        ''' </summary>
        Protected Overrides Sub AddBusinessRules()

        End Sub

        ''' <summary>
        ''' No roles are registered, so the CanReadProperty and CanWriteProperty checks in every
        ''' accessor allow all users.
        ''' </summary>
        Protected Overrides Sub AddAuthorizationRules()

        End Sub

        ''' <summary>
        ''' These four checks always return True, so they place no limit on callers.
        ''' </summary>
        Public Shared Function CanAddObject() As Boolean
            Return True
        End Function

        Public Shared Function CanGetObject() As Boolean
            ' GetJobEntry is the only method in this class that calls this check before fetching.
            Return True
        End Function

        Public Shared Function CanEditObject() As Boolean
            Return True
        End Function

        Public Shared Function CanDeleteObject() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' jobNumber is passed through unchanged, with no trimming and no empty check.
        ''' GetJobEntry("") sends an empty string to the procedure. If no row matches, the caller
        ''' still receives an object whose JobNumber is Nothing and whose IsNew is False.
        ''' </summary>
        Public Shared Function GetJobEntry(ByVal jobNumber As String) As JobEntry
            ' CanGetObject always returns True, so this throw is not reached while that stays so.
            If Not CanGetObject() Then
                Throw New System.Security.SecurityException("User not authorized to view")
            End If
            ' DataPortal.Fetch creates the instance through the private constructor and then calls
            ' DataPortal_Fetch with this criteria. Any exception from the database call reaches
            ' the caller, wrapped by the DataPortal.
            Return DataPortal.Fetch(Of JobEntry)(New Criteria(jobNumber))
        End Function

        ''' <summary>
        ''' The private constructor forces all creation through GetJobEntry and the DataPortal.
        ''' </summary>
        Private Sub New()

        End Sub

        ''' <summary>
        ''' DataPortal finds the business type through this class's declaring type. It must
        ''' therefore stay nested inside JobEntry, and it stays Serializable so it can travel to the
        ''' server side.
        ''' </summary>
        <Serializable()> _
         Private Class Criteria
            ''' <summary>
            ''' This field is set once by the constructor, and the criteria exposes no setter. The
            ''' job number therefore cannot change between GetJobEntry and the fetch.
            ''' </summary>
            Private mJobNumber As String

            Public ReadOnly Property JobNumber() As String
                Get
                    Return mJobNumber
                End Get
            End Property

            ''' <summary>
            ''' The value is stored exactly as given, including Nothing or surrounding spaces.
            ''' Whatever is stored here is what reaches the procedure.
            ''' </summary>
            Public Sub New(ByVal jobNumber As String)
                mJobNumber = jobNumber

            End Sub

        End Class

        ''' <summary>
        ''' DataPortal_Fetch is private because the DataPortal calls it by reflection, matching on
        ''' the Criteria parameter type. Changing its signature or the criteria type stops the fetch
        ''' from being found.
        ''' </summary>
        Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
            ' Inside this block, only .JobNumber is taken from criteria. The DataPortal supplies
            ' the Criteria object built in GetJobEntry.
            With criteria
                ' The "SynofenWeb" connection string must exist in the configuration file. If it
                ' is missing, ConnectionStrings returns Nothing and reading .ConnectionString
                ' throws a NullReferenceException before any connection is attempted.
                Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)
                    ' If the server cannot be reached or the login fails, Open throws here, before
                    ' any field is touched. The DataPortal then passes the failure back instead of
                    ' returning an object.
                    cn.Open()
                    ' The command belongs to cn. No timeout is set, so SqlCommand's default of 30
                    ' seconds applies to running the procedure.
                    Using command As SqlCommand = cn.CreateCommand
                        ' With StoredProcedure, the command text is taken as a procedure name, and
                        ' parameters are matched to the procedure's declared parameters by name.
                        command.CommandType = CommandType.StoredProcedure
                        ' Only the procedure name is set here. The single parameter added below
                        ' must keep the name the procedure declares, @jobNumber.
                        command.CommandText = "dbo.spJobGet"

                        ' Inside the With block, .JobNumber is the criteria's JobNumber, not this
                        ' object's property. The object's own field is still unset at this point
                        ' and is only filled from the returned row. A Nothing job number gives the
                        ' parameter a null value rather than DBNull.Value, and SqlClient treats
                        ' that as a parameter that was never supplied.
                        command.Parameters.AddWithValue("@jobNumber", .JobNumber)
                        ' SafeDataReader turns database nulls into defaults instead of throwing.
                        ' Strings become "", numbers become 0, Booleans become False, and dates
                        ' become an empty SmartDate. Because of this, the String fields hold ""
                        ' rather than Nothing after a row is read.
                        Using dr As New SafeDataReader(command.ExecuteReader)

                            ' Every row the procedure returns overwrites all the fields, so if
                            ' more than one row comes back, the last one wins. If no row comes
                            ' back, nothing is assigned and no error is raised. The fields then
                            ' keep their initial values: Nothing for most strings, "" for the few
                            ' initialised ones, zero, False or an empty SmartDate. The object is
                            ' still returned and marked old.
                            While dr.Read
                                ' Fields are assigned directly rather than through the properties.
                                ' This skips the authorization checks and raises no
                                ' PropertyHasChanged during loading. Each column name must match
                                ' the procedure's result set exactly, or the reader throws when it
                                ' looks up the name. The typed getters do not convert between SQL
                                ' types, so each column's type must match the getter used for it.
                                mJobNumber = dr.GetString("JobNumber")
                                ' A null Jobdate becomes an empty SmartDate, not an exception. The
                                ' same holds for every GetSmartDate call below.
                                mJobdate = dr.GetSmartDate("Jobdate")
                                ' Columns are looked up by name, so their order in the result set
                                ' does not matter. Extra columns that no line reads are ignored.
                                mDescription = dr.GetString("Description")
                                mFileNumber = dr.GetString("FileNumber")
                                ' StreetNumber is read as text, so a value such as "12A" comes
                                ' through as it is stored.
                                mStreetNumber = dr.GetString("StreetNumber")
                                mStreetName = dr.GetString("StreetName")
                                mLocality = dr.GetString("Locality")
                                mDP = dr.GetString("DP")
                                mReferring = dr.GetString("Referring")
                                mClientName = dr.GetString("ClientName")
                                mInstrPerson = dr.GetString("InstrPerson")
                                mWorkStatus = dr.GetString("WorkStatus")
                                mBillingType = dr.GetString("BillingType")
                                mSpecialDetails = dr.GetString("SpecialDetails")
                                mParish = dr.GetString("Parish")
                                mCounty = dr.GetString("County")
                                mLocalGovernment = dr.GetString("LocalGovernment")
                                ' The column name keeps the QoutedAmnt spelling. If the procedure
                                ' returns the column under another spelling, this lookup throws.
                                mQoutedAmnt = dr.GetDecimal("QoutedAmnt")
                                ' GetDecimal here needs a decimal or numeric column. An int column
                                ' would throw rather than convert.
                                mInstrPersonNo = dr.GetDecimal("InstrPersonNo")
                                ' If JobCaptain came back as a bigint, for example, GetInt32 would
                                ' throw InvalidCastException instead of narrowing the value.
                                mJobCaptain = dr.GetInt32("JobCaptain")
                                mClientCode = dr.GetString("ClientCode")
                                mClientReference = dr.GetString("ClientReference")
                                mEstCost = dr.GetDecimal("EstCost")
                                mEstHours = dr.GetInt32("EstHours")
                                ' GetBoolean needs a bit column. A 0 or 1 held in an int column
                                ' would throw rather than become False or True.
                                mIsArchive = dr.GetBoolean("IsArchive")
                                mIsRetrieve = dr.GetBoolean("IsRetrieve")
                                ' PostCode is read as text, so a stored value with leading zeros
                                ' or spaces keeps them.
                                mPostCode = dr.GetString("PostCode")
                                mEndDate = dr.GetSmartDate("EndDate")
                                mstrJobState = dr.GetString("strJobState")
                                mLoadingDiscount = dr.GetDecimal("LoadingDiscount")
                                mCBDesc = dr.GetString("CBDesc")
                                ' The column name includes the cur prefix exactly as the property
                                ' does.
                                mcurJobWIPAdjustment = dr.GetDecimal("curJobWIPAdjustment")
                                mCapitalValue = dr.GetDecimal("CapitalValue")
                                ' Units and EstHours are both read with GetInt32, so their columns
                                ' must be int, and a null in either gives 0.
                                mUnits = dr.GetInt32("Units")
                                mStartDate = dr.GetSmartDate("StartDate")
                                mExpectedEndDate = dr.GetSmartDate("ExpectedEndDate")
                                mGLAccount = dr.GetString("GLAccount")
                                mJobName = dr.GetString("JobName")
                                ' GetByte needs a column that reads as a single byte, such as
                                ' tinyint.
                                mPhotoImg = dr.GetByte("PhotoImg")
                                mPhotoCaption = dr.GetString("PhotoCaption")
                                mQuoteTaxType = dr.GetString("QuoteTaxType")
                                mCountry = dr.GetString("Country")
                                mSubCaptain = dr.GetString("SubCaptain")
                                mJobType = dr.GetString("JobType")
                                ' BillingContactNo and BillingAddrNo are both read with GetInt32,
                                ' so their columns must be int.
                                mBillingContactNo = dr.GetInt32("BillingContactNo")
                                ' BillingContact comes only from the stored procedure. Nothing in
                                ' this class derives it from BillingContactNo.
                                mBillingContact = dr.GetString("BillingContact")
                                mBillingAddrNo = dr.GetInt32("BillingAddrNo")
                                mChargeOverrideType = dr.GetString("ChargeOverrideType")
                                mOverridesSchedule = dr.GetString("OverridesSchedule")
                                mUserField1 = dr.GetString("UserField1")
                                mUserField2 = dr.GetString("UserField2")
                                mUserField3 = dr.GetString("UserField3")
                                mUserField4 = dr.GetString("UserField4")
                                mUserField5 = dr.GetString("UserField5")
                                mUserField6 = dr.GetString("UserField6")
                                mUserField7 = dr.GetString("UserField7")
                                mUserField8 = dr.GetString("UserField8")
                                mUserField9 = dr.GetString("UserField9")
                                mUserField10 = dr.GetString("UserField10")
                                mUserField11 = dr.GetString("UserField11")
                                mUserField12 = dr.GetString("UserField12")
                                mUserField13 = dr.GetString("UserField13")
                                mUserField14 = dr.GetString("UserField14")
                                mUserField15 = dr.GetString("UserField15")
                                mUserField16 = dr.GetString("UserField16")
                                mUserField17 = dr.GetString("UserField17")
                                mUserField18 = dr.GetString("UserField18")
                                mUserField19 = dr.GetString("UserField19")
                                mUserField20 = dr.GetString("UserField20")
                                mUserField21 = dr.GetSmartDate("UserField21")
                                mUserField22 = dr.GetSmartDate("UserField22")
                                mUserField23 = dr.GetSmartDate("UserField23")
                                mUserField24 = dr.GetSmartDate("UserField24")
                                mUserField25 = dr.GetSmartDate("UserField25")
                                ' NewTimesheets and Closed are read with GetBoolean, so a null in
                                ' either column arrives as False.
                                mNewTimesheets = dr.GetBoolean("NewTimesheets")
                                mClosed = dr.GetBoolean("Closed")
                                ' Lot is the last plain field read. After it come the three pieces
                                ' of ready-made display text.
                                mLot = dr.GetString("Lot")

                                ' These three values arrive as ready-made text from the procedure.
                                ' This class never builds them from JobCaptain, SubCaptain or
                                ' ClientCode.
                                mFullCaptainName = dr.GetString("FullCaptainName")
                                ' FullSubCaptainName is taken as returned, even when SubCaptain is
                                ' empty. The class does not check that the two agree.
                                mFullSubCaptainName = dr.GetString("FullSubCaptainName")
                                ' ClientInfo is overwritten on each row like every other field, so
                                ' with several rows it matches the last row's ClientCode and
                                ' ClientName.
                                mClientInfo = dr.GetString("ClientInfo")
                            End While
                            ' The reader is closed before MarkOld. The Using block would also
                            ' dispose it if an exception were thrown inside the loop.
                            dr.Close()
                            ' MarkOld sets IsNew and IsDirty to False, so a freshly fetched job
                            ' reports no changes. It runs after the loop, so it also runs when no
                            ' row was read.
                            MarkOld()
                        End Using
                    End Using
                    ' The connection is closed explicitly here, and the Using block also disposes
                    ' it if anything above throws.
                    cn.Close()
                End Using
            End With
        End Sub


    End Class


End Namespace
