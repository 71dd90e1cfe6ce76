''' <summary>
''' Holds the message-specific values of an item on top of what BaseItem carries. Each property
''' reads and writes its own private backing field directly, with no validation, conversion or
''' change notification. No property depends on another, so they can be set in any order. Three of
''' the Boolean settings have a companion ...Specified flag that is stored separately, and the code
''' never links a value to its flag, so callers must set both. Strings that are never assigned stay
''' Nothing, Booleans stay False and the Integer stays 0.
''' </summary>
Public Class MessageItem
    Inherits BaseItem

#Region "Property Fields"

    ''' <summary>
    ''' Recipient lists are kept as single strings exactly as assigned. Nothing here splits, trims
    ''' or checks addresses, so the separator format is whatever the caller put in.
    ''' </summary>
    Private mBccRecipients As String
    Private mCcRecipients As String
    ''' <summary>
    ''' Held as a plain Integer that defaults to 0 when never set, so a real 0 cannot be told apart
    ''' from an unassigned index.
    ''' </summary>
    Private mConversationIndex As Integer
    Private mConversationTopic As String
    Private mFrom As String
    Private mInternetMessageId As String
    Private mIsDeliveryReceiptReq As Boolean
    ''' <summary>
    ''' Companion flag for mIsDeliveryReceiptReq. The two are stored separately, and neither setter
    ''' updates the other.
    ''' </summary>
    Private mIsDeliveryReceiptReqSpecified As Boolean
    Private mIsRead As Boolean
    Private mIsReadReceiptReq As Boolean
    Private mIsReadReceiptReqSpecified As Boolean
    Private mIsResponseReq As Boolean
    Private mIsResponseReqSpecified As Boolean
    Private mReceivedBy As String
    Private mReceivedRepresenting As String
    Private mReferences As String
    Private mSender As String
    Private mToRecipients As String
    Private mWebClientEditFormQueryString As String
    Private mWebClientReadFormQueryString As String

#End Region

#Region "Properties"

    Public Property BccRecipients() As String
        Get
            Return Me.mBccRecipients
        End Get
        Set(ByVal value As String)
            Me.mBccRecipients = value
        End Set
    End Property

    Public Property CcRecipients() As String
        Get
            Return Me.mCcRecipients
        End Get
        Set(ByVal value As String)
            Me.mCcRecipients = value
        End Set
    End Property

    Public Property ConversationIndex() As Integer
        Get
            Return Me.mConversationIndex
        End Get
        Set(ByVal value As Integer)
            Me.mConversationIndex = value
        End Set
    End Property

    Public Property ConversationTopic() As String
        Get
            Return Me.mConversationTopic
        End Get
        Set(ByVal value As String)
            Me.mConversationTopic = value
        End Set
    End Property

    Public Property From() As String
        Get
            Return Me.mFrom
        End Get
        Set(ByVal value As String)
            Me.mFrom = value
        End Set
    End Property

    Public Property InternetMessageId() As String
        Get
            Return Me.mInternetMessageId
        End Get
        Set(ByVal value As String)
            Me.mInternetMessageId = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning True here leaves IsDeliveryReceiptReqSpecified unchanged, so a caller that relies
    ''' on the flag must set it too.
    ''' </summary>
    Public Property IsDeliveryReceiptReq() As Boolean
        Get
            Return Me.mIsDeliveryReceiptReq
        End Get
        Set(ByVal value As Boolean)
            Me.mIsDeliveryReceiptReq = value
        End Set
    End Property

    ''' <summary>
    ''' Reads as False until it is explicitly set, even after IsDeliveryReceiptReq has been
    ''' assigned.
    ''' </summary>
    Public Property IsDeliveryReceiptReqSpecified() As Boolean
        Get
            Return Me.mIsDeliveryReceiptReqSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.mIsDeliveryReceiptReqSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the receipt and response flags, IsRead has no Specified partner, so a False value
    ''' covers both "not read" and "never assigned".
    ''' </summary>
    Public Property IsRead() As Boolean
        Get
            Return Me.mIsRead
        End Get
        Set(ByVal value As Boolean)
            Me.mIsRead = value
        End Set
    End Property

    Public Property IsReadReceiptReq() As Boolean
        Get
            Return Me.mIsReadReceiptReq
        End Get
        Set(ByVal value As Boolean)
            Me.mIsReadReceiptReq = value
        End Set
    End Property

    Public Property IsReadReceiptReqSpecified() As Boolean
        Get
            Return Me.mIsReadReceiptReqSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.mIsReadReceiptReqSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same pairing as the receipt flags: set IsResponseReqSpecified alongside this value
    ''' when the distinction matters.
    ''' </summary>
    Public Property IsResponseReq() As Boolean
        Get
            Return Me.mIsResponseReq
        End Get
        Set(ByVal value As Boolean)
            Me.mIsResponseReq = value
        End Set
    End Property

    Public Property IsResponseReqSpecified() As Boolean
        Get
            Return Me.mIsResponseReqSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.mIsResponseReqSpecified = value
        End Set
    End Property

    Public Property ReceivedBy() As String
        Get
            Return Me.mReceivedBy
        End Get
        Set(ByVal value As String)
            Me.mReceivedBy = value
        End Set
    End Property

    Public Property ReceivedRepresenting() As String
        Get
            Return Me.mReceivedRepresenting
        End Get
        Set(ByVal value As String)
            Me.mReceivedRepresenting = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as one string with no parsing, so a Nothing value and an empty string stay distinct.
    ''' </summary>
    Public Property References() As String
        Get
            Return Me.mReferences
        End Get
        Set(ByVal value As String)
            Me.mReferences = value
        End Set
    End Property

    Public Property Sender() As String
        Get
            Return Me.mSender
        End Get
        Set(ByVal value As String)
            Me.mSender = value
        End Set
    End Property

    Public Property ToRecipients() As String
        Get
            Return Me.mToRecipients
        End Get
        Set(ByVal value As String)
            Me.mToRecipients = value
        End Set
    End Property

    ''' <summary>
    ''' Both web client query strings are returned exactly as stored, with no URL encoding or
    ''' decoding in either accessor.
    ''' </summary>
    Public Property WebClientEditFormQueryString() As String
        Get
            Return Me.mWebClientEditFormQueryString
        End Get
        Set(ByVal value As String)
            Me.mWebClientEditFormQueryString = value
        End Set
    End Property

    Public Property WebClientReadFormQueryString() As String
        Get
            Return Me.mWebClientReadFormQueryString
        End Get
        Set(ByVal value As String)
            Me.mWebClientReadFormQueryString = value
        End Set
    End Property

#End Region

End Class
