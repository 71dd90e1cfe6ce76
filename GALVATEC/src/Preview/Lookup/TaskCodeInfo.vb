Namespace Preview.Lookup

    ''' <summary>
    ''' One task of a job, with the employee it is assigned to.
    ''' </summary>
    <Serializable()> _
Public Class TaskCodeInfo
        Inherits Csla.ReadOnlyBase(Of TaskCodeInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Set only in Fetch, from one row of spLkUpTaskCode; each getter runs CSLA's
        ''' read-authorization check through CanReadProperty(True) before returning its value.
        ''' </summary>
        Private mTaskCode As String
        Private mJobNo As String
        Private mEmpCode As String
        Private mTaskDesc As String

        Public ReadOnly Property TaskCode() As String
            Get
                Me.CanReadProperty(True)
                Return mTaskCode
            End Get
        End Property

        Public ReadOnly Property JobNo() As String
            Get
                Me.CanReadProperty(True)
                Return mJobNo
            End Get
        End Property

        Public ReadOnly Property EmpCode() As String
            Get
                Me.CanReadProperty(True)
                Return mEmpCode
            End Get
        End Property

        Public ReadOnly Property TaskDesc() As String
            Get
                Me.CanReadProperty(True)
                Return mTaskDesc
            End Get
        End Property

        ''' <summary>
        ''' Identity, and so Equals and GetHashCode, uses only the task code, not JobNo or EmpCode;
        ''' two entries with the same task code compare equal even if their job numbers differ.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mTaskCode
        End Function

        ''' <summary>
        ''' Bound list controls display the task description.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mTaskDesc
        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Friend factory used by TaskCodeList's fetch loop; the reader must already be on a row.
        ''' </summary>
        Friend Shared Function GetTaskCodeInfo(ByVal dr As Csla.Data.SafeDataReader) As TaskCodeInfo
            Return New TaskCodeInfo(dr)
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
        ''' Column names must match the result columns of spLkUpTaskCode.
        ''' </summary>
        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
            ' NULL columns read as empty strings.
            mTaskCode = dr.GetString("TaskCode")
            mJobNo = dr.GetString("JobNo")
            mEmpCode = dr.GetString("EmpCode")
            mTaskDesc = dr.GetString("TaskDesc")
        End Sub

#End Region

    End Class

End Namespace
