' Loads one client's invoices into a read-only CSLA list. GetList wraps the client code in a
' Criteria and sends it through the DataPortal, which runs DataPortal_Fetch. That method calls a
' stored procedure on the "LatiWeb" connection and builds one InvoiceInfo per row through
' GetInvoiceInfo and Fetch. Each InvoiceInfo computes its own balance and age from the row rather
' than reading them.
Imports System.Data
Imports System.Data.SqlClient
Imports Csla

Namespace Preview.Invoice.List
<Serializable()> _
Public Class InvoiceInfo
    Inherits ReadOnlyBase(Of InvoiceInfo)
    Private mClientCode As String = String.Empty
    Private mInvDate As Date
    Private mInvoiceRef As String = String.Empty
    Private mInvAmnt As Decimal = 0
    Private mReceipts As Decimal = 0
    Private mProductivityAmnt As Decimal = 0
    Private mAge As String = String.Empty
    Private mBalance As Decimal = 0

    Public ReadOnly Property ClientCode() As String
        Get
            Return mClientCode
        End Get
    End Property

    Public ReadOnly Property InvoiceDate() As Date
        Get
            Return mInvDate
        End Get
    End Property

    Public ReadOnly Property InvoiceReference() As String
        Get
            Return mInvoiceRef
        End Get
    End Property

    Public ReadOnly Property InvoiceAmount() As Decimal
        Get
            Return mInvAmnt
        End Get
    End Property

    Public ReadOnly Property Receipts() As Decimal
        Get
            Return mReceipts
        End Get
    End Property

    Public ReadOnly Property ProductivityAmount() As Decimal
        Get
            Return mProductivityAmnt
        End Get
    End Property

    Public ReadOnly Property Age() As String
        Get
            Return mAge
        End Get
    End Property

    Public ReadOnly Property Balance() As Decimal
        Get
            Return mBalance
        End Get
    End Property

    ''' <summary>
    ''' The invoice reference is the identity, so each invoice in a list has its own id.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return mInvoiceRef
    End Function

    Public Overrides Function ToString() As String
        ' Returns the client code, not the invoice reference that serves as the identity.
        Return mClientCode
    End Function

#Region " Factory Methods "
    Friend Shared Function GetInvoiceInfo(ByVal dr As Csla.Data.SafeDataReader) As InvoiceInfo
        Return New InvoiceInfo(dr)
    End Function

    Private Sub New()
        ' prevent direct creation
    End Sub

    ''' <summary>
    ''' Expects the reader already positioned on a row; it does not advance it.
    ''' </summary>
    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        Fetch(dr)
    End Sub

#End Region
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        ' Column names must match the procedure's result set; SafeDataReader turns database nulls
        ' into empty strings, zero or the default date.
        mClientCode = dr.GetString("ClientCode")
        mInvDate = dr.GetDateTime("InvDate")
        mInvoiceRef = dr.GetString("InvoiceRef")
        mInvAmnt = dr.GetDecimal("InvAmnt")
        mReceipts = dr.GetDecimal("Receipts")
        mProductivityAmnt = dr.GetDecimal("ProductivityAmnt")
        ' Balance is derived, never read from the row: an invoice of 500 with receipts of 120
        ' gives 380.
        mBalance = mInvAmnt - mReceipts
        ' Age uses the balance, so this line must stay after the balance is computed.
        mAge = GALVATEC.Application.Legacy.StrInvoiceAge(mInvDate, mBalance)
    End Sub

End Class

<Serializable()> _
Public Class InvoiceList
    Inherits ReadOnlyListBase(Of InvoiceList, InvoiceInfo)
#Region " Business Methods "

    ''' <summary>
    ''' Always returns True, so no permission check applies to fetching.
    ''' </summary>
    Public Shared Function CanGetObject() As Boolean
        Return True
    End Function

#End Region

#Region " Factory Methods "

    Public Shared Function GetList( _
    ByVal cliendCode As String) As InvoiceList
        ' DataPortal.Fetch creates the list through the private constructor and passes this
        ' Criteria to DataPortal_Fetch.
        Return DataPortal.Fetch(Of InvoiceList)(New Criteria(cliendCode))
    End Function

    Private Sub New()
        ' prevent direct creation
    End Sub

#End Region

#Region " Data Access  "

    ''' <summary>
    ''' Serializable so the criteria can be passed through the data portal.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Private _ClientCode As String
        Public ReadOnly Property ClientCode() As String
            Get
                Return _ClientCode
            End Get
        End Property

        Public Sub New(ByVal clientCode As String)
            Me._ClientCode = clientCode
        End Sub

    End Class

    Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)
        Dim Cri As Criteria = CType(criteria, Criteria)
        ' Suppresses a change event for every added row; events are re-enabled once loading ends.
        Me.RaiseListChangedEvents = False
        ' The list must be writable for Add to work; it is locked again after the loop.
        IsReadOnly = False
        Dim LatiWebConnectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString
        Using Connection As SqlConnection = New SqlConnection(LatiWebConnectionString)
            Connection.Open()
            Using Command As SqlCommand = Connection.CreateCommand
                Command.CommandText = "dbo.spClientGetInvoiceList"
                Command.CommandType = System.Data.CommandType.StoredProcedure
                ' The client code is sent as a parameter, not joined into the command text.
                Command.Parameters.AddWithValue("@ClientCode", Cri.ClientCode)
                Using dr As New Csla.Data.SafeDataReader(Command.ExecuteReader)
                    ' A result with no rows leaves the list empty.
                    Do While dr.Read
                        Me.Add(InvoiceInfo.GetInvoiceInfo(dr))
                    Loop
                End Using
            End Using
        End Using
        IsReadOnly = True
        Me.RaiseListChangedEvents = True
    End Sub

#End Region


End Class
End Namespace
