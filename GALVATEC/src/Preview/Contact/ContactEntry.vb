Imports System.Security.Principal
Imports Csla
Imports GALVATEC.Preview.ImportData.Services
Namespace Preview.Contact
    ''' <summary>
    ''' Editable record for one contact, loaded by number through dbo.spContactGet. The fetch
    ''' assigns fields directly rather than through the setters, so loading does not raise change
    ''' events.
    ''' </summary>
    <Serializable()> _
Public Class ContactEntry
        Inherits BusinessBase(Of ContactEntry)

#Region "Business Methods"

        ''' <summary>
        ''' None of these fields has an initial value. On a new object, or before a fetch has
        ''' matched a row, strings are Nothing, the ID is 0 and the flag is False.
        ''' </summary>
        Private mContactID As Integer
        ''' <summary>
        ''' Each of these strings is filled in DataPortal_Fetch from the column whose name is the
        ''' field name without the leading m, and is changed afterwards only through its property
        ''' setter.
        ''' </summary>
        Private mSalutation As String
        Private mGivenName As String
        Private mSurname As String
        Private mJobTitle As String
        Private mDepartment As String
        ''' <summary>
        ''' mAddress, mSuburb, mState and mPostCode, together with mCountry, form the street
        ''' address; the postal fields below hold a second address that nothing in this class copies
        ''' from or compares with the first.
        ''' </summary>
        Private mAddress As String
        Private mSuburb As String
        Private mState As String
        Private mPostCode As String

        Private mCountry As String
        Private mPostalAddress As String
        Private mPostalSuburb As String
        Private mPostalState As String
        Private mPostalPostCode As String
        Private mPostalCountry As String
        ''' <summary>
        ''' Phone, fax, mobile and email are stored exactly as read or set; the class applies no
        ''' trimming, formatting or format check to them.
        ''' </summary>
        Private mPhone As String
        Private mFax As String
        Private mMobile As String
        Private mEmail As String
        ''' <summary>
        ''' Its setter compares with =, so assigning False to a freshly created object raises no
        ''' change, because the field already starts as False.
        ''' </summary>
        Private mIsMainContact As Boolean
        ''' <summary>
        ''' Ten free-form text fields exposed as strContactUserField1 to strContactUserField10; the
        ''' class gives them no meaning beyond storing them and reporting changes.
        ''' </summary>
        Private mUserField1 As String
        Private mUserField2 As String
        Private mUserField3 As String
        Private mUserField4 As String
        Private mUserField5 As String
        Private mUserField6 As String
        Private mUserField7 As String
        Private mUserField8 As String
        Private mUserField9 As String
        Private mUserField10 As String
        ''' <summary>
        ''' mComments, mCompanyName and mClientId are read by the fetch and exposed through
        ''' Comments, ContactCompanyName and ClientId; ClientId is kept as text, not as a number.
        ''' </summary>
        Private mComments As String
        Private mCompanyName As String
        Private mClientId As String

        ''' <summary>
        ''' Every property below follows this pattern. CanReadProperty(True) and
        ''' CanWriteProperty(True) throw a SecurityException when the user is denied, and
        ''' AddAuthorizationRules adds no rules, so both checks pass. PropertyHasChanged marks the
        ''' object dirty, runs any rules for the given name and raises PropertyChanged.
        ''' </summary>
        Public Property ContactID() As Integer
            Get
                Me.CanReadProperty(True)
                Return mContactID
            End Get
            Set(ByVal value As Integer)
                Me.CanWriteProperty(True)
                ' Only a real change marks the object dirty; assigning the same number does
                ' nothing.
                If Not mContactID.Equals(value) Then
                    ' The field is assigned before PropertyHasChanged runs, so any rule or
                    ' PropertyChanged handler that reads ContactID already sees the new number.
                    mContactID = value
                    ' Because GetIdValue returns this field, setting ContactID also changes which
                    ' other ContactEntry instances this one is considered equal to.
                    Me.PropertyHasChanged("ContactID")
                End If
            End Set
        End Property

        Public Property Salutation() As String

            Get
                Me.CanReadProperty(True)
                Return mSalutation
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                ' VB string comparison treats Nothing and "" as equal, so setting "" on a field
                ' that is still Nothing does not mark the object dirty.
                If mSalutation <> value Then
                    ' Store first, then notify; every setter in this class keeps that order, so
                    ' handlers always read the new value.
                    mSalutation = value
                    Me.PropertyHasChanged("Salutation")
                End If
            End Set
        End Property

        Public Property GivenName() As String

            Get
                Me.CanReadProperty(True)
                Return mGivenName
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                ' For example, with GivenName "Ann", setting "Anne" stores it, marks the object
                ' dirty and raises PropertyChanged for GivenName; setting "Anne" a second time
                ' leaves everything unchanged.
                If mGivenName <> value Then
                    mGivenName = value
                    Me.PropertyHasChanged("GivenName")
                End If
            End Set
        End Property

        Public Property Surname() As String
            Get
                Me.CanReadProperty(True)
                Return mSurname
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If mSurname <> value Then
                    ' Nothing is trimmed or normalised before storing, so changing " Smith" to
                    ' "Smith" is a real change and raises PropertyChanged again.
                    mSurname = value
                    Me.PropertyHasChanged("Surname")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Backed by mJobTitle, which is loaded from the "JobTitle" column, while the change is
        ''' reported as "ContactTitle".
        ''' </summary>
        Public Property ContactTitle() As String
            Get
                Me.CanReadProperty(True)
                Return mJobTitle
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If mJobTitle <> value Then
                    mJobTitle = value
                    Me.PropertyHasChanged("ContactTitle")
                End If
            End Set
        End Property

        Public Property ContactDepartment() As String

            Get
                Me.CanReadProperty(True)
                Return mDepartment
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If mDepartment <> value Then
                    ' Reported as "ContactDepartment", matching the property name, while the field
                    ' is loaded from the Department column.
                    mDepartment = value
                    Me.PropertyHasChanged("ContactDepartment")
                End If
            End Set
        End Property

        Public Property ContactAddress() As String

            Get
                Me.CanReadProperty(True)
                Return mAddress
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                ' This is the street address; the postal address has its own property,
                ' ContactPostalAddress, and changing one leaves the other as it is.
                If mAddress <> value Then
                    mAddress = value
                    Me.PropertyHasChanged("ContactAddress")
                End If
            End Set
        End Property

        Public Property Phone() As String

            Get
                Me.CanReadProperty(True)
                Return mPhone
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If mPhone <> value Then
                    mPhone = value
                    Me.PropertyHasChanged("Phone")
                End If
            End Set
        End Property

        Public Property ContactFax() As String
            Get
                Me.CanReadProperty(True)
                Return mFax
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If mFax <> value Then
                    mFax = value
                    ' Reported as "ContactFax", which matches this property name, although the
                    ' field is loaded from the Fax column.
                    Me.PropertyHasChanged("ContactFax")
                End If
            End Set
        End Property

        Public Property ContactMobile() As String
            Get
                Me.CanReadProperty(True)
                Return mMobile
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If mMobile <> value Then
                    mMobile = value
                    Me.PropertyHasChanged("ContactMobile")
                End If
            End Set
        End Property

        Public Property Email() As String
            Get
                Me.CanReadProperty(True)
                Return mEmail
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If mEmail <> value Then
                    mEmail = value
                    ' Any string is accepted here, including one without an @, because nothing
                    ' checks the value before it is stored.
                    Me.PropertyHasChanged("Email")
                End If
            End Set
        End Property

        Public Property Comments() As String
            Get
                Me.CanReadProperty(True)
                Return mComments
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                ' Not x = value tests the same thing as x <> value, so Nothing and "" again count
                ' as equal here and in every string setter below.
                If Not mComments = value Then
                    mComments = value
                    Me.PropertyHasChanged("Comments")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Change notification and any rules for this value use the name "IsMainContact", not the
        ''' property name.
        ''' </summary>
        Public Property bolMainContact() As Boolean
            Get
                Me.CanReadProperty(True)
                Return mIsMainContact
            End Get
            Set(ByVal value As Boolean)
                Me.CanWriteProperty(True)
                ' For example, on a fresh object the flag is False, so setting False does nothing,
                ' while setting True marks the object dirty and reports IsMainContact.
                If Not mIsMainContact = value Then
                    mIsMainContact = value
                    Me.PropertyHasChanged("IsMainContact")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The user-field properties report changes as "UserField1" through "UserField10", which
        ''' differ from the property names.
        ''' </summary>
        Public Property strContactUserField1() As String

            Get
                Me.CanReadProperty(True)
                Return mUserField1
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField1 = value Then
                    mUserField1 = value
                    Me.PropertyHasChanged("UserField1")
                End If
            End Set
        End Property


        Public Property strContactUserField2() As String

            Get
                Me.CanReadProperty(True)
                Return mUserField2
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField2 = value Then
                    mUserField2 = value
                    Me.PropertyHasChanged("UserField2")
                End If
            End Set
        End Property

        Public Property strContactUserField3() As String
            Get
                Me.CanReadProperty(True)
                Return mUserField3
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField3 = value Then
                    mUserField3 = value
                    Me.PropertyHasChanged("UserField3")
                End If
            End Set
        End Property

        Public Property strContactUserField4() As String

            Get
                Me.CanReadProperty(True)
                Return mUserField4
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField4 = value Then
                    mUserField4 = value
                    Me.PropertyHasChanged("UserField4")
                End If
            End Set
        End Property

        Public Property strContactUserField5() As String
            Get
                Me.CanReadProperty(True)
                Return mUserField5
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField5 = value Then
                    mUserField5 = value
                    Me.PropertyHasChanged("UserField5")
                End If
            End Set
        End Property

        Public Property strContactUserField6() As String

            Get
                Me.CanReadProperty(True)
                Return mUserField6
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField6 = value Then
                    mUserField6 = value
                    Me.PropertyHasChanged("UserField6")
                End If
            End Set
        End Property

        Public Property strContactUserField7() As String

            Get
                Me.CanReadProperty(True)
                Return mUserField7
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField7 = value Then
                    mUserField7 = value
                    Me.PropertyHasChanged("UserField7")
                End If
            End Set
        End Property

        Public Property strContactUserField8() As String

            Get
                Me.CanReadProperty(True)
                Return mUserField8
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField8 = value Then
                    mUserField8 = value
                    Me.PropertyHasChanged("UserField8")
                End If
            End Set
        End Property

        Public Property strContactUserField9() As String
            Get
                Me.CanReadProperty(True)
                Return mUserField9
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField9 = value Then
                    mUserField9 = value
                    Me.PropertyHasChanged("UserField9")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reported as "Suburb" rather than the property name. State, PostCode, the postal fields,
        ''' Country and CompanyName likewise use names that differ from their properties.
        ''' </summary>
        Public Property ContactSuburb() As String
            Get
                Me.CanReadProperty(True)
                Return mSuburb
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mSuburb = value Then
                    mSuburb = value
                    Me.PropertyHasChanged("Suburb")
                End If
            End Set
        End Property

        Public Property strContactUserField10() As String
            Get
                Me.CanReadProperty(True)
                Return mUserField10
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mUserField10 = value Then
                    mUserField10 = value
                    Me.PropertyHasChanged("UserField10")
                End If
            End Set
        End Property

        Public Property ContactState() As String

            Get
                Me.CanReadProperty(True)
                Return mState
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mState = value Then
                    mState = value
                    ' State and postal state are independent: setting ContactState to "North"
                    ' leaves ContactPostalState as it was.
                    Me.PropertyHasChanged("State")
                End If
            End Set
        End Property

        Public Property ContactPostCode() As String
            Get
                Me.CanReadProperty(True)
                Return mPostCode
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mPostCode = value Then
                    mPostCode = value
                    ' Post codes are kept as strings, so a leading zero, as in "0800", is
                    ' preserved where an integer would drop it.
                    Me.PropertyHasChanged("PostCode")
                End If
            End Set
        End Property

        Public Property ContactPostalAddress() As String

            Get
                Me.CanReadProperty(True)
                Return mPostalAddress
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mPostalAddress = value Then
                    mPostalAddress = value
                    Me.PropertyHasChanged("PostalAddress")
                End If
            End Set
        End Property

        Public Property ContactPostalSuburb() As String
            Get
                Me.CanReadProperty(True)
                Return mPostalSuburb
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mPostalSuburb = value Then
                    mPostalSuburb = value
                    Me.PropertyHasChanged("PostalSuburb")
                End If
            End Set
        End Property

        Public Property ContactPostalState() As String

            Get
                Me.CanReadProperty(True)
                Return mPostalState
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mPostalState = value Then
                    mPostalState = value
                    Me.PropertyHasChanged("PostalState")
                End If
            End Set
        End Property

        Public Property ContactPostalPostCode() As String
            Get
                Me.CanReadProperty(True)
                Return mPostalPostCode
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mPostalPostCode = value Then
                    mPostalPostCode = value
                    Me.PropertyHasChanged("PostalPostCode")
                End If
            End Set
        End Property

        Public Property ContactCountry() As String
            Get
                Me.CanReadProperty(True)
                Return mCountry
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mCountry = value Then
                    mCountry = value
                    Me.PropertyHasChanged("Country")
                End If
            End Set
        End Property

        Public Property ContactPostalCountry() As String
            Get
                Me.CanReadProperty(True)
                Return mPostalCountry
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mPostalCountry = value Then
                    mPostalCountry = value
                    Me.PropertyHasChanged("PostalCountry")
                End If
            End Set
        End Property

        Public Property ClientId() As String
            Get
                Me.CanReadProperty(True)
                Return mClientId
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mClientId = value Then
                    mClientId = value
                    ' Unlike the address fields, this change is reported as "ClientId", the same
                    ' name as the property.
                    Me.PropertyHasChanged("ClientId")
                End If
            End Set
        End Property

        Public Property ContactCompanyName() As String
            Get
                Me.CanReadProperty(True)
                Return mCompanyName
            End Get
            Set(ByVal value As String)
                Me.CanWriteProperty(True)
                If Not mCompanyName = value Then
                    mCompanyName = value
                    Me.PropertyHasChanged("CompanyName")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Returns the base flag unchanged: it becomes True through PropertyHasChanged in the
        ''' setters, while the direct field assignments in DataPortal_Fetch do not set it.
        ''' </summary>
        Public Overrides ReadOnly Property IsDirty() As Boolean
            Get
                Return MyBase.IsDirty
            End Get
        End Property

        Public Overrides ReadOnly Property IsValid() As Boolean
            Get
                ' Reports the base result unchanged; CSLA's Save throws rather than saving an
                ' object whose IsValid is False.
                Return MyBase.IsValid
            End Get
        End Property

        ''' <summary>
        ''' CSLA uses the contact number for equality, so two instances with the same ID compare
        ''' equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            ' For example, a new object and one fetched with an ID that matched no row both return
            ' 0 here, so CSLA treats them as equal.
            Return mContactID
        End Function

