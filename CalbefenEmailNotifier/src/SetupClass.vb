''' <summary>
''' Holds the notifier's settings in private fields behind public properties, and fills in the
''' database server, name, user and password by scanning the connection string returned by
''' MainForm.getcon. Most properties simply read and write their backing field. NotifySmtpPort
''' instead converts between text and a stored integer. The four connection properties are read-only
''' and hold Nothing until readConStingInfo runs, so call it before reading them; each call resets
''' and rebuilds all four.
''' </summary>
Public Class SetupClass
    Private msender As String
    Private mTimeHandler As DateTime
    Private mEnableNotify As Boolean
    Private mEnableMsgCollapse As Boolean
    Private mUseLocalSmtp As Boolean
    Private mNotifyTime As DateTime
    Private mNotifyDays As Integer
    Private mNotifySubj As String
    Private mNotifySmtpServer As String
    Private mNotifySmtpPort As Integer
    Private mNotifySmtpUseSSL As Boolean
    Private mNotifySmtpAuth As Boolean
    Private mNotifySmtpUser As String
    Private mNotifySmtpPass As String
    Private mUseSimpleNotify As Boolean
    Private mtxtDisipline As String
    Private mServer As String
    Private mDBname As String
    Private mUser As String
    Private mPass As String
    Private mEnableSchedNotify As Boolean
    Private mSchedNotifyInterval As Integer
    Private mRemindOnceOnly As Boolean
    Private mIsExchange As Boolean

    Public Property sender() As String
        Get
            Return Me.msender
        End Get
        Set(ByVal Value As String)
            Me.msender = Value
        End Set
    End Property

    Public Property TimeHandler() As DateTime
        Get
            Return Me.mTimeHandler
        End Get
        Set(ByVal Value As DateTime)
            Me.mTimeHandler = Value
        End Set
    End Property

    Public Property EnableNotify() As Boolean
        Get
            Return Me.mEnableNotify
        End Get
        Set(ByVal Value As Boolean)
            Me.mEnableNotify = Value
        End Set
    End Property

    Public Property EnableMsgCollapse() As Boolean
        Get
            Return Me.mEnableMsgCollapse
        End Get
        Set(ByVal Value As Boolean)
            Me.mEnableMsgCollapse = Value
        End Set
    End Property

    Public Property UseLocalSmtp() As Boolean
        Get
            Return Me.mUseLocalSmtp
        End Get
        Set(ByVal Value As Boolean)
            Me.mUseLocalSmtp = Value
        End Set
    End Property

    Public Property NotifyTime() As DateTime
        Get
            Return Me.mNotifyTime
        End Get
        Set(ByVal Value As DateTime)
            Me.mNotifyTime = Value
        End Set
    End Property

    Public Property NotifyDays() As Integer
        Get
            Return Me.mNotifyDays
        End Get
        Set(ByVal Value As Integer)
            Me.mNotifyDays = Value
        End Set
    End Property

    Public Property NotifySubj() As String
        Get
            Return Me.mNotifySubj
        End Get
        Set(ByVal Value As String)
            Me.mNotifySubj = Value
        End Set
    End Property

    Public Property NotifySmtpServer() As String
        Get
            Return Me.mNotifySmtpServer
        End Get
        Set(ByVal Value As String)
            Me.mNotifySmtpServer = Value
        End Set
    End Property
    ''' <summary>
    ''' The port is stored as an Integer but exposed as text, so the getter returns "0" until a
    ''' value has been assigned.
    ''' </summary>
    Public Property NotifySmtpPort() As String
        Get
            Return CStr(Me.mNotifySmtpPort)
        End Get
        Set(ByVal Value As String)
            ' Int32.Parse throws on empty, non-numeric or out-of-range text, and the stored port
            ' is left unchanged in that case.
            Me.mNotifySmtpPort = Int32.Parse(Value)
        End Set
    End Property

    Public Property NotifySmtpUseSSL() As Boolean
        Get
            Return Me.mNotifySmtpUseSSL
        End Get
        Set(ByVal Value As Boolean)
            Me.mNotifySmtpUseSSL = Value
        End Set
    End Property

    Public Property NotifySmtpAuth() As Boolean
        Get
            Return Me.mNotifySmtpAuth
        End Get
        Set(ByVal Value As Boolean)
            Me.mNotifySmtpAuth = Value
        End Set
    End Property

    Public Property NotifySmtpUser() As String
        Get
            Return Me.mNotifySmtpUser
        End Get
        Set(ByVal Value As String)
            Me.mNotifySmtpUser = Value
        End Set
    End Property

    Public Property NotifySmtpPass() As String
        Get
            Return Me.mNotifySmtpPass
        End Get
        Set(ByVal Value As String)
            Me.mNotifySmtpPass = Value
        End Set
    End Property

    Public Property UseSimpleNotify() As Boolean
        Get
            Return Me.mUseSimpleNotify
        End Get
        Set(ByVal Value As Boolean)
            Me.mUseSimpleNotify = Value
        End Set
    End Property


    Public Property txtDisipline() As String
        Get
            Return Me.mtxtDisipline
        End Get
        Set(ByVal Value As String)
            Me.mtxtDisipline = Value
        End Set
    End Property


    ''' <summary>
    ''' Server, DBname, Username and Password have no setters; only readConStingInfo assigns their
    ''' fields.
    ''' </summary>
    Public ReadOnly Property Server() As String
        Get
            Return Me.mServer
        End Get
    End Property

    Public ReadOnly Property DBname() As String
        Get
            Return Me.mDBname
        End Get
    End Property

    Public ReadOnly Property Username() As String
        Get
            Return Me.mUser
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return Me.mPass
        End Get
    End Property

    Public Property EnableSchedNotify() As Boolean
        Get
            Return Me.mEnableSchedNotify
        End Get
        Set(ByVal Value As Boolean)
            Me.mEnableSchedNotify = Value
        End Set
    End Property
    Public Property SchedNotifyInterval() As Integer
        Get
            Return Me.mSchedNotifyInterval
        End Get
        Set(ByVal Value As Integer)
            Me.mSchedNotifyInterval = Value
        End Set
    End Property
    Public Property RemindOnceOnly() As Boolean
        Get
            Return Me.mRemindOnceOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.mRemindOnceOnly = Value
        End Set
    End Property

    Public Property IsExchange() As Boolean
        Get
            Return Me.mIsExchange
        End Get
        Set(ByVal Value As Boolean)
            Me.mIsExchange = Value
        End Set
    End Property

    ''' <summary>
    ''' Values are taken by position, not by key name: the text after the first '=' becomes the
    ''' server, the second the database name, the third the user and the fourth the password. A
    ''' value ends at the next ';' or at the end of the string.
    ''' </summary>
    Public Sub readConStingInfo()
        Dim len As Integer, valFound As Boolean
        Dim con As String = MainForm.getcon()
        Dim i As Integer

        'Initialize Values
        mServer = ""
        ' Clearing all four fields before the scan is required because the loop only appends
        ' characters; without it, a second call would join the new values onto the old ones.
        mDBname = ""
        mUser = ""
        mPass = ""

        'Get connection string values
        len = 0
        ' len counts the '=' signs seen so far and picks the target field, while valFound is true
        ' only between an '=' and the next ';'.
        valFound = False
        ' Example: "Server=A;Database=B;User Id=C;Password=D". The key "Server" is skipped because
        ' no '=' has been seen yet. After the first '=' the character 'A' goes to mServer, and ';'
        ' then stops collection. The letters of "Database" are ignored because valFound is False,
        ' and the next '=' moves len to 2, so 'B' goes to mDBname. The result is A, B, C, D. A
        ' space typed after an '=' would be kept as part of the value.
        For i = 0 To con.Length - 1
            ' A ';' ends the current value but keeps len, so the next '=' moves on to the
            ' following field.
            If con(i) = ";" Then
                valFound = False
            End If
            If con(i) = "=" Then
                len += 1
                valFound = True
            End If
            ' The '=' itself is never copied; only characters after it are.
            If con(i) <> "=" Then
                If (len = 1 And valFound) Then
                    mServer += con(i)
                End If
                If (len = 2 And valFound) Then
                    mDBname += con(i)
                End If
                If (len = 3 And valFound) Then
                    mUser += con(i)
                End If
                ' Once len passes 4, no branch matches, so any later pairs in the string are read
                ' but dropped.
                If (len = 4 And valFound) Then
                    mPass += con(i)
                End If
            End If
        Next

    End Sub

End Class
