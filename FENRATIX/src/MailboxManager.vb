' Caches Exchange mailbox lookups by employee code in one shared MailboxManager, built from the
' rows that the stored procedure spUserGetEEmail returns. Initialize loads every row, and
' GetMailbox loads one employee on demand. Both skip an SMTP address already cached for that code
' and pass each new row to RetrieveMailBox, which resolves the mailbox through the EWS factory and
' always stores a UserMailbox, with Mailbox left Nothing when resolution fails. UserMailbox then
' resolves its configured notification folders into SearchFolder entries, and ToFolderPath maps a
' folder id back to its path. DoCount must be called to refresh the three count properties,
' because adding mailboxes does not update them.
Imports Calbefen
Imports Calbefen.Library.ExchangeServices
Imports Calbefen.Library.ExchangeServices.Exchange2007WebServices
Imports System.Data.SqlClient
Imports System.Configuration
Imports Calbefen.Library.ExchangeServices.EWS
Imports System.Text
Imports Csla.Data

''' <summary>
''' Reached only through GetInstance, since the constructor is private.
''' </summary>
Public NotInheritable Class MailboxManager
    Private Shared mInstance As MailboxManager

    ''' <summary>
    ''' Maps an employee code to one UserMailbox per distinct SMTP address (compared ignoring case)
    ''' retrieved for it, including entries whose mailbox could not be resolved.
    ''' </summary>
    Private mMailboxes As Dictionary(Of String, List(Of UserMailbox))
    ''' <summary>
    ''' These three counts are snapshots written only by DoCount; they stay stale after Initialize,
    ''' GetMailbox or RefreshContainer until DoCount runs again.
    ''' </summary>
    Private mTotalCount As Integer = 0
    Private mValidCount As Integer = 0
    Private mInvalidCount As Integer = 0

    ''' <summary>
    ''' Creates the instance on the first call and returns that same instance on every later call.
    ''' </summary>
    Public Shared Function GetInstance() As MailboxManager
        If mInstance Is Nothing Then mInstance = New MailboxManager
        Return mInstance
    End Function

