' Holds one read-only register entry for a job: an id, a date, a type, a subject and a From value.
' It is built only through GetJobRegInfo, which runs Fetch on the current row of an open
' SafeDataReader. The register id serves as its identity.
#Region " Using statements "

Imports System.Data.SqlClient

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Job.List

    <Serializable()> _
    Public Class JobRegInfo : Inherits ReadOnlyBase(Of JobRegInfo)

#Region " Business Methods "

        Private mRegisterId As Integer
        Private mRegDate As DateTime
        Private mType As String
        Private mSubject As String
        Private mFrom As String

#End Region

#Region " Properties "

        Public ReadOnly Property RegisterId() As Integer
            Get
                ' CanReadProperty(True) checks CSLA's authorization rules for this property and
                ' throws if the caller may not read it; every getter here repeats the check.
                CanReadProperty(True)
                Return mRegisterId
            End Get
        End Property

        Public ReadOnly Property RegDate() As DateTime
            Get
                CanReadProperty(True)
                Return mRegDate
            End Get
        End Property

        Public ReadOnly Property Type() As String
            Get
                CanReadProperty(True)
                Return mType
            End Get
        End Property

        Public ReadOnly Property Subject() As String
            Get
                CanReadProperty(True)
                Return mSubject
            End Get
        End Property

        Public ReadOnly Property From() As String
            Get
                CanReadProperty(True)
                Return mFrom
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' CSLA's read-only base uses this value for equality, so two entries with the same
        ''' register id compare equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object

            Return mRegisterId

        End Function

        Public Overrides Function ToString() As String

            ' Every entry returns an empty string, so a control that displays ToString shows
            ' nothing for these items.
            Return ""

        End Function

#End Region

#Region " Data Access "

        Friend Shared Function GetJobRegInfo(ByVal dr As SafeDataReader) As JobRegInfo

            Return New JobRegInfo(dr)

        End Function

        Private Sub New()
            ' require use of factory methods 
        End Sub

        Private Sub New(ByVal dr As SafeDataReader)

            Fetch(dr)

        End Sub

        Private Sub Fetch(ByVal dr As SafeDataReader)

            mRegisterId = dr.GetInt32("RegisterId")
            ' Taking .Date from the SmartDate keeps only the calendar day, so a stored 14:30 time
            ' is dropped and comes back as midnight.
            mRegDate = dr.GetSmartDate("RegDate").Date
            mType = dr.GetString("Type")
            mSubject = dr.GetString("Subject")
            mFrom = dr.GetString("From")

        End Sub

#End Region

    End Class

End Namespace
