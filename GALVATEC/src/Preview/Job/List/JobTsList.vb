' Loads every timesheet line for one job into a read-only list and builds three running totals
' during the load. The totals are total charge, total cost, and work in progress, which is the
' charge on lines with no invoice number. GetList accepts either a bare job number or a Criteria
' that carries a hide-amounts flag. The DataPortal passes that criteria to DataPortal_Fetch, which
' calls Totals and builds a JobTsInfo for each row. When amounts are hidden, the totals stay at
' zero and each line is created with its money values masked.
#Region " Using statements "

Imports System.Data.SqlClient
Imports System.Configuration

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Job.List

    <Serializable()> _
    Public Class JobTsList
        Inherits ReadOnlyListBase(Of JobTsList, JobTsInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Nothing for a Decimal is zero. The totals only grow during a fetch, and each fetch fills
        ''' a newly created list.
        ''' </summary>
        Private _totalWIP As Decimal = Nothing
        Private _totalCharge As Decimal = Nothing
        Private _totalCost As Decimal = Nothing

#End Region

#Region " Properties "

        ''' <summary>
        ''' Sum of Charge over rows whose InvoiceNumber is 0; it is final once GetList has returned.
        ''' </summary>
        Public ReadOnly Property TotalWIP() As Decimal
            Get
                Return _totalWIP
            End Get
        End Property

        Public ReadOnly Property TotalCharge() As Decimal
            Get
                Return _totalCharge
            End Get
        End Property

        Public ReadOnly Property TotalCost() As Decimal
            Get
                Return _totalCost
            End Get
        End Property

#End Region

#Region " Shared Methods "

        Public Shared Function GetList(ByVal jobNumber As String) As JobTsList

            ' The criteria built here leaves HideTsAmount False, so totals are computed and the
            ' rates are shown.
            Return DataPortal.Fetch(Of JobTsList)(New Criteria(jobNumber))

        End Function

        Public Shared Function GetList(ByVal criteria As Criteria) As JobTsList

            Return DataPortal.Fetch(Of JobTsList)(criteria)

        End Function

        Public Shared Function CanGetObject() As Boolean

            ' Returns True unconditionally, so no permission check gates the fetch.
            Return _
                True

        End Function

#End Region

#Region " Constructors "

        Private Sub New()
            ' require use of factory methods 
        End Sub

#End Region

#Region " Criteria "

        ''' <summary>
        ''' Public so that callers can set HideTsAmount, and serializable so the DataPortal can
        ''' carry it.
        ''' </summary>
        <Serializable()> _
        Public Class Criteria

#Region " Properties "

            Public Property JobNumber() As String
                Get
                    Return mJobNumber
                End Get
                Set(ByVal Value As String)
                    If mJobNumber = Value Then Exit Property
                    mJobNumber = Value
                End Set
            End Property

            ''' <summary>
            ''' When True, DataPortal_Fetch skips Totals and creates each JobTsInfo with its money
            ''' fields masked.
            ''' </summary>
            Public Property HideTsAmount() As Boolean
                Get
                    Return mHideTSAmount
                End Get
                Set(ByVal Value As Boolean)
                    If mHideTSAmount = Value Then Exit Property
                    mHideTSAmount = Value
                End Set
            End Property

#End Region

#Region " Declarations "

            Private mJobNumber As String
            Private mHideTSAmount As Boolean

#End Region

#Region " Constructors "

            Public Sub New(ByVal jobNumber As String)

                mJobNumber = jobNumber

            End Sub

            Public Sub New(ByVal jobNumber As String, ByVal hideTsAmount As Boolean)

                mJobNumber = jobNumber
                mHideTSAmount = hideTsAmount

            End Sub

#End Region

            ''' <summary>
            ''' The parameterless form leaves JobNumber as Nothing and HideTsAmount False.
            ''' </summary>
            Public Sub New()
            End Sub

        End Class

#End Region

#Region " Data Access "

        ''' <summary>
        ''' This handler overrides the base handler that takes an Object, so it casts the criteria
        ''' back; a criteria of any other type makes CType throw InvalidCastException.
        ''' </summary>
        Protected Overloads Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            Dim crit As Criteria = CType(criteria, Criteria)
            RaiseListChangedEvents = False
            IsReadOnly = False

            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)

                cn.Open()

                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandText = "spJobGetTimesheet"
                    cm.CommandType = CommandType.StoredProcedure
                    ' Only the job number goes to the procedure; the hide flag is applied locally
                    ' to the rows that come back.
                    cm.Parameters.AddWithValue("@jobNumber", crit.JobNumber)

                    Using dr As New SafeDataReader(cm.ExecuteReader)
                        Do While dr.Read()

                            ' Totals (skipped when amounts are hidden) and Add both read the current
                            ' row, so both must run before the next Read moves the reader.
                            If Not crit.HideTsAmount Then Totals(dr)
                            Me.Add(JobTsInfo.GetJobTsInfo(dr, crit.HideTsAmount))
                        Loop
                    End Using

                End Using

            End Using

            IsReadOnly = True
            RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Adds the current row's figures to the running totals. For example, the rows (invoice 0,
        ''' charge 100, cost 60) and (invoice 512, charge 50, cost 30) give TotalWIP 100,
        ''' TotalCharge 150 and TotalCost 90.
        ''' </summary>
        Private Sub Totals(ByVal dr As SafeDataReader)

            Dim invoiceNumber As Integer
            Dim charge, cost As Decimal

            invoiceNumber = dr.GetInt32("InvoiceNumber")
            charge = dr.GetDecimal("Charge")
            cost = dr.GetDecimal("Cost")

            If invoiceNumber = 0 Then
                _totalWIP = _totalWIP + charge
            End If
            _totalCharge = _totalCharge + charge
            _totalCost = _totalCost + cost

        End Sub

#End Region

    End Class

End Namespace
