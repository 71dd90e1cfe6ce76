Namespace Preview.Lookup

    ''' <summary>
    ''' One work type: its code, short and long description.
    ''' </summary>
    <Serializable()> _
Public Class WorkTypeInfo
        Inherits Csla.ReadOnlyBase(Of WorkTypeInfo)

#Region " Business Methods "

        ''' <summary>
        ''' The code read from the WorkTypeCode column. GetIdValue returns it as the item's
        ''' identity.
        ''' </summary>
        Private mCode As String
        ''' <summary>
        ''' The short description. ToString returns it, so this is the text a bound list shows.
        ''' </summary>
        Private mWorkTypeDesc As String
        ''' <summary>
        ''' The long description, exposed only through WorkTypeLongDesc.
        ''' </summary>
        Private mWorkTypeLongDesc As String

        Public ReadOnly Property Code() As String
            Get
                ' Passing True makes a refused read throw instead of returning False.
                Me.CanReadProperty(True)
                Return mCode
            End Get
        End Property

        Public ReadOnly Property WorkTypeDesc() As String
            Get
                Me.CanReadProperty(True)
                Return mWorkTypeDesc
            End Get
        End Property

        Public ReadOnly Property WorkTypeLongDesc() As String
            Get
                Me.CanReadProperty(True)
                Return mWorkTypeLongDesc
            End Get
        End Property

        Protected Overrides Function GetIdValue() As Object
            Return mCode
        End Function

        Public Overrides Function ToString() As String
            Return mWorkTypeDesc
        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Called by WorkTypeList once per row while the reader is positioned on that row. Friend
        ''' keeps construction inside this assembly.
        ''' </summary>
        Friend Shared Function GetWorkTypeInfo(ByVal dr As Csla.Data.SafeDataReader) As WorkTypeInfo
            Return New WorkTypeInfo(dr)
        End Function

        Private Sub New()
            ' Require use of factory methods.
        End Sub

        ''' <summary>
        ''' Reads the current row straight away, so the object is complete once built.
        ''' </summary>
        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
            Me.Fetch(dr)
        End Sub

#End Region

#Region " Data Access "

        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
            ' NULL columns read as empty strings.
            mCode = dr.GetString("WorkTypeCode")
            mWorkTypeDesc = dr.GetString("WorkTypeDesc")
            ' The names must match the columns of the procedure's result set; a column missing
            ' from it makes the read fail.
            mWorkTypeLongDesc = dr.GetString("WorkTypeLongDesc")
        End Sub

#End Region

    End Class

End Namespace