#End Region

#Region "Validation Rules"

        ''' <summary>
        ''' No validation rules are registered, so nothing in this class marks the object invalid.
        ''' </summary>
        Protected Overrides Sub AddBusinessRules()

        End Sub

#End Region

#Region "Authorization Rules"

        Protected Overrides Sub AddAuthorizationRules()

        End Sub

        ''' <summary>
        ''' All four permission checks always return True, so the SecurityException branches in the
        ''' factory methods and in Save never run.
        ''' </summary>
        Public Shared Function CanAddObject() As Boolean

            ' Shared, so a caller can test the permission before any ContactEntry exists, for
            ' example before calling NewContactEntry.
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

#End Region

#Region "Factory Methods"

        ''' <summary>
        ''' Going through the data portal marks the object as new. DataPortal_Create sets no fields,
        ''' so every value starts as Nothing, False or 0.
        ''' </summary>
        Public Shared Function NewContactEntry() As ContactEntry
            If Not CanAddObject() Then
                Throw New System.Security.SecurityException("User not authorized to add")
            End If
            ' The data portal builds the instance through the private parameterless constructor,
            ' so callers cannot use New directly but this call still can.
            Return DataPortal.Create(Of ContactEntry)()
        End Function

        ''' <summary>
        ''' If no row matches the ID, the fetch sets nothing, and the returned object keeps its
        ''' default values instead of raising an error.
        ''' </summary>
        Public Shared Function GetContactEntry(ByVal id As Integer) As ContactEntry
            If Not CanGetObject() Then
                Throw New System.Security.SecurityException("User not authorized to view")
            End If
            ' For example, GetContactEntry(12) wraps 12 in a Criteria, and the data portal passes
            ' it to DataPortal_Fetch, which runs dbo.spContactGet with @ContactID set to 12.
            Return DataPortal.Fetch(Of ContactEntry)(New Criteria(id))
        End Function

        ''' <summary>
        ''' Deletes by ID without loading the object first.
        ''' </summary>
        Public Shared Sub DeleteContactEntry(ByVal id As Integer)
            If Not CanDeleteObject() Then Throw New System.Security.SecurityException("User not authorized to delete")
            ' The data portal matches this Criteria to DataPortal_Delete(Criteria); no
            ' ContactEntry is fetched or returned.
            DataPortal.Delete(New Criteria(id))
        End Sub

        ''' <summary>
        ''' The ElseIf chain moves on whenever an earlier permission is granted. A deleted or new
        ''' object therefore also has to pass CanEditObject.
        ''' </summary>
        Public Overrides Function Save() As ContactEntry

            ' For example, for a fetched object IsDeleted and IsNew are False, so the first two
            ' tests fail and only CanEditObject is checked; for a new one, CanAddObject and then
            ' CanEditObject are checked.
            If Me.IsDeleted AndAlso Not CanDeleteObject() Then
                Throw New System.Security.SecurityException("User not authorized to remove")
            ElseIf Me.IsNew AndAlso Not CanAddObject() Then
                Throw New System.Security.SecurityException("User not authorized to add")
            ElseIf Not CanEditObject() Then
                Throw New System.Security.SecurityException("User not authorized to update")
            End If

            ' Callers must keep the returned object. Through a remote data portal it is a new
            ' copy, and the instance Save was called on is no longer current.
            Return MyBase.Save()

        End Function

        ''' <summary>
        ''' Private, so outside code must use the factory methods; the data portal still reaches it
        ''' by reflection when it creates or fetches an instance.
        ''' </summary>
        Private Sub New()

        End Sub

