' Loads a read-only, filtered list of contacts from the SQL Server database named by the "LatiWeb"
' connection string. GetList packs six search values into a Criteria object, which turns empty
' values into "%", except the client code, which becomes Nothing. The CSLA DataPortal then calls
' DataPortal_Fetch, which runs dbo.spContactGetList and asks ContactInfo.GetContactInfo to build
' one item per returned row. Each ContactInfo property read goes through CSLA's per-property
' authorization check.
Imports System.Security.Principal
Imports Csla
Imports GALVATEC.Preview.ImportData.Services

Namespace Preview.Contact.List
    ''' <summary>
    ''' One contact row, filled once from a data reader and exposed only through read-only
    ''' properties.
    ''' </summary>
    <Serializable()> _
Public Class ContactInfo
        Inherits ReadOnlyBase(Of ContactInfo)

#Region "Business Methods"

        Private mContactId As Integer = 0
        Private mSalutation As String = String.Empty
        Private mGivenName As String = String.Empty
        Private mSurname As String = String.Empty
        Private mComments As String = String.Empty
        Private mPhone As String = String.Empty
        Private mEmail As String = String.Empty
        Private mIsMainContact As Boolean
        Private mMobile As String = String.Empty
        Private mJobTitle As String = String.Empty
        Private mFax As String = String.Empty


        ''' <summary>
        ''' CanReadProperty(True) makes CSLA check the current user's read permission for the
        ''' calling property and throw when access is denied, instead of returning a default value.
        ''' </summary>
        Public ReadOnly Property ContactId() As Integer
            Get
                CanReadProperty(True)
                Return mContactId
            End Get
        End Property

        Public ReadOnly Property Salutation() As String
            Get
                CanReadProperty(True)
                Return mSalutation
            End Get
        End Property

        Public ReadOnly Property GivenName() As String
            Get
                CanReadProperty(True)
                Return mGivenName
            End Get
        End Property

        Public ReadOnly Property Surname() As String
            Get
                CanReadProperty(True)
                Return mSurname
            End Get
        End Property

        Public ReadOnly Property Comments() As String
            Get
                CanReadProperty(True)
                Return mComments
            End Get
        End Property

        Public ReadOnly Property Phone() As String
            Get
                CanReadProperty(True)
                Return mPhone
            End Get
        End Property

        Public ReadOnly Property Email() As String
            Get
                CanReadProperty(True)
                Return mEmail
            End Get
        End Property
        Public ReadOnly Property IsMainContact() As Boolean
            Get
                CanReadProperty(True)
                Return mIsMainContact
            End Get
        End Property
        Public ReadOnly Property Mobile() As String
            Get
                CanReadProperty(True)
                Return mMobile
            End Get
        End Property
        Public ReadOnly Property JobTitle() As String
            Get
                CanReadProperty(True)
                Return mJobTitle
            End Get
        End Property
        Public ReadOnly Property Fax() As String
            Get
                CanReadProperty(True)
                Return mFax
            End Get
        End Property
        ''' <summary>
        ''' The contact id is the identity used for equality, so items with the same id compare
        ''' equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object

            Return mContactId

        End Function


        ''' <summary>
        ''' Only the given name is returned, so two contacts sharing a given name look identical
        ''' when shown as text.
        ''' </summary>
        Public Overrides Function ToString() As String

            Return mGivenName

        End Function

#End Region

#Region "Factory Methods"

        Private Sub New()

            ' require use of factory methods
        End Sub

        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)

            Fetch(dr)
        End Sub

        ''' <summary>
        ''' Friend factory used by ContactList.DataPortal_Fetch; the reader must already be
        ''' positioned on a row.
        ''' </summary>
        Friend Shared Function GetContactInfo(ByVal dr As Csla.Data.SafeDataReader) As ContactInfo

            Return New ContactInfo(dr)
        End Function

#End Region

#Region "Data Access"

        ''' <summary>
        ''' The id is read as a raw value and converted with CInt, so any numeric id column within
        ''' the Integer range converts, while a larger value raises OverflowException. The string
        ''' columns come back as "" for NULL through SafeDataReader.
        ''' </summary>
        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

            ' load values from database record
            mContactId = CInt(dr.GetValue("ContactId"))
            mSalutation = dr.GetString("Salutation")
            mGivenName = dr.GetString("GivenName")
            mSurname = dr.GetString("Surname")
            mComments = dr.GetString("Comments")
            mPhone = dr.GetString("Phone")
            mEmail = dr.GetString("Email")
            ' SafeDataReader.GetBoolean returns False for a NULL, so a missing flag reads as not
            ' the main contact.
            mIsMainContact = dr.GetBoolean("IsMainContact")
            mMobile = dr.GetString("Mobile")
            mJobTitle = dr.GetString("JobTitle")
            mFax = dr.GetString("Fax")
        End Sub

