Namespace Preview.Lookup

    ''' <summary>
    ''' One job a register entry can refer to.
    ''' </summary>
    <Serializable()> _
Public Class RegJobInfo
        Inherits Csla.ReadOnlyBase(Of RegJobInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Set only in Fetch, from one reader row, and never changed afterwards; each getter first
        ''' calls CanReadProperty(True), which runs CSLA's read-authorization check for that
        ''' property and throws if reading is denied.
        ''' </summary>
        Private mJobNumber As String
        Private mDescription As String
        Private mClientCode As String

        Public ReadOnly Property JobNumber() As String
            Get
                Me.CanReadProperty(True)
                Return mJobNumber
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Me.CanReadProperty(True)
                Return mDescription
            End Get
        End Property

        Public ReadOnly Property ClientCode() As String
            Get
                Me.CanReadProperty(True)
                Return mClientCode
            End Get
        End Property

        ''' <summary>
        ''' The job number is the identity that CSLA's ReadOnlyBase uses for Equals and GetHashCode,
        ''' so two entries with the same job number count as equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mJobNumber
        End Function

        ''' <summary>
        ''' List controls bound to these entries show the description rather than the job number.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mDescription
        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Friend, so only code in this assembly, such as RegJobList's fetch loop, creates entries;
        ''' the reader must already be on a row, after Read has returned True.
        ''' </summary>
        Friend Shared Function GetRegJobInfo(ByVal dr As Csla.Data.SafeDataReader) As RegJobInfo
            Return New RegJobInfo(dr)
        End Function

        Private Sub New()
            ' Require use of factory methods.
        End Sub

        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
            Me.Fetch(dr)
        End Sub

#End Region

#Region " Data Access "

        ''' <summary>
        ''' These column names must match the columns that spLkUpRegJobList returns, or the read
        ''' fails.
        ''' </summary>
        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
            ' NULL columns read as empty strings.
            mJobNumber = dr.GetString("JobNumber")
            mDescription = dr.GetString("Description")
            mClientCode = dr.GetString("ClientCode")
        End Sub

#End Region

    End Class

End Namespace
