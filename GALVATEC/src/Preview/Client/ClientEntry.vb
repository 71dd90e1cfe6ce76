' Holds one client record as an editable CSLA business object, with change tracking on every
' property and factory methods that route creation, loading, deletion and saving through the CSLA
' data portal. GetClientEntry wraps a client code in the nested Criteria. The portal then calls
' DataPortal_Fetch, which runs the dbo.spClientGet stored procedure and copies each column
' straight into the backing fields. Because the fetch writes fields directly and skips the
' property setters, loading marks nothing as changed; only later assignments through the public
' properties do. Exists is the one signal, after a fetch, of whether a matching row came back.
Imports System.Data.SqlClient
Imports System.Configuration
Imports Csla
Imports Csla.Transactions

Namespace Preview.Client
    ''' <summary>
    ''' Serializable lets the data portal move the object between client and server, and lets CSLA
    ''' clone it by serialization.
    ''' </summary>
    <Serializable()> _
    Public Class ClientEntry
        Inherits BusinessBase(Of ClientEntry)

#Region " Business Methods "

        ''' <summary>
        ''' Starts False and is set True only inside the DataPortal_Fetch read loop. A new object,
        ''' or a fetch for a code with no row, therefore leaves it False.
        ''' </summary>
        Private mExist As Boolean = False

        ''' <summary>
        ''' Has no authorization check and no setter. Test it after GetClientEntry, because a fetch
        ''' that finds no row does not throw; it returns an object whose fields are still empty.
        ''' </summary>
        Public ReadOnly Property Exists() As Boolean
            Get
                Return mExist
            End Get
        End Property

        Private mClientCode As String
        ''' <summary>
        ''' Every property here follows one pattern. The getter calls CanReadProperty(True), which
        ''' throws a security exception when the current user is denied read access to the calling
        ''' property. The setter calls CanWriteProperty(True) before it compares.
        ''' AddAuthorizationRules registers no roles, so neither check has a rule to apply.
        ''' </summary>
        Public Property ClientCode() As String
            Get
                CanReadProperty(True)
                Return mClientCode
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                ' VB string equality treats Nothing and "" as equal, so assigning "" to a code
                ' that was never set is not a change and PropertyHasChanged is skipped. Under the
                ' default Option Compare Binary the comparison is case-sensitive, so "ab" to "AB"
                ' does count as a change.
                If Not (mClientCode = value) Then
                    mClientCode = value
                    ' PropertyHasChanged marks the object dirty, reruns any validation rules
                    ' registered for the named property and raises PropertyChanged. The string
                    ' must match the property name exactly, or rule lookups and data binding miss
                    ' it.
                    PropertyHasChanged("ClientCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Filled from the ClientName column in DataPortal_Fetch, not from a column of the same
        ''' name. It also forms the second half of GetIdValue, so changing it changes the object's
        ''' identity.
        ''' </summary>
        Private mCompanyName As String
        Public Property CompanyName() As String
            Get
                CanReadProperty(True)
                Return mCompanyName
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mCompanyName = value) Then
                    mCompanyName = value
                    PropertyHasChanged("CompanyName")
                End If
            End Set
        End Property

        Private mAcctLinkKey As String
        Public Property AcctLinkKey() As String
            Get
                CanReadProperty(True)
                Return mAcctLinkKey
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mAcctLinkKey = value) Then
                    mAcctLinkKey = value
                    PropertyHasChanged("AcctLinkKey")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loaded with GetSmartDate, so a null LastUpdated column arrives as an empty SmartDate
        ''' rather than an exception.
        ''' </summary>
        Private mLastUpdated As Csla.SmartDate
        Public Property LastUpdated() As Csla.SmartDate
            Get
                CanReadProperty(True)
                Return mLastUpdated
            End Get
            Set(ByVal value As Csla.SmartDate)
                CanWriteProperty(True)
                ' SmartDate is compared by value through its own inequality operator, so assigning
                ' a SmartDate that holds the same date does not mark the object dirty.
                If mLastUpdated <> value Then
                    mLastUpdated = value
                    PropertyHasChanged("LastUpdated")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Read from the InActive column; SafeDataReader's GetBoolean turns a null there into
        ''' False, i.e. active.
        ''' </summary>
        Private mInActive As Boolean
        Public Property InActive() As Boolean
            Get
                CanReadProperty(True)
                Return mInActive
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mInActive = value) Then
                    mInActive = value
                    PropertyHasChanged("InActive")
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsCompany and the individual given name and surname are separate fields. Nothing in this
        ''' class keeps them consistent, so setting one does not clear or check the others.
        ''' </summary>
        Private mIsCompany As Boolean
        Public Property IsCompany() As Boolean
            Get
                CanReadProperty(True)
                Return mIsCompany
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mIsCompany = value) Then
                    mIsCompany = value
                    PropertyHasChanged("IsCompany")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loaded from the IndGivenName column; the property name and the column name differ.
        ''' </summary>
        Private mIndividualGivenName As String
        Public Property IndividualGivenName() As String
            Get
                CanReadProperty(True)
                Return mIndividualGivenName
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mIndividualGivenName = value) Then
                    mIndividualGivenName = value
                    PropertyHasChanged("IndividualGivenName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loaded from the IndSurname column; the property name and the column name differ.
        ''' </summary>
        Private mIndividualSurname As String
        Public Property IndividualSurname() As String
            Get
                CanReadProperty(True)
                Return mIndividualSurname
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mIndividualSurname = value) Then
                    mIndividualSurname = value
                    PropertyHasChanged("IndividualSurname")
                End If
            End Set
        End Property

        Private mRelationship As String
        Public Property Relationship() As String
            Get
                CanReadProperty(True)
                Return mRelationship
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mRelationship = value) Then
                    mRelationship = value
                    PropertyHasChanged("Relationship")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loaded from the ClientType column, so searches for a BusinessType column in the fetch
        ''' code will find nothing.
        ''' </summary>
        Private mBusinessType As String
        Public Property BusinessType() As String
            Get
                CanReadProperty(True)
                Return mBusinessType
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mBusinessType = value) Then
                    mBusinessType = value
                    PropertyHasChanged("BusinessType")
                End If
            End Set
        End Property

        Private mPhone As String
        Public Property Phone() As String
            Get
                CanReadProperty(True)
                Return mPhone
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mPhone = value) Then
                    mPhone = value
                    PropertyHasChanged("Phone")
                End If
            End Set
        End Property

        Private mEmail As String
        Public Property Email() As String
            Get
                CanReadProperty(True)
                Return mEmail
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mEmail = value) Then
                    mEmail = value
                    PropertyHasChanged("Email")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The office address fields and the postal address fields further down are independent.
        ''' Nothing copies one set into the other, so each must be set on its own.
        ''' </summary>
        Private mOfficeAddress As String
        Public Property OfficeAddress() As String
            Get
                CanReadProperty(True)
                Return mOfficeAddress
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mOfficeAddress = value) Then
                    mOfficeAddress = value
                    PropertyHasChanged("OfficeAddress")
                End If
            End Set
        End Property

        Private mOfficeSuburb As String
        Public Property OfficeSuburb() As String
            Get
                CanReadProperty(True)
                Return mOfficeSuburb
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mOfficeSuburb = value) Then
                    mOfficeSuburb = value
                    PropertyHasChanged("OfficeSuburb")
                End If
            End Set
        End Property

        Private mOfficeState As String
        Public Property OfficeState() As String
            Get
                CanReadProperty(True)
                Return mOfficeState
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mOfficeState = value) Then
                    mOfficeState = value
                    PropertyHasChanged("OfficeState")
                End If
            End Set
        End Property

        Private mOfficePostCode As String
        Public Property OfficePostCode() As String
            Get
                CanReadProperty(True)
                Return mOfficePostCode
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mOfficePostCode = value) Then
                    mOfficePostCode = value
                    PropertyHasChanged("OfficePostCode")
                End If
            End Set
        End Property

        Private mOfficeCountry As String
        Public Property OfficeCountry() As String
            Get
                CanReadProperty(True)
                Return mOfficeCountry
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mOfficeCountry = value) Then
                    mOfficeCountry = value
                    PropertyHasChanged("OfficeCountry")
                End If
            End Set
        End Property

        Private mWebsite As String
        Public Property Website() As String
            Get
                CanReadProperty(True)
                Return mWebsite
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mWebsite = value) Then
                    mWebsite = value
                    PropertyHasChanged("Website")
                End If
            End Set
        End Property

        Private mFax As String
        Public Property Fax() As String
            Get
                CanReadProperty(True)
                Return mFax
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mFax = value) Then
                    mFax = value
                    PropertyHasChanged("Fax")
                End If
            End Set
        End Property

        Private mMobile As String
        Public Property Mobile() As String
            Get
                CanReadProperty(True)
                Return mMobile
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mMobile = value) Then
                    mMobile = value
                    PropertyHasChanged("Mobile")
                End If
            End Set
        End Property

        Private mPostalAddress As String
        Public Property PostalAddress() As String
            Get
                CanReadProperty(True)
                Return mPostalAddress
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mPostalAddress = value) Then
                    mPostalAddress = value
                    PropertyHasChanged("PostalAddress")
                End If
            End Set
        End Property

        Private mPostalSuburb As String
        Public Property PostalSuburb() As String
            Get
                CanReadProperty(True)
                Return mPostalSuburb
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mPostalSuburb = value) Then
                    mPostalSuburb = value
                    PropertyHasChanged("PostalSuburb")
                End If
            End Set
        End Property

        Private mPostalState As String
        Public Property PostalState() As String
            Get
                CanReadProperty(True)
                Return mPostalState
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mPostalState = value) Then
                    mPostalState = value
                    PropertyHasChanged("PostalState")
                End If
            End Set
        End Property

        Private mPostalPostCode As String
        Public Property PostalPostCode() As String
            Get
                CanReadProperty(True)
                Return mPostalPostCode
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mPostalPostCode = value) Then
                    mPostalPostCode = value
                    PropertyHasChanged("PostalPostCode")
                End If
            End Set
        End Property

        Private mPostalCountry As String
        Public Property PostalCountry() As String
            Get
                CanReadProperty(True)
                Return mPostalCountry
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mPostalCountry = value) Then
                    mPostalCountry = value
                    PropertyHasChanged("PostalCountry")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Read through CDec on the raw column value in DataPortal_Fetch, so a null LumpSumExcess
        ''' column becomes 0 here.
        ''' </summary>
        Private mLumpSumExcess As Decimal
        Public Property LumpSumExcess() As Decimal
            Get
                CanReadProperty(True)
                Return mLumpSumExcess
            End Get
            Set(ByVal value As Decimal)
                CanWriteProperty(True)
                ' Decimal equality ignores trailing zeros. Assigning 2.50 when the field holds 2.5
                ' is not a change, and the object stays clean.
                If Not (mLumpSumExcess = value) Then
                    mLumpSumExcess = value
                    PropertyHasChanged("LumpSumExcess")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loaded the same way as LumpSumExcess, so a null LoadingDiscount column also becomes 0.
        ''' </summary>
        Private mLoadingDiscount As Decimal
        Public Property LoadingDiscount() As Decimal
            Get
                CanReadProperty(True)
                Return mLoadingDiscount
            End Get
            Set(ByVal value As Decimal)
                CanWriteProperty(True)
                If Not (mLoadingDiscount = value) Then
                    mLoadingDiscount = value
                    PropertyHasChanged("LoadingDiscount")
                End If
            End Set
        End Property

        Private mPaymentTerms As String
        Public Property PaymentTerms() As String
            Get
                CanReadProperty(True)
                Return mPaymentTerms
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mPaymentTerms = value) Then
                    mPaymentTerms = value
                    PropertyHasChanged("PaymentTerms")
                End If
            End Set
        End Property

        Private mComments As String
        Public Property Comments() As String
            Get
                CanReadProperty(True)
                Return mComments
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mComments = value) Then
                    mComments = value
                    PropertyHasChanged("Comments")
                End If
            End Set
        End Property

        Private mKeywords As String
        Public Property Keywords() As String
            Get
                CanReadProperty(True)
                Return mKeywords
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mKeywords = value) Then
                    mKeywords = value
                    PropertyHasChanged("Keywords")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as free text. AddBusinessRules registers no rules, so any length or format is
        ''' accepted on assignment.
        ''' </summary>
        Private mABN As String
        Public Property ABN() As String
            Get
                CanReadProperty(True)
                Return mABN
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mABN = value) Then
                    mABN = value
                    PropertyHasChanged("ABN")
                End If
            End Set
        End Property

        ''' <summary>
        ''' UserField1 to UserField10 are strings and UserField11 to UserField20 are Booleans. Each
        ''' maps to a column of exactly the same name in DataPortal_Fetch.
        ''' </summary>
        Private mUserField1 As String
        Public Property UserField1() As String
            Get
                CanReadProperty(True)
                Return mUserField1
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField1 = value) Then
                    mUserField1 = value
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
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField2 = value) Then
                    mUserField2 = value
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
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField3 = value) Then
                    mUserField3 = value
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
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField4 = value) Then
                    mUserField4 = value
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
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField5 = value) Then
                    mUserField5 = value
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
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField6 = value) Then
                    mUserField6 = value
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
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField7 = value) Then
                    mUserField7 = value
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
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField8 = value) Then
                    mUserField8 = value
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
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField9 = value) Then
                    mUserField9 = value
                    PropertyHasChanged("UserField9")
                End If
            End Set
        End Property

        Private mUserField10 As String
        Public Property UserField10() As String
            Get
                CanReadProperty(True)
                Return mUserField10
            End Get
            Set(ByVal value As String)
                CanWriteProperty(True)
                If Not (mUserField10 = value) Then
                    mUserField10 = value
                    PropertyHasChanged("UserField10")
                End If
            End Set
        End Property

        ''' <summary>
        ''' From UserField11 onward the fields are Booleans read with GetBoolean, so a null column
        ''' reads as False.
        ''' </summary>
        Private mUserField11 As Boolean
        Public Property UserField11() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField11
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField11 = value) Then
                    mUserField11 = value
                    PropertyHasChanged("UserField11")
                End If
            End Set
        End Property

        Private mUserField12 As Boolean
        Public Property UserField12() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField12
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField12 = value) Then
                    mUserField12 = value
                    PropertyHasChanged("UserField12")
                End If
            End Set
        End Property

        Private mUserField13 As Boolean
        Public Property UserField13() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField13
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField13 = value) Then
                    mUserField13 = value
                    PropertyHasChanged("UserField13")
                End If
            End Set
        End Property

        Private mUserField14 As Boolean
        Public Property UserField14() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField14
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField14 = value) Then
                    mUserField14 = value
                    PropertyHasChanged("UserField14")
                End If
            End Set
        End Property

        Private mUserField15 As Boolean
        Public Property UserField15() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField15
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField15 = value) Then
                    mUserField15 = value
                    PropertyHasChanged("UserField15")
                End If
            End Set
        End Property

        Private mUserField16 As Boolean
        Public Property UserField16() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField16
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField16 = value) Then
                    mUserField16 = value
                    PropertyHasChanged("UserField16")
                End If
            End Set
        End Property

        Private mUserField17 As Boolean
        Public Property UserField17() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField17
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField17 = value) Then
                    mUserField17 = value
                    PropertyHasChanged("UserField17")
                End If
            End Set
        End Property

        Private mUserField18 As Boolean
        Public Property UserField18() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField18
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField18 = value) Then
                    mUserField18 = value
                    PropertyHasChanged("UserField18")
                End If
            End Set
        End Property

        Private mUserField19 As Boolean
        Public Property UserField19() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField19
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField19 = value) Then
                    mUserField19 = value
                    PropertyHasChanged("UserField19")
                End If
            End Set
        End Property

        Private mUserField20 As Boolean
        Public Property UserField20() As Boolean
            Get
                CanReadProperty(True)
                Return mUserField20
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If Not (mUserField20 = value) Then
                    mUserField20 = value
                    PropertyHasChanged("UserField20")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the base value unchanged. CSLA sets the flag through PropertyHasChanged, and the
        ''' data portal clears it after a fetch and sets it on a newly created object.
        ''' </summary>
        Public Overrides ReadOnly Property IsDirty() As Boolean
            Get
                Return MyBase.IsDirty
            End Get
        End Property

        ''' <summary>
        ''' Returns the base value unchanged. AddBusinessRules registers nothing, so no broken rule
        ''' can make this False.
        ''' </summary>
        Public Overrides ReadOnly Property IsValid() As Boolean
            Get
                Return MyBase.IsValid
            End Get
        End Property

        ''' <summary>
        ''' Returns a value uniquely identifying the business object.
        ''' </summary>
        ''' <remarks>
        ''' To ensure that object identity works correctly in
        ''' collections you should override this method and
        ''' ensure that it returns a unique value.
        ''' </remarks>
        Protected Overrides Function GetIdValue() As Object
            ' Joins code and company name with a hyphen: code "X1" and name "North Depot" give
            ' "X1-North Depot". Before any fetch both fields are Nothing, which String.Format
            ' renders as empty, giving "-". Two unfetched objects therefore share the same id.
            Return String.Format("{0}-{1}", mClientCode, mCompanyName)
        End Function

