''' <summary>
''' One version of a mailbox item as the cache tracks it: the employee, the item's id and change
''' key, and when it was last changed. A new change key means a changed item, so two values are
''' equal when their Id and ChangeKey are.
''' </summary>
Public Class MyItemIdType
    Private mEmpCode As String
    Private mId As String
    Private mChangeKey As String
    Private mLastModified As Date

    Public Sub New(ByVal empCode As String, ByVal id As String, ByVal ckey As String, ByVal lastModified As Date)
        mEmpCode = empCode
        mId = id
        mChangeKey = ckey
        mLastModified = lastModified
    End Sub

    Public Property EmpCode() As String
        Get
            Return mEmpCode
        End Get
        Set(ByVal value As String)
            mEmpCode = value
        End Set
    End Property

    Public ReadOnly Property Id() As String
        Get
            Return mId
        End Get
    End Property

    Public ReadOnly Property ChangeKey() As String
        Get
            Return mChangeKey
        End Get
    End Property

    ''' <summary>
    ''' "{EmpCode}-{Id}-{ChangeKey}", the key the cache lists are indexed by.
    ''' </summary>
    Public Function ToCombineKey() As String
        Return String.Format("{0}-{1}-{2}", mEmpCode, mId, mChangeKey)
    End Function

    Public Function Clone() As MyItemIdType
        Return New MyItemIdType(mEmpCode, mId, mChangeKey, mLastModified)
    End Function

    Public Shared Operator =(ByVal a As MyItemIdType, ByVal b As MyItemIdType) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        Return String.Equals(a.mId, b.mId) AndAlso String.Equals(a.mChangeKey, b.mChangeKey)
    End Operator

    Public Shared Operator <>(ByVal a As MyItemIdType, ByVal b As MyItemIdType) As Boolean
        Return Not a = b
    End Operator
End Class
