' Loads a read-only summary of one client through the same dbo.spClientGet stored procedure,
' including prime contact and postal-name columns that the editable entry does not read.
' GetClientInfo sends a client code through the data portal to DataPortal_Fetch, which copies only
' the first returned row into the fields. No property has a setter, so values stay as loaded.
' GetClientDetails then assembles the postal name, client name and postal address into a block of
' lines separated by CR/LF.
Imports System.Data.SqlClient
Imports System.Configuration
Imports Csla
Imports Csla.Data
Imports Csla.Transactions

Namespace Preview.Client
    ''' <summary>
    ''' Serializable so the data portal can return the loaded object across process boundaries.
    ''' </summary>
    <Serializable()> _
    Public Class ClientInfo
        Inherits ReadOnlyBase(Of ClientInfo)

#Region " Business Methods "

        Private mClientCode As String
        ''' <summary>
        ''' Client Code.
        ''' </summary>
        Public ReadOnly Property ClientCode() As String
            Get
                ' Only the properties from ClientCode through LoadingDiscount call
                ' CanReadProperty. Test, CompanyName and the postal properties return their fields
                ' without any check, so per-property read rules would reach only the first group.
                CanReadProperty(True)
                Return mClientCode
            End Get
        End Property

        Private mClientName As String
        ''' <summary>
        ''' Client Name.
        ''' </summary>
        Public ReadOnly Property ClientName() As String
            Get
                CanReadProperty(True)
                Return mClientName
            End Get
        End Property

        ''' <summary>
        ''' Loaded from the IsCompany column; a null there becomes False.
        ''' </summary>
        Private mCompany As Boolean
        ''' <summary>
        ''' Is Client a Company.
        ''' </summary>
        Public ReadOnly Property Company() As Boolean
            Get
                CanReadProperty(True)
                Return mCompany
            End Get
        End Property

        Private mIndGivenName As String
        ''' <summary>
        ''' Individual Client Given Name.
        ''' </summary>
        Public ReadOnly Property IndGivenName() As String
            Get
                CanReadProperty(True)
                Return mIndGivenName
            End Get
        End Property

        Private mIndSurname As String
        ''' <summary>
        ''' Individual Client Surname.
        ''' </summary>
        Public ReadOnly Property IndSurname() As String
            Get
                CanReadProperty(True)
                Return mIndSurname
            End Get
        End Property

        Private mClientType As String
        ''' <summary>
        ''' Client Type.
        ''' </summary>
        Public ReadOnly Property ClientType() As String
            Get
                CanReadProperty(True)
                Return mClientType
            End Get
        End Property

        Private mRelationship As String
        ''' <summary>
        ''' Client Relationship.
        ''' </summary>
        Public ReadOnly Property Relationship() As String
            Get
                CanReadProperty(True)
                Return mRelationship
            End Get
        End Property

        ''' <summary>
        ''' Loaded from the Inactive column; a null there becomes False.
        ''' </summary>
        Private mInactive As Boolean
        ''' <summary>
        ''' Client Inactive Status.
        ''' </summary>
        Public ReadOnly Property Inactive() As Boolean
            Get
                CanReadProperty(True)
                Return mInactive
            End Get
        End Property

        ''' <summary>
        ''' PrimeContactCode and PrimeContactName come from columns that only this class reads from
        ''' the procedure's result.
        ''' </summary>
        Private mPrimeContactCode As String
        ''' <summary>
        ''' Client PrimeContactCode.
        ''' </summary>
        Public ReadOnly Property PrimeContactCode() As String
            Get
                CanReadProperty(True)
                Return mPrimeContactCode
            End Get
        End Property

        Private mPrimeContactName As String
        ''' <summary>
        ''' Client PrimeContactName.
        ''' </summary>
        Public ReadOnly Property PrimeContactName() As String
            Get
                CanReadProperty(True)
                Return mPrimeContactName
            End Get
        End Property

        Private mLastUpdated As DateTime
        ''' <summary>
        ''' Contains the last update date and time.
        ''' </summary>
        Public ReadOnly Property LastUpdated() As DateTime
            Get
                CanReadProperty(True)
                Return mLastUpdated
            End Get
        End Property

        Private mPaymentTerms As String
        ''' <summary>
        ''' Client PaymentTerms.
        ''' </summary>
        Public ReadOnly Property PaymentTerms() As String
            Get
                CanReadProperty(True)
                Return mPaymentTerms
            End Get
        End Property

        Private mKeywords As String
        ''' <summary>
        ''' Client Keywords.
        ''' </summary>
        Public ReadOnly Property Keywords() As String
            Get
                CanReadProperty(True)
                Return mKeywords
            End Get
        End Property

        Private mComments As String
        ''' <summary>
        ''' Client Comments.
        ''' </summary>
        Public ReadOnly Property Comments() As String
            Get
                CanReadProperty(True)
                Return mComments
            End Get
        End Property

        ''' <summary>
        ''' Read through CDec on the raw value, so a null LumpSumExcess column becomes 0.
        ''' </summary>
        Private mLumpSumExcess As Decimal
        ''' <summary>
        ''' Client LumpSumExcess.
        ''' </summary>
        Public ReadOnly Property LumpSumExcess() As Decimal
            Get
                CanReadProperty(True)
                Return mLumpSumExcess
            End Get
        End Property

        Private mLoadingDiscount As Decimal
        ''' <summary>
        ''' Client LoadingDiscount.
        ''' </summary>
        Public ReadOnly Property LoadingDiscount() As Decimal
            Get
                CanReadProperty(True)
                Return mLoadingDiscount
            End Get
        End Property

        Private _test As String
        Public ReadOnly Property Test() As String
            Get
                Return _test
            End Get
        End Property

        Private mCompanyName As String = ""
        ''' <summary>
        ''' Returns mClientName, so it always gives the same value as ClientName.
        ''' </summary>
        Public ReadOnly Property CompanyName() As String
            Get
                Return mClientName
            End Get
        End Property

        ''' <summary>
        ''' The postal fields start as "", so GetClientDetails can call Trim on them even when no
        ''' row was fetched.
        ''' </summary>
        Private mPostalName As String = ""
        Public ReadOnly Property PostalName() As String
            Get
                Return mPostalName
            End Get
        End Property

        Private mPostalSurname As String = ""
        Public ReadOnly Property PostalSurname() As String
            Get
                Return mPostalSurname
            End Get
        End Property

        Private mPostalAddress As String = ""
        Public ReadOnly Property PostalAddress() As String
            Get
                Return mPostalAddress
            End Get
        End Property

        Private mPostalSuburb As String = ""
        Public ReadOnly Property PostalSuburb() As String
            Get
                Return mPostalSuburb
            End Get
        End Property

        Private mPostalPostCode As String = ""
        Public ReadOnly Property PostalPostCode() As String
            Get
                Return mPostalPostCode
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
            ' Identity rests on the client code alone. Two summaries fetched for the same code
            ' compare as the same object in CSLA collections.
            Return mClientCode
        End Function

#End Region

#Region " Authorization Rules "

        ''' <summary>
        ''' Add additional authorization rules.
        ''' </summary>
        Protected Overrides Sub AddAuthorizationRules()
        End Sub

