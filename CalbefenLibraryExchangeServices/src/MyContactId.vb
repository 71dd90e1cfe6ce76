''' <summary>
''' Wraps an Exchange 2007 web services item identifier together with a client id and a numeric
''' contact id. Id and ChangeKey read through to the wrapped identifier and return an empty string
''' when there is none. Key combines the client and contact ids. Disposing only drops the reference
''' to the wrapped identifier.
''' </summary>
Public Class MyContactId
    Implements IDisposable

    Private mItemId As ExchangeServices.Exchange2007WebServices.ItemIdType
    Private mClientId As String
    Private mContactId As Integer

    Public ReadOnly Property Id As String
        Get
            If mItemId IsNot Nothing Then
                Return mItemId.Id
            End If

            Return ""
        End Get
    End Property

    Public ReadOnly Property ChangeKey As String
        Get
            If mItemId IsNot Nothing Then
                Return mItemId.ChangeKey
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property ExchangeId As ExchangeServices.Exchange2007WebServices.ItemIdType
        Get
            Return mItemId
        End Get
    End Property

    Public Property ClientId As String
        Get
            Return mClientId
        End Get
        Set(value As String)
            mClientId = value
        End Set
    End Property
    Public Property ContactId As Integer
        Get
            Return mContactId
        End Get
        Set(value As Integer)
            mContactId = value
        End Set
    End Property

    Public ReadOnly Property Key As String
        Get
            ' Joins the two ids with an underscore: client "A" and contact 7 give "A_7", and a
            ' Nothing client id formats as empty, giving "_7".
            Return String.Format("{0}_{1}", mClientId, mContactId.ToString)
        End Get
    End Property

    ''' <summary>
    ''' Leaves the identifier Nothing, so Id and ChangeKey return empty strings and ExchangeId
    ''' returns Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(id As String, ckey As String)
        If mItemId Is Nothing Then
            mItemId = New ExchangeServices.Exchange2007WebServices.ItemIdType
        End If
        mItemId.Id = id
        mItemId.ChangeKey = ckey
    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If mItemId IsNot Nothing Then
                    mItemId = Nothing
                End If
            End If
        End If
        ' The flag is set even when disposing is False, so any later call does nothing.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region
End Class
