' Holds one client contact as a read-only CSLA object, filled from one row of a SafeDataReader. A
' caller in the same assembly passes a positioned reader to GetClientContact, which runs the
' private constructor and then Fetch. Fetch copies each column into the backing fields once. The
' properties then only read those fields, and both the object's identity and its text form come
' from the contact ID.
Imports Csla
Imports Csla.Data

Namespace Client.List

<Serializable()> _
Public Class ClientContact
    Inherits ReadOnlyBase(Of ClientContact)

#Region " Business Methods "

    ''' <summary>
    ''' Starts True and becomes False only at the end of Fetch, so an instance made with the
    ''' parameterless constructor reports itself empty.
    ''' </summary>
    Private mIsEmpty As Boolean = True
    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return mIsEmpty
        End Get
    End Property

    ''' <summary>
    ''' Zero until Fetch runs, so an empty contact has ID 0, and GetIdValue and ToString reflect
    ''' that.
    ''' </summary>
    Private mContID As Integer = 0
    Public ReadOnly Property ContID() As Integer
        Get
            Return mContID
        End Get
    End Property

    Private mContClientCode As String = ""
    Public ReadOnly Property ContClientCode() As String
        Get
            Return mContClientCode
        End Get
    End Property

    Private mContSal As String = ""
    Public ReadOnly Property ContSal() As String
        Get
            Return mContSal
        End Get
    End Property

    Private mContGivenName As String = ""
    Public ReadOnly Property ContGivenName() As String
        Get
            Return mContGivenName
        End Get
    End Property


    Private mContSurname As String = ""
    Public ReadOnly Property ContSurname() As String
        Get
            Return mContSurname
        End Get
    End Property

    Private mContIsMain As Boolean = False
    Public ReadOnly Property ContIsMain() As Boolean
        Get
            Return mContIsMain
        End Get
    End Property


    Private mContComments As String = ""
    Public ReadOnly Property ContComments() As String
        Get
            Return mContComments
        End Get
    End Property

    Private mContPhone As String = ""
    Public ReadOnly Property ContPhone() As String
        Get
            Return mContPhone
        End Get
    End Property

    Private mContMobile As String = ""
    Public ReadOnly Property ContMobile() As String
        Get
            Return mContMobile
        End Get
    End Property

    Private mContEmail As String = ""
    Public ReadOnly Property ContEmail() As String
        Get
            Return mContEmail
        End Get
    End Property

    Private mContFax As String = ""
    Public ReadOnly Property ContFax() As String
        Get
            Return mContFax
        End Get
    End Property

    Private mContJobTitle As String = ""
    Public ReadOnly Property ContJobTitle() As String
        Get
            Return mContJobTitle
        End Get
    End Property

    Private mContDept As String = ""
    Public ReadOnly Property ContDept() As String
        Get
            Return mContDept
        End Get
    End Property

    ''' <summary>
    ''' Unlike the contact fields above, the office and postal fields have no initializer. On an
    ''' empty instance these properties return Nothing rather than "".
    ''' </summary>
    Private mOfficeAddress As String
    Public ReadOnly Property OfficeAddress() As String
        Get
            Return mOfficeAddress
        End Get
    End Property

    Private mOfficeState As String
    Public ReadOnly Property OfficeState() As String
        Get
            Return mOfficeState
        End Get
    End Property

    Private mOfficeSuburb As String
    Public ReadOnly Property OfficeSuburb() As String
        Get
            Return mOfficeSuburb
        End Get
    End Property

    Private mOfficeCountry As String
    Public ReadOnly Property OfficeCountry() As String
        Get
            Return mOfficeCountry
        End Get
    End Property

    Private mOfficePostCode As String
    Public ReadOnly Property OfficePostCode() As String
        Get
            Return mOfficePostCode
        End Get
    End Property

    Private mPostalAddress As String
    Public ReadOnly Property PostalAddress() As String
        Get
            Return mPostalAddress
        End Get
    End Property

    Private mPostalState As String
    Public ReadOnly Property PostalState() As String
        Get
            Return mPostalState
        End Get
    End Property

    Private mPostalSuburb As String
    Public ReadOnly Property PostalSuburb() As String
        Get
            Return mPostalSuburb
        End Get
    End Property

    Private mPostalCountry As String
    Public ReadOnly Property PostalCountry() As String
        Get
            Return mPostalCountry
        End Get
    End Property

    Private mPostalPostCode As String
    Public ReadOnly Property PostalPostCode() As String
        Get
            Return mPostalPostCode
        End Get
    End Property

    ''' <summary>
    ''' CSLA uses this value for equality and hashing, so two ClientContact objects with the same
    ''' ContactID compare equal even if their other fields differ.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return mContID
    End Function

    ''' <summary>
    ''' Returns only the ID as text, for example "42" for ContactID 42, not the contact's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mContID.ToString
    End Function

#End Region

#Region " Factory Methods "
    ''' <summary>
    ''' Friend, so only code in this assembly can create an unfetched placeholder whose IsEmpty
    ''' stays True.
    ''' </summary>
    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Private, so a fetched instance can be built only through GetClientContact.
    ''' </summary>
    Private Sub New(ByVal dr As SafeDataReader)
        Fetch(dr)
    End Sub

    ''' <summary>
    ''' Reads from the reader's current row and does not advance it. The caller must have called
    ''' Read on the reader first.
    ''' </summary>
    Friend Shared Function GetClientContact(ByVal dr As SafeDataReader) As ClientContact
        Return New ClientContact(dr)
    End Function

    ''' <summary>
    ''' Columns are read by name, so a query that renames or leaves out any of these columns fails
    ''' here. The SafeDataReader string reads give "" for a database null instead of Nothing.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader)
        With dr
            mContID = .GetInt32("ContactID")
            mContClientCode = .GetString("ClientId")
            mContSal = .GetString("ContactSalutation")
            mContGivenName = .GetString("ContactGivenName")
            mContSurname = .GetString("ContactSurname")
            ' GetValue returns an Object, which is converted implicitly to the Boolean field
            ' rather than read through a typed getter.
            mContIsMain = .GetValue("bolMainContact")
            mContComments = .GetString("ContactComments")
            mContPhone = .GetString("ContactPhone")
            mContMobile = .GetString("ContactMobile")
            mContEmail = .GetString("ContactEMail")
            mContFax = .GetString("ContactFax")
            mContJobTitle = .GetString("ContactTitle")
            mContDept = .GetString("ContactDepartment")
            ' After a fetch, the office and postal properties hold "" for null columns, which
            ' differs from the Nothing they return on an empty instance.
            mOfficeAddress = .GetString("OfficeAddress")
            mOfficeState = .GetString("OfficeState")
            mOfficeSuburb = .GetString("OfficeSuburb")
            mOfficeCountry = .GetString("OfficeCountry")
            mOfficePostCode = .GetString("OfficePostCode")
            mPostalAddress = .GetString("PostalAddress")
            mPostalState = .GetString("PostalState")
            mPostalSuburb = .GetString("PostalSuburb")
            mPostalCountry = .GetString("PostalCountry")
            mPostalPostCode = .GetString("PostalPostCode")
        End With
        ' Set only after every column has been read. If any read above throws, the object is never
        ' handed out by the factory.
        mIsEmpty = False
    End Sub

#End Region

End Class

End Namespace
