#Region " Using statements "

Imports Csla
Imports Csla.Data

#End Region

Namespace Client

    ''' <summary>
    ''' One client row of Client.List.ClientList, identified by its client code.
    ''' </summary>
    <Serializable()> _
    Public Class ClientInfo : Inherits ReadOnlyBase(Of ClientInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Both stay Nothing on the parameterless constructor; only the reader constructor fills
        ''' them.
        ''' </summary>
        Private mClientCode As String
        Private mClientName As String

        Public ReadOnly Property ClientCode() As String
            Get
                CanReadProperty(True)
                Return mClientCode
            End Get
        End Property

        Public ReadOnly Property ClientName() As String
            Get
                CanReadProperty(True)
                Return mClientName
            End Get
        End Property

        Protected Overrides Function GetIdValue() As Object
            Return mClientCode
        End Function

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Reads the reader's current row; the caller moves the reader on, as
        ''' ClientList.DataPortal_Fetch does row by row.
        ''' </summary>
        Friend Shared Function GetClientInfo(ByVal dr As SafeDataReader) As ClientInfo
            Return New ClientInfo(dr)
        End Function

        Private Sub New()
            ' require use of factory methods 
        End Sub

        Private Sub New(ByVal dr As SafeDataReader)
            ' SafeDataReader.GetString gives "" for a null column, so neither field is Nothing on
            ' an instance built from a row.
            mClientCode = dr.GetString("ClientCode")
            mClientName = dr.GetString("ClientName")
        End Sub

#End Region

    End Class

End Namespace
