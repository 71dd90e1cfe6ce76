Imports Calbefen.Library.ExchangeServices.Exchange2007WebServices

Namespace EWS
    ''' <summary>
    ''' What a user's folder is searched for.
    ''' </summary>
    Public Enum SearchFolderType
        NotificationFolder
    End Enum

    ''' <summary>
    ''' A folder of a user's mailbox: the path it was asked for ("Inbox\Projects"), its last part
    ''' and the folder id Exchange gave for it (Nothing when none was found).
    ''' </summary>
    Public Class SearchFolder
        Private mType As SearchFolderType
        Private mFolderName As String
        Private mFolderPath As String
        Private mExchangeFolderId As FolderIdType

        Public Sub New()
        End Sub

        Public Sub New(ByVal folderName As String)
            mFolderName = folderName
            mFolderPath = folderName
        End Sub

        Public Property Type() As SearchFolderType
            Get
                Return mType
            End Get
            Set(ByVal value As SearchFolderType)
                mType = value
            End Set
        End Property

        Public Property FolderName() As String
            Get
                Return mFolderName
            End Get
            Set(ByVal value As String)
                mFolderName = value
            End Set
        End Property

        Public Property FolderPath() As String
            Get
                Return mFolderPath
            End Get
            Set(ByVal value As String)
                mFolderPath = value
            End Set
        End Property

        Public Property ExchangeFolderId() As FolderIdType
            Get
                Return mExchangeFolderId
            End Get
            Set(ByVal value As FolderIdType)
                mExchangeFolderId = value
            End Set
        End Property

        ''' <summary>
        ''' Id and ChangeKey of ExchangeFolderId, Nothing while it is Nothing.
        ''' </summary>
        Public ReadOnly Property Id() As String
            Get
                If mExchangeFolderId Is Nothing Then Return Nothing
                Return mExchangeFolderId.Id
            End Get
        End Property

        Public ReadOnly Property ChangeKey() As String
            Get
                If mExchangeFolderId Is Nothing Then Return Nothing
                Return mExchangeFolderId.ChangeKey
            End Get
        End Property
    End Class
End Namespace
