#Region " Using statements "

Imports Csla
Imports Csla.Data

#End Region

Namespace Preview.Job.List

    ''' <summary>
    ''' One row of a job search (dbo.spJobGetList), identified by JobNumber.
    ''' </summary>
    <Serializable()> _
    Public Class JobInfo : Inherits ReadOnlyBase(Of JobInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Filled once in the constructor from the current reader row and never changed afterwards.
        ''' </summary>
        Private mJobNumber As String
        Private mJobType As String
        Private mJobName As String
        Private mDescription As String
        Private mWorkStatus As String
        ''' <summary>
        ''' SmartDate keeps a NULL date as an empty value instead of DateTime.MinValue, and an empty
        ''' SmartDate shows as a blank string, so list columns stay empty for missing dates.
        ''' </summary>
        Private mJobDate As SmartDate
        Private mStartDate As SmartDate
        Private mEndDate As SmartDate
        Private mExpectedEndDate As SmartDate
        Private mAddress As String
        Private mJobCaptain As String
        Private mSubCaptain As String
        ''' <summary>
        ''' The field and property keep the column spelling QoutedAmnt; Job.JobInfo stores the same
        ''' column as ExTaxQuote.
        ''' </summary>
        Private mQoutedAmnt As Decimal
        Private mLocality As String

#End Region

#Region " Properties "

        ''' <summary>
        ''' Each getter checks CSLA read permission with CanReadProperty(True) before returning its
        ''' field and throws if reading is denied.
        ''' </summary>
        Public ReadOnly Property JobNumber() As String
            Get
                CanReadProperty(True)
                Return mJobNumber
            End Get
        End Property

        Public ReadOnly Property JobType() As String
            Get
                CanReadProperty(True)
                Return mJobType
            End Get
        End Property

        Public ReadOnly Property JobName() As String
            Get
                CanReadProperty(True)
                Return mJobName
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                CanReadProperty(True)
                Return mDescription
            End Get
        End Property

        Public ReadOnly Property WorkStatus() As String
            Get
                CanReadProperty(True)
                Return mWorkStatus
            End Get
        End Property

        Public ReadOnly Property JobDate() As SmartDate
            Get
                CanReadProperty(True)
                Return mJobDate
            End Get
        End Property

        Public ReadOnly Property StartDate() As SmartDate
            Get
                CanReadProperty(True)
                Return mStartDate
            End Get
        End Property

        Public ReadOnly Property EndDate() As SmartDate
            Get
                CanReadProperty(True)
                Return mEndDate
            End Get
        End Property

        Public ReadOnly Property ExpectedEndDate() As SmartDate
            Get
                CanReadProperty(True)
                Return mExpectedEndDate
            End Get
        End Property

        Public ReadOnly Property Address() As String
            Get
                CanReadProperty(True)
                Return mAddress
            End Get
        End Property

        Public ReadOnly Property JobCaptain() As String
            Get
                CanReadProperty(True)
                Return mJobCaptain
            End Get
        End Property

        Public ReadOnly Property SubCaptain() As String
            Get
                CanReadProperty(True)
                Return mSubCaptain
            End Get
        End Property

        Public ReadOnly Property QoutedAmnt() As Decimal
            Get
                CanReadProperty(True)
                Return mQoutedAmnt
            End Get
        End Property

        Public ReadOnly Property Locality() As String
            Get
                CanReadProperty(True)
                Return mLocality
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' CSLA equality and hash codes use the job number, so if the search returns the same job
        ''' twice, both rows compare equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object

            Return mJobNumber

        End Function

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Friend, so only code in the same assembly can create rows; it must pass a reader already
        ''' positioned on a row.
        ''' </summary>
        Friend Shared Function GetJobInfo(ByVal dr As SafeDataReader) As JobInfo

            Return New JobInfo(dr)

        End Function

        ''' <summary>
        ''' Reads only the current row and never calls Read, so the caller drives the loop over the
        ''' result set. Through SafeDataReader a NULL string becomes an empty string and a NULL
        ''' amount becomes 0.
        ''' </summary>
        Private Sub New(ByVal dr As SafeDataReader)

            mJobNumber = dr.GetString("JobNumber")
            mJobType = dr.GetString("JobType")
            mJobName = dr.GetString("JobName")
            mDescription = dr.GetString("Description")
            mWorkStatus = dr.GetString("WorkStatus")
            mJobDate = dr.GetSmartDate("JobDate")
            mStartDate = dr.GetSmartDate("StartDate")
            mEndDate = dr.GetSmartDate("EndDate")
            mExpectedEndDate = dr.GetSmartDate("ExpectedEndDate")
            ' Address, JobCaptain and SubCaptain arrive as single columns; this class does not
            ' assemble them from parts, unlike the separate address and name fields of the other
            ' job classes.
            mAddress = dr.GetString("Address")
            mJobCaptain = dr.GetString("JobCaptain")
            mSubCaptain = dr.GetString("SubCaptain")
            ' GetDecimal needs a decimal or money column here; another SQL numeric type throws
            ' InvalidCastException.
            mQoutedAmnt = dr.GetDecimal("QoutedAmnt")
            mLocality = dr.GetString("Locality")

        End Sub

#End Region

    End Class

End Namespace