#End Region

#Region " Validation Rules "

        ''' <summary>
        ''' No rules are added, so PropertyHasChanged finds nothing to check for any property.
        ''' </summary>
        Protected Overrides Sub AddBusinessRules()
        End Sub

#End Region

#Region " Authorization Rules "

        ''' <summary>
        ''' Add additional authorization rules.
        ''' </summary>
        Protected Overrides Sub AddAuthorizationRules()
        End Sub

#End Region

#Region " Factory Methods "
        ''' <summary>
        ''' All four permission checks return True unconditionally, so the SecurityException
        ''' branches in the factory methods and in Save are not taken as the code stands. A role
        ''' test placed in one of these methods applies to every caller of the matching factory
        ''' method and to Save.
        ''' </summary>
        Public Shared Function CanAddObject() As Boolean
            Return True
        End Function

        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        Public Shared Function CanEditObject() As Boolean
            Return True
        End Function

        Public Shared Function CanDeleteObject() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' DataPortal.Create builds the object through the private constructor. The portal marks it
        ''' new, so a later Save is routed to the insert path.
        ''' </summary>
        Public Shared Function NewClientEntry() As ClientEntry
            If Not CanAddObject() Then _
            Throw New System.Security.SecurityException("User not authorized to add")
            Return Csla.DataPortal.Create(Of ClientEntry)()
        End Function

        ''' <summary>
        ''' The data portal finds DataPortal_Fetch by the Criteria parameter type, so the argument
        ''' type, not a method name, picks the data method. An unknown code still returns an object,
        ''' with Exists False.
        ''' </summary>
        Public Shared Function GetClientEntry(ByVal clientCode As String) As ClientEntry
            If Not CanGetObject() Then _
            Throw New System.Security.SecurityException("User not authorized to view")
            Return Csla.DataPortal.Fetch(Of ClientEntry)(New Criteria(clientCode))
        End Function

        ''' <summary>
        ''' The integer id is turned into text for the Criteria, so 42 becomes "42" and is stored in
        ''' the ClientCode field. The delete therefore treats it as a client code. The call goes
        ''' straight to DataPortal_Delete(Criteria) without loading the object first.
        ''' </summary>
        Public Shared Sub DeleteClientEntry(ByVal id As Integer)
            If Not CanDeleteObject() Then _
            Throw New System.Security.SecurityException("User not authorized to delete")
            Csla.DataPortal.Delete(New Criteria(CStr(id)))
        End Sub

        ''' <summary>
        ''' The checks run in order. A deleted object needs delete rights, a new one needs add
        ''' rights, and every save, including those two cases, also needs edit rights. The data
        ''' portal then chooses DataPortal_Insert, DataPortal_Update or DataPortal_DeleteSelf from
        ''' IsNew and IsDeleted. Callers should keep the returned object rather than the reference
        ''' they called Save on.
        ''' </summary>
        Public Overrides Function Save() As ClientEntry
            If IsDeleted AndAlso Not CanDeleteObject() Then _
            Throw New System.Security.SecurityException("User not authorized to remove")
            If IsNew AndAlso Not CanAddObject() Then _
            Throw New System.Security.SecurityException("User not authorized to add")
            If Not CanEditObject() Then _
            Throw New System.Security.SecurityException("User not authorized to update")
            Return MyBase.Save()
        End Function
#End Region

#Region " Constructors "

        ''' <summary>
        ''' Keeps callers on the factory methods. The data portal can still create instances by
        ''' reflection through this non-public constructor.
        ''' </summary>
        Private Sub New()
            ' require use of factory methods
        End Sub

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Must be serializable to travel through the data portal. Nesting it inside ClientEntry
        ''' lets the portal work out which business type to create from the criteria alone.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            ''' <summary>
            ''' The constructor always assigns this field, so the "" initial value never survives; a
            ''' Nothing argument is stored as Nothing.
            ''' </summary>
            Public ClientCode As String = ""

            Public Sub New(ByVal clientCode As String)
                Me.ClientCode = clientCode
            End Sub
        End Class

        ''' <summary>
        ''' Load default values for the ClientEntry object.
        ''' </summary>
        ''' <remarks>If creating a new object not based on an existing one, 
        ''' no data is filled</remarks>
        Private Sub DataPortal_Create(ByVal criteria As Criteria)
        End Sub

        ''' <summary>
        ''' Load a ClientEntry object from the data store.
        ''' </summary>
        Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
            ' The connection string is looked up by name in the application configuration on every
            ' call. If that entry is missing, ConnectionStrings returns Nothing and reading
            ' ConnectionString throws before any database work starts.
            Using cn As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)
                cn.Open()
                Using sqlCom As SqlCommand = cn.CreateCommand
                    ' StoredProcedure makes the command text run as a procedure name, so
                    ' @clientCode binds as that procedure's parameter.
                    sqlCom.CommandType = CommandType.StoredProcedure
                    sqlCom.CommandText = "dbo.spClientGet"
                    sqlCom.Parameters.AddWithValue("@clientCode", criteria.ClientCode)
                    ' SafeDataReader wraps the SQL reader so that null columns come back as ""
                    ' from GetString, False from GetBoolean, an empty SmartDate from GetSmartDate
                    ' and Nothing from GetValue, instead of throwing.
                    Using dr As Csla.Data.SafeDataReader = New Csla.Data.SafeDataReader(sqlCom.ExecuteReader())
                        ' Each returned row overwrites every field, so if the procedure returns
                        ' several rows the last one wins. Zero rows leave all fields untouched and
                        ' mExist False.
                        While dr.Read
                            mClientCode = dr.GetString("ClientCode")
                            ' ClientName feeds mCompanyName; the CompanyName property has no
                            ' column of its own.
                            mCompanyName = dr.GetString("ClientName")
                            mAcctLinkKey = dr.GetString("AcctLinkKey")
                            mLastUpdated = dr.GetSmartDate("LastUpdated")
                            mInActive = dr.GetBoolean("InActive")
                            mIsCompany = dr.GetBoolean("IsCompany")
                            mIndividualGivenName = dr.GetString("IndGivenName")
                            mIndividualSurname = dr.GetString("IndSurname")
                            mRelationship = dr.GetString("Relationship")
                            ' ClientType feeds mBusinessType.
                            mBusinessType = dr.GetString("ClientType")
                            mPhone = dr.GetString("Phone")
                            mEmail = dr.GetString("Email")
                            mOfficeAddress = dr.GetString("OfficeAddress")
                            mOfficeSuburb = dr.GetString("OfficeSuburb")
                            mOfficeState = dr.GetString("OfficeState")
                            mOfficePostCode = dr.GetString("OfficePostCode")
                            mOfficeCountry = dr.GetString("OfficeCountry")
                            mWebsite = dr.GetString("Website")
                            mFax = dr.GetString("Fax")
                            mMobile = dr.GetString("Mobile")
                            mPostalAddress = dr.GetString("PostalAddress")
                            mPostalSuburb = dr.GetString("PostalSuburb")
                            mPostalState = dr.GetString("PostalState")
                            mPostalPostCode = dr.GetString("PostalPostCode")
                            mPostalCountry = dr.GetString("PostalCountry")
                            ' A null LumpSumExcess makes GetValue return Nothing, and
                            ' CDec(Nothing) is 0. A non-numeric string in the column would make
                            ' CDec throw InvalidCastException.
                            mLumpSumExcess = CDec(dr.GetValue("LumpSumExcess"))
                            mLoadingDiscount = CDec(dr.GetValue("LoadingDiscount"))
                            mPaymentTerms = dr.GetString("PaymentTerms")
                            mComments = dr.GetString("Comments")
                            mKeywords = dr.GetString("Keywords")
                            mABN = dr.GetString("ABN")
                            ' The ten string user fields are read with GetString, so any null
                            ' becomes "".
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
                            ' The ten Boolean user fields are read with GetBoolean, so any null
                            ' becomes False.
                            mUserField11 = dr.GetBoolean("UserField11")
                            mUserField12 = dr.GetBoolean("UserField12")
                            mUserField13 = dr.GetBoolean("UserField13")
                            mUserField14 = dr.GetBoolean("UserField14")
                            mUserField15 = dr.GetBoolean("UserField15")
                            mUserField16 = dr.GetBoolean("UserField16")
                            mUserField17 = dr.GetBoolean("UserField17")
                            mUserField18 = dr.GetBoolean("UserField18")
                            mUserField19 = dr.GetBoolean("UserField19")
                            mUserField20 = dr.GetBoolean("UserField20")
                            ' Set only after every column has been read. If a column name is
                            ' missing from the result, the reader throws first, and the object is
                            ' left with some fields filled and Exists still False.
                            mExist = True
                        End While
                        dr.Close()
                    End Using
                End Using
                cn.Close()
            End Using
        End Sub

        Protected Overrides Sub DataPortal_Insert()
        End Sub

        Protected Overrides Sub DataPortal_Update()
        End Sub

        Protected Overrides Sub DataPortal_DeleteSelf()
        End Sub

        ''' <summary>
        ''' Reached from DeleteClientEntry; criteria.ClientCode holds the text form of the integer
        ''' id passed there.
        ''' </summary>
        Private Sub DataPortal_Delete(ByVal criteria As Criteria)
            Using cn As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)
                cn.Open()
                Using sqlCom As SqlCommand = cn.CreateCommand
                End Using
                cn.Close()
            End Using
        End Sub

#End Region

    End Class
End Namespace