#End Region

#Region " Factory Methods "

        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' The client code is wrapped in the nested Criteria, whose type the data portal uses to
        ''' locate DataPortal_Fetch.
        ''' </summary>
        Public Shared Function GetClientInfo(ByVal clientCode As String) As ClientInfo
            Return DataPortal.Fetch(Of ClientInfo)(New Criteria(clientCode))
        End Function

        ''' <summary>
        ''' Builds up to three CR/LF-terminated lines. With PostalName "Pat ", PostalSurname "Lee",
        ''' client name "Lee Freight", PostalAddress "1 Main St", PostalSuburb "Eastwood" and
        ''' PostalPostCode "2122", the result is "Pat Lee", then "Lee Freight", then "1 Main St
        ''' Eastwood 2122", each line ending in CR/LF.
        ''' </summary>
        Public Function GetClientDetails(Optional ByVal brief As Boolean = False) As String
            Dim result As String = ""
            ' When brief is True the first line (postal name and surname) is left out, so the
            ' result starts with the client name.
            If Not brief Then
                result = mPostalName.Trim & " " & mPostalSurname.Trim() & vbCrLf
            End If
            result &= mClientName.Trim() & vbCrLf
            ' The three parts are joined with single spaces whether or not they are empty, so an
            ' empty suburb leaves two spaces between address and post code.
            result &= mPostalAddress.Trim & " " & mPostalSuburb.Trim & " " & mPostalPostCode.Trim & vbCrLf
            Return result
        End Function

#End Region

#Region " Constructors "

        Private Sub New()
            ' require use of factory methods
        End Sub

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Nested and serializable so the data portal can carry it and infer ClientInfo as the type
        ''' to create. The code is exposed read-only once constructed.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Private mClientCode As String
            Public ReadOnly Property ClientCode() As String
                Get
                    Return mClientCode
                End Get
            End Property

            Public Sub New(ByVal clientCode As String)
                Me.mClientCode = clientCode
            End Sub
        End Class

        Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
            Using cn As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)
                cn.Open()
                Using sqlCom As SqlCommand = cn.CreateCommand
                    sqlCom.CommandText = "dbo.spClientGet"
                    sqlCom.CommandType = CommandType.StoredProcedure
                    sqlCom.Parameters.AddWithValue("@clientCode", criteria.ClientCode)
                    Using dr As SafeDataReader = New SafeDataReader(sqlCom.ExecuteReader)
                        ' If reads only the first row, and any further rows are ignored. With no
                        ' row at all, the postal fields stay "" and the other fields keep their
                        ' defaults of Nothing, False or 0.
                        If dr.Read Then
                            mClientCode = dr.GetString("ClientCode")
                            mClientName = dr.GetString("ClientName")
                            mCompany = dr.GetBoolean("IsCompany")
                            mIndGivenName = dr.GetString("IndGivenName")
                            mIndSurname = dr.GetString("IndSurname")
                            mClientType = dr.GetString("ClientType")
                            mRelationship = dr.GetString("Relationship")
                            mInactive = dr.GetBoolean("Inactive")
                            mPrimeContactCode = dr.GetString("PrimeContactCode")
                            mPrimeContactName = dr.GetString("PrimeContactName")
                            mPaymentTerms = dr.GetString("PaymentTerms")
                            mKeywords = dr.GetString("Keywords")
                            mComments = dr.GetString("Comments")
                            ' CDec(Nothing) gives 0, so null LumpSumExcess and LoadingDiscount
                            ' columns load as 0.
                            mLumpSumExcess = CDec(dr.GetValue("LumpSumExcess"))
                            mLoadingDiscount = CDec(dr.GetValue("LoadingDiscount"))
                            ' PostalName and PostalSurname come from their own columns, separate
                            ' from IndGivenName and IndSurname. GetClientDetails uses these two
                            ' for its first line.
                            mPostalName = dr.GetString("PostalName")
                            mPostalSurname = dr.GetString("PostalSurname")
                            mPostalAddress = dr.GetString("PostalAddress")
                            mPostalSuburb = dr.GetString("PostalSuburb")
                            mPostalPostCode = dr.GetString("PostalPostCode")
                        End If
                    End Using
                End Using
            End Using
        End Sub

#End Region

    End Class
End Namespace
