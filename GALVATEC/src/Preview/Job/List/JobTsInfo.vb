' Represents one read-only timesheet line for a job: who did the work, when, the work type, the
' quantity and unit, cost and charge figures, the invoice number and codes. It is built through
' GetJobTsInfo from a reader's current row. An optional flag makes the four money properties
' report zero while the real values stay loaded. Its identity is the timesheet number, and its
' text form is the job number.
#Region " Using statements "

Imports System.Data.SqlClient

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Job.List

    <Serializable()> _
    Public Class JobTsInfo : Inherits ReadOnlyBase(Of JobTsInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Strings default to empty and numbers to zero, so an instance never reports Nothing for
        ''' these fields.
        ''' </summary>
        Private mJobNumber As String = ""
        Private mEmpCode As String = ""
        Private mDate As DateTime
        Private mWorkType As String = ""
        Private mQuantity As Double = 0
        Private mUnit As String = ""
        Private mCostRate As Decimal
        Private mCost As Decimal
        Private mChargeRate As Decimal
        Private mCharge As Decimal
        Private mInvoiceNumber As Integer = 0
        Private mCbCode As String = ""
        Private mWorkDesc As String = ""
        Private mTaskCode As String = ""
        Private mTimesheetNumber As Integer
        ''' <summary>
        ''' When True, CostRate, Cost, ChargeRate and Charge each return zero. Only the two-argument
        ''' constructor sets it.
        ''' </summary>
        Private mMaskRates As Boolean = False

#End Region

#Region " Properties "

        Public ReadOnly Property JobNumber() As String
            Get
                Return mJobNumber
            End Get
        End Property

        Public ReadOnly Property EmpCode() As String
            Get
                Return mEmpCode
            End Get
        End Property

        Public ReadOnly Property TDate() As DateTime
            Get
                Return mDate
            End Get
        End Property

        Public ReadOnly Property WorkTypeCode() As String
            Get
                Return mWorkType
            End Get
        End Property

        Public ReadOnly Property Quantity() As Double
            Get
                Return mQuantity
            End Get
        End Property

        Public ReadOnly Property Unit() As String
            Get
                Return mUnit
            End Get
        End Property

        Public ReadOnly Property CostRate() As Decimal
            Get
                ' Masking happens on read, not at load, so the real figure is still held. For
                ' example, with masking on and a stored cost rate of 45.50, this getter returns 0.
                If mMaskRates Then Return Decimal.Zero
                Return mCostRate
            End Get
        End Property

        Public ReadOnly Property Cost() As Decimal
            Get
                If mMaskRates Then Return Decimal.Zero
                Return mCost
            End Get
        End Property

        Public ReadOnly Property ChargeRate() As Decimal
            Get
                If mMaskRates Then Return Decimal.Zero
                Return mChargeRate
            End Get
        End Property

        Public ReadOnly Property Charge() As Decimal
            Get
                If mMaskRates Then Return Decimal.Zero
                Return mCharge
            End Get
        End Property

        Public ReadOnly Property CBCode() As String
            Get
                Return mCbCode
            End Get
        End Property

        Public ReadOnly Property WorkDesc() As String
            Get
                Return mWorkDesc
            End Get
        End Property

        Public ReadOnly Property TaskCode() As String
            Get
                Return mTaskCode
            End Get
        End Property

        Public ReadOnly Property IsInvoiced() As Boolean
            Get
                ' Any non-zero invoice number counts as invoiced. A null InvoiceNumber column
                ' reads as 0 through SafeDataReader and so counts as not invoiced.
                If mInvoiceNumber = 0 Then Return False
                Return True
            End Get
        End Property

#End Region

#Region " Methods "

        Protected Overrides Function GetIdValue() As Object

            ' The timesheet number is the identity CSLA uses to compare two lines.
            Return mTimesheetNumber

        End Function

        Public Overrides Function ToString() As String

            ' Several lines for the same job display the same text, because ToString returns only
            ' the job number.
            Return mJobNumber.ToString()

        End Function

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Unmasked overload: mMaskRates stays at its False default.
        ''' </summary>
        Friend Shared Function GetJobTsInfo(ByVal dr As SafeDataReader) As JobTsInfo

            Return New JobTsInfo(dr)

        End Function

        Friend Shared Function GetJobTsInfo(ByVal dr As SafeDataReader, ByVal maskRates As Boolean) As JobTsInfo

            Return New JobTsInfo(dr, maskRates)

        End Function

        Private Sub New()
            ' require use of factory methods 
        End Sub

        Private Sub New(ByVal dr As SafeDataReader)

            Fetch(dr)

        End Sub

        Private Sub New(ByVal dr As SafeDataReader, ByVal maskRates As Boolean)

            ' Fetch loads the real money values first and the flag is set afterwards; because
            ' masking acts only in the getters, this order loses no data.
            Fetch(dr)
            mMaskRates = maskRates

        End Sub

        Private Sub Fetch(ByVal dr As SafeDataReader)

            mJobNumber = dr.GetString("JobNumber")
            mEmpCode = dr.GetString("EmpCode")
            mDate = dr.GetDateTime("Date")
            mWorkType = dr.GetString("WorkTypeCode")
            ' GetFloat reads the column as a Single and widens it to Double, so a value such as
            ' 0.1 becomes roughly 0.100000001.
            mQuantity = dr.GetFloat("Quantity")
            mUnit = dr.GetString("Unit")
            mCostRate = dr.GetDecimal("CostRate")
            mCost = dr.GetDecimal("Cost")
            mChargeRate = dr.GetDecimal("ChargeRate")
            mCharge = dr.GetDecimal("Charge")
            mInvoiceNumber = dr.GetInt32("InvoiceNumber")
            mCbCode = dr.GetString("CBCode")
            ' The Description column feeds WorkDesc, which the WorkDesc property returns.
            mWorkDesc = dr.GetString("Description")
            mTaskCode = dr.GetString("TaskCode")
            mTimesheetNumber = dr.GetInt32("TimesheetNumber")

        End Sub

#End Region

    End Class

End Namespace