#End Region

#Region "Data Access"

        ''' <summary>
        ''' Serializable so the ID can cross a remote data portal. Its type also selects the
        ''' DataPortal_Create, DataPortal_Fetch and DataPortal_Delete overloads below.
        ''' </summary>
        <Serializable()> _
Private Class Criteria

            ''' <summary>
            ''' Set once in the constructor and exposed only through the read-only Id, so the ID
            ''' carried to the data portal cannot change on the way.
            ''' </summary>
            Private mId As Integer
            Public ReadOnly Property Id() As Integer
                Get
                    Return mId
                End Get
            End Property

            Public Sub New(ByVal id As Integer)

                mId = id
            End Sub

        End Class

        Private Sub DataPortal_Create(ByVal criteria As Criteria)

        End Sub

        ''' <summary>
        ''' The data portal finds this private method by reflection, matching the Criteria parameter
        ''' type.
        ''' </summary>
        Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
            ' Each fetch opens its own connection from the "LatiWeb" entry; the nested Using
            ' blocks dispose the reader, the command and the connection in that order, even when a
            ' read throws.
            Using connection As New SqlClient.SqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                connection.Open()
                Using command As SqlClient.SqlCommand = connection.CreateCommand


                    ' As a stored procedure call, the ID travels as a typed parameter rather than
                    ' being placed into SQL text.
                    command.CommandType = CommandType.StoredProcedure


                    command.CommandText = "dbo.spContactGet"


                    ' AddWithValue takes its SQL type from the Integer, so @ContactID is sent as
                    ' an int.
                    command.Parameters.AddWithValue("@ContactID", criteria.Id)

                    ' ExecuteReader needs the connection that was opened above; wrapping the
                    ' reader in SafeDataReader changes how NULLs are returned, not which rows are
                    ' read.
                    Using dr As New Csla.Data.SafeDataReader(command.ExecuteReader)

                        ' If the procedure returns several rows, the last one wins. If it returns
                        ' none, every field keeps its earlier value.
                        Do While dr.Read

                            ' SafeDataReader reads NULL as 0, "" or False, so strings loaded here
                            ' are never Nothing.
                            mContactID = dr.GetInt32("ContactID")

                            ' Each column name has to appear in the procedure's result; a missing
                            ' one makes GetOrdinal throw IndexOutOfRangeException, and the fetch
                            ' stops with some fields already overwritten.
                            mSalutation = dr.GetString("Salutation")
                            mGivenName = dr.GetString("GivenName")
                            mSurname = dr.GetString("Surname")
                            mJobTitle = dr.GetString("JobTitle")
                            mDepartment = dr.GetString("Department")
                            mAddress = dr.GetString("Address")
                            mSuburb = dr.GetString("Suburb")
                            mState = dr.GetString("State")
                            mPostCode = dr.GetString("PostCode")
                            mCountry = dr.GetString("Country")
                            ' Postal columns are read separately from the street ones, so a row
                            ' with only a street address leaves the postal fields as empty
                            ' strings.
                            mPostalAddress = dr.GetString("PostalAddress")
                            mPostalSuburb = dr.GetString("PostalSuburb")
                            mPostalState = dr.GetString("PostalState")
                            mPostalPostCode = dr.GetString("PostalPostCode")
                            mPostalCountry = dr.GetString("PostalCountry")
                            mPhone = dr.GetString("Phone")
                            mFax = dr.GetString("Fax")
                            mMobile = dr.GetString("Mobile")
                            mEmail = dr.GetString("Email")
                            ' A NULL flag reads as False, so such a contact is not treated as the
                            ' main contact.
                            mIsMainContact = dr.GetBoolean("IsMainContact")
                            ' The ten user fields map one to one onto the columns UserField1 to
                            ' UserField10, the same names their setters report.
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
                            mComments = dr.GetString("Comments")
                            mCompanyName = dr.GetString("CompanyName")
                            ' GetString expects a character column; if ClientId came back as a
                            ' number, this read would throw InvalidCastException.
                            mClientId = dr.GetString("ClientId")
                        Loop
                        ' Disposal at End Using also closes the reader; closing it here first has
                        ' no further effect.
                        dr.Close()
                    End Using
                End Using
                ' Likewise, End Using disposes and closes the connection, so this call only closes
                ' it slightly earlier.
                connection.Close()
            End Using
        End Sub

        Protected Overrides Sub DataPortal_Insert()

        End Sub

        Protected Overrides Sub DataPortal_Update()

        End Sub

        Protected Overrides Sub DataPortal_DeleteSelf()

        End Sub

        Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        End Sub

#End Region

    End Class
End Namespace