#Region " Properties "

    Public ReadOnly Property UserMailboxes() As Dictionary(Of String, List(Of UserMailbox))
        Get
            Return mMailboxes
        End Get
    End Property

    Public ReadOnly Property TotalCount() As Integer
        Get
            Return mTotalCount
        End Get
    End Property

    Public ReadOnly Property ValidCount() As Integer
        Get
            Return mValidCount
        End Get
    End Property

    Public ReadOnly Property InvalidCount() As Integer
        Get
            Return mInvalidCount
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Resets and recomputes all three counts from the cache. Every entry lands in exactly one of
    ''' valid or invalid, so TotalCount equals their sum: two codes holding 2 entries and 1 entry,
    ''' with one of them unresolved, give Total 3, Valid 2, Invalid 1.
    ''' </summary>
    Public Sub DoCount()
        Me.mInvalidCount = 0
        Me.mValidCount = 0
        Me.mTotalCount = 0
        If mMailboxes IsNot Nothing Then
            For Each k As KeyValuePair(Of String, List(Of UserMailbox)) In mMailboxes
                For Each u As UserMailbox In k.Value
                    If u.HasMailbox = True Then
                        mValidCount += 1
                    Else
                        mInvalidCount += 1
                    End If
                Next
                Me.mTotalCount += k.Value.Count
            Next
        End If
    End Sub

#Region " Functions "

    ''' <summary>
    ''' Searches only the mailboxes cached under empcode, in list order, and returns the FolderPath
    ''' of the first resolved search folder whose Id equals id; changekey takes no part in the
    ''' match. Returns an empty string when the code is unknown, no mailbox is resolved or no folder
    ''' matches.
    ''' </summary>
    Public Function ToFolderPath(ByVal empcode As String, ByVal id As String, ByVal changekey As String) As String
        Dim folderpath As String = ""
        Dim mbox As UserMailbox

        If mMailboxes IsNot Nothing Then
            If mMailboxes.ContainsKey(empcode) Then
                For Each mbox In mMailboxes(empcode)
                    If mbox.HasMailbox Then
                        For Each sf As SearchFolder In mbox.SearchFolderList
                            ' Folders whose Exchange lookup failed have no ExchangeFolderId and
                            ' are skipped.
                            If sf.ExchangeFolderId IsNot Nothing AndAlso sf.Id = id Then
                                folderpath = sf.FolderPath
                                Exit For
                            End If
                        Next

                        ' The inner Exit For only leaves the folder loop, so a found path must
                        ' also stop the mailbox loop here.
                        If folderpath.Length > 0 Then Exit For
                    End If
                Next
            End If
        End If

        Return folderpath
    End Function

    ''' <summary>
    ''' Case-insensitive SMTP match used to keep one entry per address under an employee code; a
    ''' Nothing list counts as no match.
    ''' </summary>
    Private Function SmtpExist(ByVal smtp As String, ByVal l As List(Of UserMailbox)) As Boolean
        Dim mbox As UserMailbox
        Dim bExist As Boolean = False

        If l IsNot Nothing Then
            For x As Integer = 0 To l.Count - 1
                mbox = l(x)
                If mbox.Smtp.Equals(smtp, System.StringComparison.OrdinalIgnoreCase) Then
                    bExist = True
                    Exit For
                End If
            Next
        End If

        Return bExist
    End Function

    ''' <summary>
    ''' Empties each list and then the dictionary but keeps the dictionary object itself, so later
    ''' ContainsKey calls still work and the next Initialize or GetMailbox reloads from the
    ''' database.
    ''' </summary>
    Public Sub RefreshContainer()
        If mMailboxes IsNot Nothing Then
            For Each k As KeyValuePair(Of String, List(Of UserMailbox)) In mMailboxes
                k.Value.Clear()
            Next
            Me.mMailboxes.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Reads every employee row from spUserGetEEmail and adds any mailbox not already cached. The
    ''' dictionary is not cleared first. The result is False when any mailbox retrieved here was
    ''' not found, and True when every one was or no row needed retrieving.
    ''' </summary>
    Public Function Initialize() As Boolean
        Dim user, pwd, smtp, folders As String
        Dim bSuccess As Boolean = True
        Dim bDoRetrieve As Boolean

        Using conn As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            conn.Open()

            Using cmd As SqlCommand = conn.CreateCommand
                cmd.CommandText = "dbo.spUserGetEEmail"
                cmd.CommandType = CommandType.StoredProcedure

                Using dr As New SafeDataReader(cmd.ExecuteReader)
                    Dim empcode As String
                    While dr.Read
                        empcode = dr.GetString("EmpCode")
                        user = dr.GetString("ExchUserName")
                        pwd = dr.GetString("ExchPassword")
                        smtp = dr.GetString("ExchSmtp")
                        folders = dr.GetString("NotifyFolder")
                        ' A blank notify folder defaults to Calendar, which GetSearchFolder then
                        ' resolves at the mailbox root.
                        If String.IsNullOrEmpty(folders) Then folders = "Calendar"

                        bDoRetrieve = True
                        ' A row whose code already holds that SMTP address is skipped, so
                        ' Initialize can run again without duplicating entries; a new address for
                        ' a known code adds a second entry.
                        If mMailboxes.ContainsKey(empcode) Then
                            bDoRetrieve = Not SmtpExist(smtp, mMailboxes.Item(empcode))
                        End If

                        If bDoRetrieve = True Then
                            ' bSuccess sits after AndAlso so that RetrieveMailBox still runs for
                            ' every row after the first failure.
                            bSuccess = RetrieveMailBox(empcode, user, pwd, smtp, folders) AndAlso bSuccess
                        End If
                    End While
                End Using
            End Using

            conn.Close()
        End Using

        Return bSuccess
    End Function

    ''' <summary>
    ''' Resolves one mailbox, stores it and returns whether resolution succeeded. It first signs in
    ''' as the row's own Exchange user. If that throws, returns Nothing or returns an address that
    ''' differs from smtp ignoring case, it retries with the service account from ExchangeConfig and
    ''' looks the mailbox up by smtp. A result with an empty EmailAddress is accepted without
    ''' comparison.
    ''' </summary>
    Private Function RetrieveMailBox(ByVal empCode As String, ByVal user As String, ByVal pwd As String, ByVal smtp As String, ByVal folders As String) As Boolean
        Dim bSuccess As Boolean
        Dim uMailbox As UserMailbox
        Dim ec As ExchangeConfig = ExchangeConfig.Instance
        Dim factory As New EWS.ExchangeFactory

        factory.Initialize(user, pwd, "", ec.EwsUrl)

        Dim eac As EmailAddressType = Nothing

        Try
            eac = factory.GetUserMailbox(user)
            bSuccess = eac IsNot Nothing

            If eac IsNot Nothing AndAlso String.IsNullOrEmpty(eac.EmailAddress) = False Then
                If eac.EmailAddress.ToLower <> smtp.ToLower Then
                    bSuccess = False
                    Logger.Write(Logger.LogType.Warning, String.Format("{0} smtp doesn't match. Db = {1}, Exchange = {2}", empCode, smtp, eac.EmailAddress))
                    eac = Nothing
                End If
            End If
        Catch ex As Exception
            bSuccess = False
            Logger.Write(Logger.LogType.Warning, String.Format("Problem getting {0} ({1}) mailbox, {2}", empCode, smtp, ex.Message))
        End Try

        If bSuccess = False Then
            Try
                ' From here on the stored credentials are the service account's, so this
                ' UserMailbox's later folder lookups also run under that account.
                factory.Initialize(ec.Username, ec.Password, "", ec.EwsUrl)

                user = ec.Username
                pwd = ec.Password

                eac = factory.GetUserMailboxUsingEmailAddress(smtp)
                bSuccess = eac IsNot Nothing

                If eac IsNot Nothing AndAlso String.IsNullOrEmpty(eac.EmailAddress) = False Then
                    If eac.EmailAddress.ToLower <> smtp.ToLower Then
                        bSuccess = False
                        Logger.Write(Logger.LogType.Warning, String.Format("{0} smtp doesn't match. Db = {1}, Exchange = {2}", empCode, smtp, eac.EmailAddress))
                        eac = Nothing
                    End If
                End If
            Catch ex As Exception
                bSuccess = False
                Logger.Write(Logger.LogType.Warning, String.Format("Problem getting {0} ({1}) mailbox, {2}", empCode, smtp, ex.Message))

            End Try

        End If

        factory = Nothing

        ' The entry is stored even on failure, with Mailbox Nothing, so HasMailbox reports False,
        ' DoCount counts it as invalid and SmtpExist skips this address on later loads.
        uMailbox = New UserMailbox
        uMailbox.EmpCode = empCode
        uMailbox.Smtp = smtp
        uMailbox.Mailbox = eac
        ' Credentials must be set before GetSearchFolder runs, because it signs its own factory in
        ' with them.
        uMailbox.ExchangeUser = user
        uMailbox.ExchangePassword = pwd
        If eac IsNot Nothing Then uMailbox.GetSearchFolder(folders, EWS.SearchFolderType.NotificationFolder)

        ' The add-if-missing step and the append run under one lock on the dictionary, so the key
        ' check and the insert happen together.
        SyncLock mMailboxes
            If mMailboxes.ContainsKey(empCode) = False Then
                mMailboxes.Add(empCode, New List(Of UserMailbox))
            End If

            mMailboxes(uMailbox.EmpCode).Add(uMailbox)
        End SyncLock

        Return bSuccess
    End Function

    ''' <summary>
    ''' True when any cached entry for the code has a resolved mailbox; an unknown code gives False
    ''' without loading anything. Both branches give the same answer for a one-entry list.
    ''' </summary>
    Public Function HasMailbox(ByVal EmpCode As String) As Boolean
        Dim bHas As Boolean = False

        If mMailboxes.ContainsKey(EmpCode) Then
            If mMailboxes.Item(EmpCode).Count = 1 Then
                bHas = mMailboxes.Item(EmpCode)(0).HasMailbox
            Else
                For x As Integer = 0 To mMailboxes.Item(EmpCode).Count - 1
                    If mMailboxes.Item(EmpCode)(x).HasMailbox = True Then
                        bHas = True
                        Exit For
                    End If
                Next
            End If


        End If

        Return bHas
    End Function

    Public Function GetMailbox(ByVal empCode As String) As List(Of UserMailbox)
        If mMailboxes.ContainsKey(empCode) Then Return mMailboxes(empCode)

        Dim user, pwd, smtp, folders As String
        Dim bDoRetrieve As Boolean = True

        smtp = "" : pwd = "" : user = "" : folders = ""

        Using conn As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            conn.Open()

            Using cmd As SqlCommand = conn.CreateCommand
                cmd.CommandText = "dbo.spUserGetEEmail"
                cmd.CommandType = CommandType.StoredProcedure

                cmd.Parameters.AddWithValue("@Empcode", empCode)

                Using dr As New SafeDataReader(cmd.ExecuteReader)
                    While dr.Read
                        user = dr.GetString("ExchUserName")
                        pwd = dr.GetString("ExchPassword")
                        smtp = dr.GetString("ExchSmtp")
                        folders = dr.GetString("NotifyFolder")
                        If String.IsNullOrEmpty(folders) Then folders = "Calendar"

                        bDoRetrieve = True
                        ' Inside this loop the key exists only once an earlier row for the same
                        ' code has been stored, so this check stops two rows with one address from
                        ' adding two entries.
                        If mMailboxes.ContainsKey(empCode) Then
                            bDoRetrieve = Not SmtpExist(smtp, mMailboxes.Item(empCode))
                        End If

                        If bDoRetrieve = True Then
                            RetrieveMailBox(empCode, user, pwd, smtp, folders)
                        End If
                    End While
                End Using
            End Using

            conn.Close()
        End Using

        ' If the procedure returned no row, no entry was added and this lookup raises
        ' KeyNotFoundException.
        Return mMailboxes(empCode)
    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' GetInstance is the only caller, and the null test always passes on a new instance.
    ''' </summary>
    Private Sub New()
        If mMailboxes Is Nothing Then mMailboxes = New Dictionary(Of String, List(Of UserMailbox))
    End Sub

#End Region

End Class

''' <summary>
''' Holds one employee's mailbox, the credentials used to resolve it and the search folders found in
''' it.
''' </summary>
Public Class UserMailbox
    Implements IDisposable

    Private mEmpCode As String
    Private mSmtp As String
    Private mMailbox As EmailAddressType
    Private mExchangeUser As String
    Private mExchangePassword As String
    Private mSrchFolderList As List(Of SearchFolder) = Nothing

#Region " Properties "

    Public Property EmpCode() As String
        Get
            Return mEmpCode
        End Get
        Set(ByVal Value As String)
            mEmpCode = Value
        End Set
    End Property

    Public Property Smtp() As String
        Get
            Return mSmtp
        End Get
        Set(ByVal Value As String)
            mSmtp = Value
        End Set
    End Property

    Public Property Mailbox() As EmailAddressType
        Get
            Return mMailbox
        End Get
        Set(ByVal Value As EmailAddressType)
            mMailbox = Value
        End Set
    End Property

    ''' <summary>
    ''' Derived from Mailbox, which RetrieveMailBox leaves Nothing when resolution fails.
    ''' </summary>
    Public ReadOnly Property HasMailbox() As Boolean
        Get
            Return mMailbox IsNot Nothing
        End Get
    End Property

    Public Property ExchangeUser() As String
        Get
            Return mExchangeUser
        End Get
        Set(ByVal Value As String)
            mExchangeUser = Value
        End Set
    End Property

    Public Property ExchangePassword() As String
        Get
            Return mExchangePassword
        End Get
        Set(ByVal Value As String)
            mExchangePassword = Value
        End Set
    End Property

    Public Property SearchFolderList() As List(Of SearchFolder)
        Get
            Return mSrchFolderList
        End Get
        Set(ByVal Value As List(Of SearchFolder))
            mSrchFolderList = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns an array the same length as the folder list and aligned with it by index, with
    ''' positions whose folder type differs from st left Nothing. Three folders of types
    ''' Notification, Other, Notification queried for Notification give id, Nothing, id. Returns
    ''' Nothing when no list exists.
    ''' </summary>
    Public Function ToFolderIdType(ByVal st As EWS.SearchFolderType) As FolderIdType()
        If mSrchFolderList IsNot Nothing Then
            Dim fids(mSrchFolderList.Count - 1) As FolderIdType

            For x As Integer = 0 To mSrchFolderList.Count - 1
                If mSrchFolderList(x).Type = st Then
                    fids(x) = New FolderIdType
                    fids(x).Id = mSrchFolderList(x).Id
                    fids(x).ChangeKey = mSrchFolderList(x).ChangeKey
                End If
            Next

            Return fids
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The error flag on Obsolete makes any call to this overload fail to compile.
    ''' </summary>
    <Obsolete("tk-2011.04.07: Use the other overload method.", True)> _
    Public Function ToFolderIdType(ByVal fullfolderpath As String) As FolderIdType
        If mSrchFolderList IsNot Nothing Then
            For x As Integer = 0 To mSrchFolderList.Count - 1
                If mSrchFolderList(x).FolderPath = fullfolderpath Then
                    Return mSrchFolderList(x).ExchangeFolderId
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the text from the last separator onward when a separator appears after the first
    ''' character; otherwise returns the whole path.
    ''' </summary>
    Private Shared Function GetFolderName(ByVal folderpath As String, ByVal sep As Char) As String
        Dim folder As String

        Dim l As Integer = folderpath.LastIndexOf(sep)

        If l > 0 Then
            folder = folderpath.Substring(l)
        Else
            folder = folderpath
        End If

        Return folder
    End Function

    ''' <summary>
    ''' Parses a semicolon-separated list of backslash paths and appends one SearchFolder per
    ''' non-blank entry, signing in with this mailbox's stored credentials. Entries are trimmed and
    ''' lose trailing backslashes, so "Calendar\Team; Archive\" yields the paths "Calendar\Team" and
    ''' "Archive". Repeated calls append to the list rather than replace it.
    ''' </summary>
    Public Sub GetSearchFolder(ByVal ufolders As String, ByVal st As EWS.SearchFolderType)
        Dim folderlist() As String = ufolders.Split(New Char() {";"c})
        Dim folders() As String
        Dim userfolder As Dictionary(Of String, String)
        Dim ec As ExchangeConfig
        Dim factory As EWS.ExchangeFactory
        Dim f As FolderIdType
        Dim ufolderlist As List(Of String)

        If folderlist IsNot Nothing AndAlso folderlist.Length > 0 Then
            userfolder = New Dictionary(Of String, String)
            ec = ExchangeConfig.Instance()
            factory = New EWS.ExchangeFactory
            ' ExchangeUser, ExchangePassword and Mailbox must be set before this call.
            factory.Initialize(Me.mExchangeUser, mExchangePassword, "", ec.EwsUrl)

            If mSrchFolderList Is Nothing Then mSrchFolderList = New List(Of SearchFolder)
            ufolderlist = New List(Of String)

            For x As Integer = 0 To folderlist.Length - 1
                folderlist(x) = folderlist(x).Trim()

                If folderlist(x).EndsWith("\") = True Then
                    folderlist(x) = folderlist(x).TrimEnd("\"c)
                End If

                If String.IsNullOrEmpty(folderlist(x)) = True Then Continue For
                folders = folderlist(x).Split(New Char() {"\"c})

                If folders IsNot Nothing AndAlso folders.Length > 0 Then

                    f = Nothing
                    ' Walks the path one level at a time. Each search is shallow under the folder
                    ' found for the previous level, starting from Nothing. A level not found ends it.
                    For y As Integer = 0 To folders.Length - 1
                        f = factory.FindUserDefFolder(mMailbox, f, folders(y), FolderQueryTraversalType.Shallow)
                        If f Is Nothing Then Exit For
                    Next

                    ' For notification folders, a path that cannot be fully resolved falls back to
                    ' the root-level Calendar folder while FolderPath still records the configured
                    ' path. Other types keep a Nothing id.
                    If st = EWS.SearchFolderType.NotificationFolder AndAlso f Is Nothing Then
                        f = factory.FindUserDefFolder(mMailbox, Nothing, "Calendar", FolderQueryTraversalType.Shallow)
                    End If

                    Dim sf As New SearchFolder
                    sf.Type = st
                    sf.FolderName = GetFolderName(folderlist(x), "\"c)
                    sf.FolderPath = folderlist(x)
                    sf.ExchangeFolderId = f
                    mSrchFolderList.Add(sf)
                Else
                    Dim sf As New SearchFolder
                    sf.Type = st
                    sf.FolderName = folderlist(x)
                    sf.FolderPath = folderlist(x)
                    sf.ExchangeFolderId = factory.FindUserDefFolder(mMailbox, Nothing, folderlist(x), FolderQueryTraversalType.Shallow)
                    If st = EWS.SearchFolderType.NotificationFolder AndAlso sf.ExchangeFolderId Is Nothing Then
                        sf.ExchangeFolderId = factory.FindUserDefFolder(mMailbox, Nothing, "Calendar", FolderQueryTraversalType.Shallow)
                    End If
                    mSrchFolderList.Add(sf)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The error flag makes calls fail to compile. This overload read the employee's folder names
    ''' from a separate procedure and searched for each one deeply from the root under the service
    ''' account.
    ''' </summary>
    <Obsolete("tk-2011.03.03: Use the other overloaded function, change of db design from rm", True)> _
    Public Sub GetSearchFolder()
        Dim ec As ExchangeConfig = ExchangeConfig.Instance()
        Dim factory As New EWS.ExchangeFactory
        factory.Initialize(ec.Username, ec.Password, "", ec.EwsUrl)

        Using conn As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            conn.Open()

            Using cmd As SqlCommand = conn.CreateCommand
                cmd.CommandText = "dbo.spExchangeGetSearchFolder"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@EmpCode", Me.mEmpCode)

                Using dr As New Csla.Data.SafeDataReader(cmd.ExecuteReader())
                    While dr.Read
                        If mSrchFolderList Is Nothing Then mSrchFolderList = New List(Of SearchFolder)
                        Dim sf As New SearchFolder(dr.GetString("FolderName"))
                        sf.ExchangeFolderId = factory.FindUserDefFolder(mMailbox, Nothing, sf.FolderName, FolderQueryTraversalType.Deep)
                        mSrchFolderList.Add(sf)
                    End While
                End Using
            End Using
        End Using

        factory = Nothing
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the first call does any work, and it clears and releases the folder list only when
        ' called through Dispose().
        If Not Me.disposedValue Then
            If disposing Then
                If mSrchFolderList IsNot Nothing Then
                    mSrchFolderList.Clear()
                    mSrchFolderList = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' SuppressFinalize follows the standard dispose pattern after the managed cleanup in
        ' Dispose(True).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
