' Loads a read-only, filtered list of client summaries from the SQL Server database named by the
' "LatiWeb" connection string. GetList wraps its filter arguments in a Criteria object, which
' replaces each empty argument with "%". It hands that object to the CSLA DataPortal, which calls
' DataPortal_Fetch. That method runs the dbo.spClientGetList stored procedure and, for each
' returned row, asks ClientInfo.GetClientInfo to build one item from the reader's current record.
' The list is unlocked only while rows are being added and is read-only again afterwards.
Imports System.Security.Principal
Imports Csla
Imports GALVATEC.Preview.ImportData.Services

Namespace Preview.Client.List
    ''' <summary>
    ''' One row of the client list; its values are set once from a data reader in Fetch and are
    ''' exposed afterwards only through read-only properties.
    ''' </summary>
    <Serializable()> _
    Public Class ClientInfo
        Inherits ReadOnlyBase(Of ClientInfo)

#Region "Business Properties and Methods"
        ''' <summary>
        ''' Every field starts as an empty string, so these fields hold "" rather than Nothing even
        ''' before Fetch runs.
        ''' </summary>
        Private mClientCode As String = String.Empty
        Private mCompanyName As String = String.Empty
        Private mCategory As String = String.Empty
        Private mRelationship As String = String.Empty
        Private mOfficeAddress As String = String.Empty
        Private mPostalAddress As String = String.Empty
        Private mFax As String = String.Empty
        Private mPhone As String = String.Empty

        Public ReadOnly Property ClientCode() As String
            Get
                Return mClientCode
            End Get
        End Property

        Public ReadOnly Property CompanyName() As String
            Get
                Return mCompanyName
            End Get
        End Property

        Public ReadOnly Property Category() As String
            Get
                Return mCategory
            End Get
        End Property
        Public ReadOnly Property Relationship() As String
            Get
                Return mRelationship
            End Get
        End Property
        Public ReadOnly Property OfficeAddress() As String
            Get
                Return mOfficeAddress
            End Get
        End Property
        Public ReadOnly Property PostalAddress() As String
            Get
                Return mPostalAddress
            End Get
        End Property
        ''' <summary>
        ''' Prefers the office address and falls back to the postal one. With an empty office
        ''' address and a non-empty postal address, the postal value is returned; when both are
        ''' empty the result is an empty string.
        ''' </summary>
        Public ReadOnly Property Address() As String
            Get
                If Not String.IsNullOrEmpty(mOfficeAddress) Then
                    Return mOfficeAddress
                Else
                    Return mPostalAddress
                End If
            End Get
        End Property
        Public ReadOnly Property Fax() As String
            Get
                Return mFax
            End Get
        End Property
        Public ReadOnly Property Phone() As String
            Get
                Return mPhone
            End Get
        End Property

        ''' <summary>
        ''' The client code is the identity that CSLA's ReadOnlyBase uses for Equals and
        ''' GetHashCode, so two items with the same code compare equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object

            Return mClientCode

        End Function

        ''' <summary>
        ''' Returns the company name, not the client code, whenever the item is turned into text.
        ''' </summary>
        Public Overrides Function ToString() As String

            Return mCompanyName

        End Function

#End Region

#Region "Factory Methods"

        Private Sub New()

            ' require use of factory methods
        End Sub

        ''' <summary>
        ''' This is the only path that fills an instance. The reader must already be positioned on a
        ''' row, as DataPortal_Fetch ensures by calling it only after dr.Read returns True.
        ''' </summary>
        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)

            Fetch(dr)
        End Sub


        ''' <summary>
        ''' Declared Friend, so only code in this assembly, such as ClientList.DataPortal_Fetch, can
        ''' create items from a reader.
        ''' </summary>
        Friend Shared Function GetClientInfo(ByVal dr As Csla.Data.SafeDataReader) As ClientInfo

            Return New ClientInfo(dr)
        End Function

#End Region

#Region "Data Access"

        ''' <summary>
        ''' SafeDataReader.GetString returns an empty string for a database NULL, so nullable
        ''' columns arrive as "" rather than Nothing.
        ''' </summary>
        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
            ' load values from database record
            mClientCode = dr.GetString("ClientCode")
            ' Column names differ from property names here: CompanyName comes from ClientName and
            ' Category from ClientType, so renaming either side requires updating the other.
            mCompanyName = dr.GetString("ClientName")
            mCategory = dr.GetString("ClientType")
            mRelationship = dr.GetString("Relationship")
            mOfficeAddress = dr.GetString("OfficeAddress")
            mPostalAddress = dr.GetString("PostalAddress")
            mFax = dr.GetString("Fax")
            mPhone = dr.GetString("Phone")
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Read-only collection of ClientInfo items, filled only through GetList and DataPortal_Fetch.
    ''' </summary>
    <Serializable()> _
    Public Class ClientList
        Inherits ReadOnlyListBase(Of ClientList, ClientInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Authorization check for callers; it returns True unconditionally, so every user may
        ''' fetch the list.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

#End Region

#Region "Factory Methods"

        ''' <summary>
        ''' Each argument is a filter, and an empty string leaves that filter open. The call returns
        ''' only after the DataPortal has run DataPortal_Fetch and produced the filled list.
        ''' </summary>
        Public Shared Function GetList(ByVal clientCode As String, ByVal companyName As String, ByVal category As String, ByVal relationship As String, ByVal officeAddress As String, ByVal officeSuburb As String, ByVal officePostCode As String, ByVal officeCountry As String, ByVal faxphone As String) As ClientList
            Return DataPortal.Fetch(Of ClientList)(New Criteria(clientCode, companyName, category, relationship, officeAddress, officeSuburb, officePostCode, officeCountry, faxphone))
        End Function

        Private Sub New()
            ' require use of factory methods
        End Sub

#End Region

#Region "Data Access"

        ''' <summary>
        ''' Carries the filters through the DataPortal, which is why it is Serializable; the fields
        ''' are public so DataPortal_Fetch can read them directly.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Public mClientCode As String
            Public mCompanyName As String
            Public mCategory As String
            Public mRelationship As String
            Public mOfficeAddress As String
            Public mOfficeSuburb As String
            Public mOfficePostCode As String
            Public mOfficeCountry As String
            Public FaxPhone As String
            Public Sub New(ByVal clientCode As String, ByVal companyName As String, ByVal category As String, ByVal relationship As String, ByVal officeAddress As String, ByVal officeSuburb As String, ByVal officePostCode As String, ByVal officeCountry As String, ByVal faxPhoneFilter As String)
                ' VB string equality treats Nothing as equal to "", so both a null and an empty
                ' argument become "%", the SQL LIKE wildcard for any text. For example,
                ' companyName "" is sent to the procedure as "%".
                If clientCode = "" Then
                    mClientCode = "%"
                Else
                    mClientCode = clientCode
                End If


                If companyName = "" Then
                    mCompanyName = "%"
                Else
                    mCompanyName = companyName
                End If
                If category = "" Then
                    mCategory = "%"
                Else
                    mCategory = category
                End If
                If relationship = "" Then
                    mRelationship = "%"
                Else
                    mRelationship = relationship
                End If
                If officeAddress = "" Then
                    mOfficeAddress = "%"
                Else
                    mOfficeAddress = officeAddress
                End If
                If officeSuburb = "" Then
                    mOfficeSuburb = "%"
                Else
                    mOfficeSuburb = officeSuburb
                End If
                If officePostCode = "" Then
                    mOfficePostCode = "%"
                Else
                    mOfficePostCode = officePostCode
                End If
                If officeCountry = "" Then
                    mOfficeCountry = "%"
                Else
                    mOfficeCountry = officeCountry
                End If
                ' Unlike the other fields this one has no m prefix, and DataPortal_Fetch reads it
                ' as cri.FaxPhone.
                If faxPhoneFilter = "" Then
                    FaxPhone = "%"
                Else
                    FaxPhone = faxPhoneFilter
                End If

            End Sub
        End Class

        ''' <summary>
        ''' Runs inside the DataPortal after GetList. The criteria argument must be this class's
        ''' Criteria, otherwise DirectCast throws InvalidCastException.
        ''' </summary>
        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            Dim cri As Criteria = DirectCast(criteria, Criteria)
            ' Turning off change notifications avoids one ListChanged event per added row.
            ' Clearing IsReadOnly is needed because ReadOnlyListBase rejects Add while the list is
            ' read-only.
            RaiseListChangedEvents = False
            IsReadOnly = False

            ' The nested Using blocks dispose the reader, command and connection in reverse order,
            ' even when the query throws.
            Using connection As New SqlClient.SqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)


                connection.Open()


                Using command As SqlClient.SqlCommand = connection.CreateCommand


                    command.CommandText = "dbo.spClientGetList"


                    command.CommandType = CommandType.StoredProcedure


                    ' SQL Server binds stored-procedure parameters by name, so these names must
                    ' match dbo.spClientGetList. The values are the criteria fields after their
                    ' empty-to-"%" defaulting.
                    command.Parameters.AddWithValue("@ClientCode", cri.mClientCode)
                    command.Parameters.AddWithValue("@CompanyName", cri.mCompanyName)
                    command.Parameters.AddWithValue("@Category", cri.mCategory)
                    command.Parameters.AddWithValue("@Relationship", cri.mRelationship)
                    command.Parameters.AddWithValue("@OfficeAddress", cri.mOfficeAddress)
                    command.Parameters.AddWithValue("@OfficeSuburb", cri.mOfficeSuburb)
                    command.Parameters.AddWithValue("@OfficePostCode", cri.mOfficePostCode)
                    command.Parameters.AddWithValue("@OfficeCountry", cri.mOfficeCountry)
                    command.Parameters.AddWithValue("@FaxPhone", cri.FaxPhone)
                    ' Each row read becomes one ClientInfo, in result order; an empty result
                    ' leaves the list empty rather than Nothing.
                    Using dr As New Csla.Data.SafeDataReader(command.ExecuteReader)
                        Do While dr.Read

                            Me.Add(ClientInfo.GetClientInfo(dr))

                        Loop
                    End Using
                End Using
            End Using

            ' Restores the locked state so callers cannot add or remove items, then re-enables
            ' notifications.
            IsReadOnly = True
            RaiseListChangedEvents = True

        End Sub

#End Region

    End Class
End Namespace