#End Region

    End Class

''' <summary>
''' Read-only collection of ContactInfo items, created only through GetList.
''' </summary>
<Serializable()> _
    Public Class ContactList
    Inherits ReadOnlyListBase(Of ContactList, ContactInfo)

#Region " Business Methods "

    ''' <summary>
    ''' Always returns True, so no caller is refused the list.
    ''' </summary>
    Public Shared Function CanGetObject() As Boolean
        Return True
    End Function

#End Region

#Region "Factory Methods"

    ''' <summary>
    ''' An empty argument leaves that filter open; Criteria decides how each one is defaulted before
    ''' the query.
    ''' </summary>
    Public Shared Function GetList(ByVal givenName As String, ByVal surname As String, ByVal email As String, ByVal clientCode As String, ByVal companyName As String, ByVal phoneNo As String) As ContactList
        Return DataPortal.Fetch(Of ContactList)(New Criteria(givenName, surname, email, clientCode, companyName, phoneNo))
    End Function

    Private Sub New()
        ' require use of factory methods
    End Sub

#End Region

#Region "Data Access"
    ''' <summary>
    ''' Serializable so it can travel through the DataPortal; its public fields are read directly by
    ''' DataPortal_Fetch.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Public GivenName As String
        Public Surname As String
        Public Email As String
        Public ClientCode As String
        Public CompanyName As String
        Public PhoneNo As String
        Public Sub New(ByVal givenName As String, ByVal surname As String, ByVal email As String, ByVal clientCode As String, ByVal companyName As String, ByVal phoneNo As String)

            ' VB treats Nothing as equal to "", so a null or empty value becomes "%", the SQL LIKE
            ' any-text wildcard. For example, surname "" is sent as "%".
            If givenName = "" Then givenName = "%"
            If surname = "" Then surname = "%"
            If email = "" Then email = "%"
            If companyName = "" Then companyName = "%"
            ' The client code is the exception: an empty value becomes Nothing rather than "%", so
            ' @ClientCode is added with a Nothing value instead of a wildcard.
            If clientCode = "" Then clientCode = Nothing
            If phoneNo = "" Then phoneNo = "%"
            Me.GivenName = givenName
            Me.Surname = surname
            Me.Email = email
            Me.CompanyName = companyName
            Me.ClientCode = clientCode
            Me.PhoneNo = phoneNo


        End Sub
    End Class

    ''' <summary>
    ''' Follows the same flow as the client list: notifications are turned off and the list
    ''' unlocked, one item is added per row, then the list is locked again. A criteria object of
    ''' another type makes DirectCast throw.
    ''' </summary>
    Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

        Dim cri As Criteria = DirectCast(criteria, Criteria)
        ' Without clearing IsReadOnly, ReadOnlyListBase would reject the Add calls below.
        RaiseListChangedEvents = False
        IsReadOnly = False

        Using connection As New SqlClient.SqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)


            connection.Open()


            Using command As SqlClient.SqlCommand = connection.CreateCommand


                command.CommandText = "dbo.spContactGetList"


                command.CommandType = CommandType.StoredProcedure


                command.Parameters.AddWithValue("@GivenName", cri.GivenName)
                command.Parameters.AddWithValue("@Surname", cri.Surname)
                command.Parameters.AddWithValue("@Email", cri.Email)
                command.Parameters.AddWithValue("@ClientCode", cri.ClientCode)
                command.Parameters.AddWithValue("@CompanyName", cri.CompanyName)
                command.Parameters.AddWithValue("@PhoneNo", cri.PhoneNo)
                ' Rows are added in the order the procedure returns them; a result with no rows
                ' leaves an empty list.
                Using dr As New Csla.Data.SafeDataReader(command.ExecuteReader)
                    Do While dr.Read

                        Me.Add(ContactInfo.GetContactInfo(dr))

                    Loop
                End Using
            End Using
        End Using

        ' Re-locks the list so callers cannot change it, then turns ListChanged notifications back
        ' on.
        IsReadOnly = True
        RaiseListChangedEvents = True

    End Sub

#End Region

End Class
End Namespace
