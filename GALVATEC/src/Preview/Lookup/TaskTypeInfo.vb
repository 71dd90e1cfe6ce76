Namespace Preview.Lookup

    ''' <summary>
    ''' One task type.
    ''' </summary>
    <Serializable()> _
Public Class TaskTypeInfo
        Inherits Csla.ReadOnlyBase(Of TaskTypeInfo)

#Region " Business Methods "

        ''' <summary>
        ''' The task code read from the TaskCode column. GetIdValue returns it as the item's
        ''' identity, so two items with the same code share one id value.
        ''' </summary>
        Private mTaskCode As String
        ''' <summary>
        ''' The description text. ToString returns it, so a bound list shows this text for the item.
        ''' </summary>
        Private mTaskDesc As String

        Public ReadOnly Property TaskCode() As String
            Get
                ' Passing True makes a refused read throw instead of returning False.
                Me.CanReadProperty(True)
                Return mTaskCode
            End Get
        End Property

        Public ReadOnly Property TaskDesc() As String
            Get
                Me.CanReadProperty(True)
                Return mTaskDesc
            End Get
        End Property

        Protected Overrides Function GetIdValue() As Object
            Return mTaskCode
        End Function

        Public Overrides Function ToString() As String
            Return mTaskDesc
        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Called once per result row by the task type list's fetch. The reader must already be
        ''' positioned on that row.
        ''' </summary>
        Friend Shared Function GetTaskTypeInfo(ByVal dr As Csla.Data.SafeDataReader) As TaskTypeInfo
            Return New TaskTypeInfo(dr)
        End Function

        Private Sub New()
            ' Require use of factory methods.
        End Sub

        ''' <summary>
        ''' Reads the current row at once, so the object is complete when the constructor returns.
        ''' </summary>
        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
            Me.Fetch(dr)
        End Sub

#End Region

#Region " Data Access "

        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
            ' NULL columns read as empty strings.
            mTaskCode = dr.GetString("TaskCode")
            mTaskDesc = dr.GetString("TaskDesc")
        End Sub

#End Region

    End Class

End Namespace
