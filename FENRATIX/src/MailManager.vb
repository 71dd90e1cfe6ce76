' Keeps one employee's mailbox cache in SQL Server in step with the item ids Exchange reports,
' through a single shared instance. GetCacheMailtItemIds loads cached ids into mDbIdsList, and a
' GetExchangeMailIds overload loads live ids into mExchgIdList. RemoveOrphanCache then deletes
' cached rows that Exchange no longer reports. ResolveItemChanges drops the ids that already match
' the cache and moves the rest onto the mExchgIds queue. Callers drain that queue one item at a
' time with ToWorkItem, and AddItemDb writes a fetched message through a stored procedure.
' RemoveOrphanCache must run before ResolveItemChanges for the same employee, because
' ResolveItemChanges empties that employee's Exchange dictionary.
Imports System.Data.SqlClient
Imports Calbefen.Library.ExchangeServices
Imports Csla.Data
Imports System.Text
Imports System.Configuration


''' <summary>
''' Shared process-wide through GetInstance, so every caller works on the same three collections
''' below.
''' </summary>
Public NotInheritable Class MailManager

    ''' <summary>
    ''' Created lazily under a lock on the type object in GetInstance.
    ''' </summary>
    Private Shared mInstance As MailManager

    ''' <summary>
    ''' Pending ids waiting to become work items; filled by ResolveItemChanges, drained by
    ''' ToWorkItem, and always locked on itself when touched.
    ''' </summary>
    Private mExchgIds As Queue(Of MyItemIdType)

    ''' <summary>
    ''' Ids fetched from Exchange, keyed by employee code and then by each item's own ToCombineKey;
    ''' an employee's inner dictionary may exist but be empty after ResolveItemChanges.
    ''' </summary>
    Private mExchgIdList As Dictionary(Of String, Dictionary(Of String, MyItemIdType))
    ''' <summary>
    ''' Ids already cached in the database, keyed by employee code and then by the combined
    ''' employee-id-changekey string built by ToCombineKey.
    ''' </summary>
    Private mDbIdsList As Dictionary(Of String, Dictionary(Of String, MyItemIdType))

    ''' <summary>
    ''' The whole check-and-create runs inside the lock, so two threads calling at once still end up
    ''' sharing one instance.
    ''' </summary>
    Public Shared Function GetInstance() As MailManager
        SyncLock GetType(MailManager)
            If mInstance Is Nothing Then
                mInstance = New MailManager
            End If
        End SyncLock

        Return mInstance
    End Function

    ''' <summary>
    ''' Number of ids enqueued by ResolveItemChanges that ToWorkItem has not yet taken.
    ''' </summary>
    Public ReadOnly Property UnprocessCount() As Integer
        Get
            Return mExchgIds.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the queue is empty; otherwise builds an AddUpdateToCache work item for
    ''' the next queued id.
    ''' </summary>
    Public Function ToWorkItem() As WorkItem
        Dim w As New WorkItem
        Dim e As MyItemIdType = Nothing

        ' Only the dequeue runs under the queue lock; the work item is built outside it, so other
        ' threads can keep dequeuing meanwhile.
        SyncLock mExchgIds
            If mExchgIds.Count > 0 Then
                e = mExchgIds.Dequeue

            End If
        End SyncLock

        If e IsNot Nothing Then
            ' Drops the matching entry from the Exchange dictionary if it is still there, so the
            ' same id is not queued again while the employee's list is still being resolved.
            SyncLock mExchgIdList
                If mExchgIdList.ContainsKey(e.EmpCode) AndAlso mExchgIdList(e.EmpCode).ContainsKey(e.ToCombineKey) Then
                    mExchgIdList(e.EmpCode).Remove(e.ToCombineKey)
                End If
            End SyncLock
            w.EmpCode = e.EmpCode
            w.WorkType = WorkItemTypes.AddUpdateToCache
            ' The Exchange web service id is rebuilt from the queued Id and ChangeKey, and
            ' AttachMyItemId carries the Clone result alongside it.
            w.ExchangeItemId = New Exchange2007WebServices.ItemIdType
            w.ExchangeItemId.ChangeKey = e.ChangeKey
            w.ExchangeItemId.Id = e.Id
            w.AttachMyItemId = e.Clone
            Return w
        End If


        Return Nothing
    End Function

    ''' <summary>
    ''' Deletes database rows and in-memory cache entries whose key is absent from the employee's
    ''' Exchange ids. If no Exchange ids were ever loaded for the employee, nothing counts as an
    ''' orphan and the cache is left alone.
    ''' </summary>
    Public Sub RemoveOrphanCache(ByVal empCode As String)
        ' Keys are collected first and removed afterwards, because removing from a Dictionary
        ' while a For Each walks it throws InvalidOperationException.
        Dim l As New List(Of String)
        If mDbIdsList.ContainsKey(empCode) Then
            For Each mId As KeyValuePair(Of String, MyItemIdType) In mDbIdsList(empCode)
                ' A cached key counts as an orphan only when the employee has an Exchange
                ' dictionary that lacks it. For example, with cached keys K1 and K2 and Exchange
                ' holding only K1, just K2 is removed.
                If mExchgIdList.ContainsKey(empCode) AndAlso Not mExchgIdList(empCode).ContainsKey(mId.Key) Then
                    l.Add(mId.Key)
                End If

            Next

            If mDbIdsList.ContainsKey(empCode) Then
                For i = 0 To l.Count - 1
                    Dim x = mDbIdsList(empCode).Item(l(i))
                    ' The database row is deleted before the in-memory entry, so if the stored
                    ' procedure throws, the entry stays and a later call can retry it.
                    Me.RemoveItemDb(empCode, x.Id, x.ChangeKey)

                    SyncLock mDbIdsList
                        mDbIdsList(empCode)(l(i)) = Nothing
                        mDbIdsList(empCode).Remove(l(i))
                    End SyncLock
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the runtime item type: messages go to the MessageType overload and tasks to
    ''' the TaskType overload, and any other item type is not written.
    ''' </summary>
    Public Sub AddItemDb(ByVal empcode As String, ByVal i As Exchange2007WebServices.ItemType)

        If TypeOf i Is Exchange2007WebServices.MessageType Then
            AddItemDb(empcode, CType(i, Exchange2007WebServices.MessageType))
        ElseIf TypeOf i Is Exchange2007WebServices.TaskType Then
            AddItemDb(empcode, CType(i, Exchange2007WebServices.TaskType))
        End If
    End Sub

    Public Sub AddItemDb(ByVal empcode As String, ByVal t As Exchange2007WebServices.TaskType)
    End Sub
    ''' <summary>
    ''' Inserts one message row through dbo.spExchangeInsertMsgItem on a fresh connection. m.ItemId
    ''' and m.ParentFolderId must be non-null, or building the parameters throws
    ''' NullReferenceException. Optional values such as categories, effective rights, body and the
    ''' MAPI entry id are added only when present, so the procedure must tolerate their absence.
    ''' </summary>
    Public Sub AddItemDb(ByVal empCode As String, ByVal m As Exchange2007WebServices.MessageType)

        Using c As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            c.Open()

            Using cmd As SqlCommand = c.CreateCommand
                cmd.CommandText = "dbo.spExchangeInsertMsgItem"
                cmd.CommandType = CommandType.StoredProcedure
                With cmd.Parameters

                    .AddWithValue("@EmpCode", empCode)

                    ' Categories are joined with commas and the trailing comma is cut. For
                    ' example, {"A","B"} gives "A,B," and then "A,B"; with no categories the
                    ' parameter is not added at all.
                    If m.Categories IsNot Nothing AndAlso m.Categories.Length > 0 Then
                        Dim t = ""
                        For i = 0 To m.Categories.Length - 1
                            t += m.Categories(i) & ","
                        Next
                        If t.EndsWith(",") Then
                            t = t.Substring(0, t.Length - 1)
                        End If
                        .AddWithValue("@Categories", t)
                    End If
                    ' Each date goes through ToDate, which gives Nothing when its Specified flag
                    ' is False; the flag itself is sent as the next parameter.
                    .AddWithValue("@DateTimeCreated", ToDate(m.DateTimeCreatedSpecified, m.DateTimeCreated))
                    .AddWithValue("@DateTimeCreatedSpecified", m.DateTimeCreatedSpecified)
                    .AddWithValue("@DateReceived", ToDate(m.DateTimeReceivedSpecified, m.DateTimeReceived))
                    .AddWithValue("@DateReceivedSpecified", m.DateTimeReceivedSpecified)

                    .AddWithValue("@DateTimeSent", ToDate(m.DateTimeSentSpecified, m.DateTimeSent))
                    .AddWithValue("@DateTimeSentSpecified", m.DateTimeSentSpecified)

                    .AddWithValue("@DisplayCC", m.DisplayCc)
                    .AddWithValue("@DisplayTo", m.DisplayTo)


                    ' The six rights parameters are added only together and only when
                    ' EffectiveRights is present.
                    If m.EffectiveRights IsNot Nothing Then
                        .AddWithValue("@erCreateAssociated", m.EffectiveRights.CreateAssociated)
                        .AddWithValue("@erCreateContents", m.EffectiveRights.CreateContents)
                        .AddWithValue("@erCreateHierarchy", m.EffectiveRights.CreateHierarchy)
                        .AddWithValue("@erDelete", m.EffectiveRights.Delete)
                        .AddWithValue("@erModify", m.EffectiveRights.Modify)
                        .AddWithValue("@erRead", m.EffectiveRights.Read)
                    End If

                    .AddWithValue("@HasAttachments", m.HasAttachments)
                    .AddWithValue("@HasAttachmentsSpecified", m.HasAttachmentsSpecified)
                    .AddWithValue("@Importance", ToStringType(m.Importance))
                    .AddWithValue("@ImportanceSpecified", m.ImportanceSpecified)
                    .AddWithValue("@InReplyTo", m.InReplyTo)
                    .AddWithValue("@IsDraft", m.IsDraft)
                    .AddWithValue("@IsDraftSpecified", m.IsDraftSpecified)
                    .AddWithValue("@IsFromMe", m.IsFromMe)
                    .AddWithValue("@IsFromMeSpecified", m.IsFromMeSpecified)
                    .AddWithValue("@IsResend", m.IsResend)
                    .AddWithValue("@IsResendSpecified", m.IsResendSpecified)
                    .AddWithValue("@IsSubmitted", m.IsSubmitted)
                    .AddWithValue("@IsSubmittedSpecified", m.IsSubmittedSpecified)
                    .AddWithValue("@IsUnmodified", m.IsUnmodified)
                    .AddWithValue("@IsUnmodifiedSpecified", m.IsUnmodifiedSpecified)

                    .AddWithValue("@ItemClass", m.ItemClass)
                    .AddWithValue("@ItemId", m.ItemId.Id)
                    .AddWithValue("@ItemCkey", m.ItemId.ChangeKey)

                    .AddWithValue("@LastModifiedName", m.LastModifiedName)

                    .AddWithValue("@LastModifiedTime", ToDate(m.LastModifiedTimeSpecified, m.LastModifiedTime))
                    .AddWithValue("@LastModifiedTimeSpecified", m.LastModifiedTimeSpecified)
                    ' The folder path is resolved through the shared MailboxManager for this
                    ' employee, while the raw folder id and change key are stored beside it.
                    .AddWithValue("@ParentFolderName", MailboxManager.GetInstance.ToFolderPath(empCode, m.ParentFolderId.Id, m.ParentFolderId.ChangeKey))
                    .AddWithValue("@ParentFolderId", m.ParentFolderId.Id)
                    .AddWithValue("@ParentFolderCkey", m.ParentFolderId.ChangeKey)

                    .AddWithValue("@ReminderDueBy", ToDate(m.ReminderDueBySpecified, m.ReminderDueBy))
                    .AddWithValue("@ReminderDueBySpecified", m.ReminderDueBySpecified)
                    .AddWithValue("@ReminderIsSet", m.ReminderIsSet)
                    .AddWithValue("@ReminderIsSetSpecified", m.ReminderIsSetSpecified)
                    .AddWithValue("@ReminderMinBeforeStart", m.ReminderMinutesBeforeStart)
                    .AddWithValue("@Sensitivity", ToStringType(m.Sensitivity))
                    .AddWithValue("@SensitivitySpecified", m.SensitivitySpecified)

                    .AddWithValue("@Size", m.Size)
                    .AddWithValue("@SizeSpecified", m.SizeSpecified)

                    .AddWithValue("@Subject", m.Subject)

                    ' Recipient lists become "; "-joined strings: addresses through ToSmtp, and
                    ' names through ToSmtpDisplayName further down.
                    .AddWithValue("@m_BccRecipients", ToSmtp(m.BccRecipients))
                    .AddWithValue("@m_CcRecipients", ToSmtp(m.CcRecipients))
                    .AddWithValue("@m_ConversationIndex", m.ConversationIndex)
                    .AddWithValue("@m_ConversationTopic", m.ConversationTopic)
                    .AddWithValue("@m_From", ToSmtp(m.From))
                    .AddWithValue("@m_InternetMessageId", m.InternetMessageId)
                    .AddWithValue("@m_IsDeliveryReceiptReq", m.IsDeliveryReceiptRequested)
                    .AddWithValue("@m_IsDeliveryReceiptReqSpecified", m.IsDeliveryReceiptRequestedSpecified)
                    .AddWithValue("@m_IsRead", m.IsRead)

                    .AddWithValue("@m_IsReadReceiptReq", m.IsReadReceiptRequested)
                    .AddWithValue("@m_IsReadReceiptReqSpecified", m.IsReadReceiptRequestedSpecified)
                    .AddWithValue("@m_IsResponseReq", m.IsResponseRequested)
                    .AddWithValue("@m_IsResponseReqSpecified", m.IsResponseRequestedSpecified)
                    .AddWithValue("@m_ReceivedBy", ToSmtp(m.ReceivedBy))
                    ' ReceivedRepresenting is the one recipient stored in "Name<address>" form
                    ' through ToSmtpString rather than as a bare address.
                    .AddWithValue("@m_ReceivedRepresenting", ToSmtpString(m.ReceivedRepresenting))
                    .AddWithValue("@m_References", m.References)

                    .AddWithValue("@m_Sender", ToSmtp(m.Sender))
                    .AddWithValue("@m_ToRecipients", ToSmtp(m.ToRecipients))

                    .AddWithValue("@m_BccDisplayName", ToSmtpDisplayName(m.BccRecipients))
                    .AddWithValue("@m_CcDisplayName", ToSmtpDisplayName(m.CcRecipients))
                    .AddWithValue("@m_FromDisplayName", ToSmtpDisplayName(m.From))
                    .AddWithValue("@m_ReceivedByDisplayName", ToSmtpDisplayName(m.ReceivedBy))
                    .AddWithValue("@m_SenderDisplayName", ToSmtpDisplayName(m.Sender))
                    .AddWithValue("@m_ToDisplayName", ToSmtpDisplayName(m.ToRecipients))

                    ' Body and BodyType are sent together, and only for a non-empty body text.
                    If m.Body IsNot Nothing AndAlso _
                        Not String.IsNullOrEmpty(m.Body.Value) Then
                        .AddWithValue("@Body", m.Body.Value)
                        .AddWithValue("@BodyType", m.Body.BodyType1.ToString)
                    End If

                    ' Looks for the first extended property whose tag text equals "0xfff",
                    ' ignoring case, and stores its value as an upper-case hex string.
                    If m.ExtendedProperty IsNot Nothing Then
                        For i = 0 To m.ExtendedProperty.Length - 1
                            If m.ExtendedProperty(i).ExtendedFieldURI.PropertyTag.Equals("0xfff", StringComparison.OrdinalIgnoreCase) Then
                                Dim hexstring As New StringBuilder
                                ' The property value is read as Base64 text and decoded to bytes,
                                ' and each byte becomes two hex digits. For example, bytes 01 and
                                ' AB give "01AB"; an empty decode adds no parameter.
                                Dim hex As Byte() = Convert.FromBase64String(Convert.ToString(m.ExtendedProperty(i).Item))
                                For j = 0 To hex.Length - 1
                                    hexstring.Append(hex(j).ToString("X2"))
                                Next
                                If hexstring.Length > 0 Then
                                    .AddWithValue("@MapiEntryId", hexstring.ToString)
                                End If
                                hexstring.Remove(0, hexstring.Length)
                                hexstring = Nothing
                                ' Only the first matching property is used.
                                Exit For
                            End If
                        Next

                    End If
                End With

                ' All parameters are set before this single execute, and the Using blocks close
                ' the command and connection even if it throws.
                cmd.ExecuteNonQuery()

            End Using
            c.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Deletes one cached item row, identified by employee, item id and change key, through
    ''' dbo.spExchangeRemoveItem.
    ''' </summary>
    Public Sub RemoveItemDb(ByVal empCode As String, ByVal id As String, ByVal changekey As String)

        Using c As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            c.Open()

            Using cmd As SqlCommand = c.CreateCommand
                cmd.CommandText = "dbo.spExchangeRemoveItem"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@EmpCode", empCode)
                cmd.Parameters.AddWithValue("@Itemid", id)
                cmd.Parameters.AddWithValue("@ItemCkey", changekey)
                cmd.ExecuteNonQuery()
            End Using
            c.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Loads every cached id for the employee from dbo.spExchangeGetItemId into mDbIdsList, adding
    ''' to whatever is already there.
    ''' </summary>
    Public Sub GetCacheMailtItemIds(ByVal empCode As String)
        Using c As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            c.Open()

            Using cmd As SqlCommand = c.CreateCommand
                cmd.CommandText = "dbo.spExchangeGetItemId"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@EmpCode", empCode)
                ' Csla's SafeDataReader turns database nulls into default values, such as an empty
                ' string from GetString, instead of throwing.
                Using _rd As New SafeDataReader(cmd.ExecuteReader)
                    Do While _rd.Read

                        ' The key has the form employee-id-changekey, so a new change key for the
                        ' same item makes a different key.
                        Dim combKey As String = ToCombineKey(empCode, _rd.GetString("ItemId"), _rd.GetString("ItemCkey"))

                        SyncLock mDbIdsList
                            If Not mDbIdsList.ContainsKey(empCode) Then
                                mDbIdsList.Add(empCode, New Dictionary(Of String, MyItemIdType))
                            End If
                            ' The first row for a key wins; later duplicates are skipped, and
                            ' entries loaded by earlier calls are never replaced.
                            If Not mDbIdsList(empCode).ContainsKey(combKey) Then
                                mDbIdsList(empCode).Add(combKey, New MyItemIdType(empCode,
                                                                        _rd.GetString("ItemId"),
                                                                        _rd.GetString("ItemCkey"),
                                                                        _rd.GetDateTime("LastModifiedTime")))
                            End If

                        End SyncLock
                    Loop
                End Using
            End Using

            c.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Fetches the ids in the given folders with the mailbox's own Exchange credentials and merges
    ''' them into the employee's Exchange dictionary. The result is always True; an empty or Nothing
    ''' fetch leaves the dictionary untouched.
    ''' </summary>
    Public Function GetExchangeMailIds(ByVal empcode As String, ByVal m As UserMailbox, ByVal foldernames As Exchange2007WebServices.FolderIdType()) As Boolean
        Dim ret As Boolean = False
        Dim mbm _
            As MailboxManager = MailboxManager.GetInstance
        Dim config _
            As ExchangeConfig = ExchangeConfig.Instance
        Dim factory _
            As New Calbefen.Library.ExchangeServices.EWS.ExchangeFactory
        ' A new factory is created and initialized on every call, so no Exchange session is shared
        ' between calls or threads.
        factory.Initialize(m.ExchangeUser, m.ExchangePassword, "", config.EwsUrl)
        Dim _id _
            As MyItemIdType() = factory.GetMailIdsToA(m.Mailbox, foldernames)

        Dim foldernamesD As Dictionary(Of String, MyItemIdType) = Nothing
        If _id IsNot Nothing AndAlso _id.Length > 0 Then


            SyncLock mExchgIdList
                If Not mExchgIdList.ContainsKey(empcode) Then
                    mExchgIdList.Add(empcode, New Dictionary(Of String, MyItemIdType))
                End If

                ' EmpCode is stamped on every fetched id before the key check, and the first id
                ' seen for a key is kept.
                For i = 0 To _id.Length - 1
                    _id(i).EmpCode = empcode
                    If Not mExchgIdList(empcode).ContainsKey(_id(i).ToCombineKey) Then
                        mExchgIdList(empcode).Add(_id(i).ToCombineKey, _id(i))
                    End If
                Next

            End SyncLock
        End If
        ret = True
        Return ret
    End Function


    ''' <summary>
    ''' Marked obsolete with the error flag set, so any call to this overload fails to compile. It
    ''' uses the configured service account, and it sets EmpCode only on ids that are newly added.
    ''' </summary>
    <Obsolete("jd-2011.03.29: Use the other overloaded function, change of db design from kl", True)> _
    Public Function GetExchangeMailIds(ByVal empcode As String, ByVal m As Exchange2007WebServices.EmailAddressType, ByVal foldernames As Exchange2007WebServices.FolderIdType()) As Boolean
        Dim ret As Boolean = False
        Dim mbm _
            As MailboxManager = MailboxManager.GetInstance
        Dim config As ExchangeConfig = ExchangeConfig.Instance
        Dim factory As New Calbefen.Library.ExchangeServices.EWS.ExchangeFactory
        factory.Initialize(config.Username, config.Password, "", config.EwsUrl)
        Dim _id As MyItemIdType() = factory.GetMailIdsToA(m, foldernames)
        Dim foldernamesD As Dictionary(Of String, MyItemIdType) = Nothing

        If _id IsNot Nothing AndAlso _id.Length > 0 Then


            SyncLock mExchgIdList
                If Not mExchgIdList.ContainsKey(empcode) Then
                    mExchgIdList.Add(empcode, New Dictionary(Of String, MyItemIdType))
                End If

                For i = 0 To _id.Length - 1
                    If Not mExchgIdList(empcode).ContainsKey(_id(i).ToCombineKey) Then
                        _id(i).EmpCode = empcode
                        mExchgIdList(empcode).Add(_id(i).ToCombineKey, _id(i))
                    End If
                Next

            End SyncLock
        End If

        ret = True
        Return ret
    End Function

    ''' <summary>
    ''' Same merge as the folder overload above, but always reads the mailbox's inbox.
    ''' </summary>
    Public Function GetExchangeMailIds(ByVal empCode As String, ByVal u As UserMailbox) As Boolean
        Dim ret As Boolean = False
        Dim mbm _
            As MailboxManager = MailboxManager.GetInstance
        Dim config _
            As ExchangeConfig = ExchangeConfig.Instance
        Dim factory _
            As New Calbefen.Library.ExchangeServices.EWS.ExchangeFactory
        factory.Initialize(u.ExchangeUser, u.ExchangePassword, "", config.EwsUrl)
        Dim _id _
            As MyItemIdType() = factory.GetMailIdsToA(u.Mailbox, Exchange2007WebServices.DistinguishedFolderIdNameType.inbox)

        Dim foldernamesD As Dictionary(Of String, MyItemIdType) = Nothing
        If _id IsNot Nothing AndAlso _id.Length > 0 Then


            SyncLock mExchgIdList
                If Not mExchgIdList.ContainsKey(empCode) Then
                    mExchgIdList.Add(empCode, New Dictionary(Of String, MyItemIdType))
                End If

                For i = 0 To _id.Length - 1
                    _id(i).EmpCode = empCode
                    If Not mExchgIdList(empCode).ContainsKey(_id(i).ToCombineKey) Then
                        mExchgIdList(empCode).Add(_id(i).ToCombineKey, _id(i))
                    End If
                Next

            End SyncLock
        End If
        ret = True
        Return ret
    End Function

    ''' <summary>
    ''' Compile-time error if called; inbox-only variant that uses the configured service account.
    ''' </summary>
    <Obsolete("jd-2011.03.29: Use the other overloaded function, change of db design from kl", True)> _
    Public Function GetExchangeMailIds(ByVal empCode As String, ByVal m As Exchange2007WebServices.EmailAddressType) As Boolean
        Dim ret As Boolean = False
        Dim mbm _
            As MailboxManager = MailboxManager.GetInstance
        Dim config As ExchangeConfig = ExchangeConfig.Instance
        Dim factory As New Calbefen.Library.ExchangeServices.EWS.ExchangeFactory
        factory.Initialize(config.Username, config.Password, "", config.EwsUrl)
        Dim _id As MyItemIdType() = factory.GetMailIdsToA(m, Exchange2007WebServices.DistinguishedFolderIdNameType.inbox)

        Dim foldernamesD As Dictionary(Of String, MyItemIdType) = Nothing
        If _id IsNot Nothing AndAlso _id.Length > 0 Then


            SyncLock mExchgIdList
                If Not mExchgIdList.ContainsKey(empCode) Then
                    mExchgIdList.Add(empCode, New Dictionary(Of String, MyItemIdType))
                End If

                For i = 0 To _id.Length - 1
                    If Not mExchgIdList(empCode).ContainsKey(_id(i).ToCombineKey) Then
                        _id(i).EmpCode = empCode
                        mExchgIdList(empCode).Add(_id(i).ToCombineKey, _id(i))
                    End If
                Next

            End SyncLock
        End If
        ret = True
        Return ret
    End Function

    ''' <summary>
    ''' Fetches one item's full detail with the mailbox's credentials and casts it to a message, so
    ''' a non-message result makes the cast throw.
    ''' </summary>
    Public Function GetExchangeItem(ByVal u As UserMailbox, ByVal id As Exchange2007WebServices.ItemIdType) As Exchange2007WebServices.MessageType
        Dim config _
            As ExchangeConfig = ExchangeConfig.Instance
        Dim factory As New Calbefen.Library.ExchangeServices.EWS.ExchangeFactory
        factory.Initialize(u.ExchangeUser, u.ExchangePassword, "", config.EwsUrl)
        Return CType(factory.GetItemDetail(id.Id, id.ChangeKey, True, True), Exchange2007WebServices.MessageType)
    End Function

    ''' <summary>
    ''' Compile-time error if called; same fetch, but with the configured service account.
    ''' </summary>
    <Obsolete("jd-2011.03.29: Use the other overloaded function, change of db design from kl", True)> _
    Public Function GetExchangeItem(ByVal id As Exchange2007WebServices.ItemIdType) As Exchange2007WebServices.MessageType
        Dim config As ExchangeConfig = ExchangeConfig.Instance
        Dim factory As New Calbefen.Library.ExchangeServices.EWS.ExchangeFactory
        factory.Initialize(config.Username, config.Password, "", config.EwsUrl)
        Return CType(factory.GetItemDetail(id.Id, id.ChangeKey, True, True), Exchange2007WebServices.MessageType)
    End Function


    ''' <summary>
    ''' Removes from the employee's Exchange ids every entry that is present in the cache with an
    ''' equal value under MyItemIdType's = operator, and queues clones of what is left. The
    ''' employee's Exchange dictionary is then cleared. Its key stays, so RemoveOrphanCache after
    ''' this call would find no Exchange ids and remove every cached entry.
    ''' </summary>
    Public Sub ResolveItemChanges(ByVal empCode As String)

        Dim l As New List(Of String)
        If mDbIdsList.ContainsKey(empCode) AndAlso mExchgIdList.ContainsKey(empCode) Then
            For Each mId As KeyValuePair(Of String, MyItemIdType) In mDbIdsList(empCode)
                ' Both the key and the value must match. Because the key includes the change key,
                ' an item with a new change key never matches and is queued again.
                If mExchgIdList.ContainsKey(empCode) AndAlso mExchgIdList(empCode).ContainsKey(mId.Key) AndAlso _
                    mId.Value = mExchgIdList(empCode)(mId.Key) Then
                    l.Add(mId.Key)
                End If

            Next

            If mExchgIdList.ContainsKey(empCode) Then
                ' As in RemoveOrphanCache, matches are collected first and removed here, outside
                ' the For Each.
                For i = 0 To l.Count - 1
                    SyncLock mExchgIdList
                        mExchgIdList(empCode)(l(i)) = Nothing
                        mExchgIdList(empCode).Remove(l(i))
                    End SyncLock
                Next
            End If

        End If

        ' Runs even when the employee has no cache entries, so on a first sync every fetched id is
        ' queued.
        If mExchgIdList.ContainsKey(empCode) Then
            For Each mId As KeyValuePair(Of String, MyItemIdType) In mExchgIdList(empCode)
                SyncLock mExchgIds
                    mExchgIds.Enqueue(mId.Value.Clone)
                End SyncLock
            Next

            ' The dictionary is cleared after queuing, so later fetches start from an empty set
            ' for this employee.
            mExchgIdList(empCode).Clear()
        End If

    End Sub
    ''' <summary>
    ''' Creates the three empty collections that every other method assumes exist.
    ''' </summary>
    Public Sub New()
        If mExchgIds Is Nothing Then
            mExchgIds = New Queue(Of MyItemIdType)
        End If

        If mExchgIdList Is Nothing Then
            mExchgIdList = New Dictionary(Of String, Dictionary(Of String, MyItemIdType))
        End If

        If mDbIdsList Is Nothing Then
            mDbIdsList = New Dictionary(Of String, Dictionary(Of String, MyItemIdType))
        End If

    End Sub
    ''' <summary>
    ''' Joins the addresses with "; ". The separator is added even after an empty address, so a,
    ''' empty, b gives "a; ; b"; Nothing gives "".
    ''' </summary>
    Private Function ToSmtp(ByVal e As Exchange2007WebServices.EmailAddressType()) As String
        Dim val As String = ""

        If e IsNot Nothing Then

            For i = 0 To e.Length - 1
                If Not String.IsNullOrEmpty(e(i).EmailAddress) Then
                    val += e(i).EmailAddress
                End If

                If i < e.Length - 1 Then
                    val += "; "
                End If
            Next

        End If

        Return val
    End Function


    ''' <summary>
    ''' Same joining as ToSmtp, but over display names.
    ''' </summary>
    Private Function ToSmtpDisplayName(ByVal e As Exchange2007WebServices.EmailAddressType()) As String
        Dim val As String = ""

        If e IsNot Nothing Then

            For i = 0 To e.Length - 1
                If Not String.IsNullOrEmpty(e(i).Name) Then
                    val += e(i).Name
                End If

                If i < e.Length - 1 Then
                    val += "; "
                End If
            Next

        End If

        Return val
    End Function


    ''' <summary>
    ''' Returns "" for a Nothing recipient or an empty address; otherwise returns the single
    ''' address.
    ''' </summary>
    Private Function ToSmtp(ByVal e As Exchange2007WebServices.SingleRecipientType) As String
        Dim val As String = ""
        If e IsNot Nothing Then
            If Not String.IsNullOrEmpty(e.Item.EmailAddress) Then
                val = e.Item.EmailAddress
            End If
        End If
        Return val
    End Function

    Private Function ToSmtpDisplayName(ByVal e As Exchange2007WebServices.SingleRecipientType) As String
        Dim val As String = ""
        If e IsNot Nothing Then
            If Not String.IsNullOrEmpty(e.Item.Name) Then
                val = e.Item.Name
            End If
        End If
        Return val
    End Function
    ''' <summary>
    ''' Each entry becomes "Name&lt;address&gt;" when it has a name and the bare address otherwise,
    ''' joined with "; ". For example, N with E, then no name with F, gives "N&lt;E&gt;; F".
    ''' </summary>
    Private Function ToSmtpString(ByVal e As Exchange2007WebServices.EmailAddressType()) As String
        Dim val As String = ""

        If e IsNot Nothing Then

            For i = 0 To e.Length - 1

                If Not String.IsNullOrEmpty(e(i).Name) Then
                    val += e(i).Name + "<" + e(i).EmailAddress + ">"
                Else
                    val += e(i).EmailAddress
                End If

                If i < e.Length - 1 Then
                    val += "; "
                End If
            Next

        End If

        Return val
    End Function
    ''' <summary>
    ''' Single-recipient form of the same Name&lt;address&gt; rule; Nothing gives "".
    ''' </summary>
    Private Function ToSmtpString(ByVal e As Exchange2007WebServices.SingleRecipientType) As String
        Dim val As String = ""
        If e IsNot Nothing Then
            If Not String.IsNullOrEmpty(e.Item.Name) Then
                val = e.Item.Name + "<" + e.Item.EmailAddress + ">"
            Else
                val = e.Item.EmailAddress
            End If
        End If
        Return val
    End Function

    ''' <summary>
    ''' The enum member name is what gets stored, not its numeric value.
    ''' </summary>
    Private Function ToStringType(ByVal s As Exchange2007WebServices.SensitivityChoicesType) As String
        Return s.ToString
    End Function


    Private Function ToStringType(ByVal i As Exchange2007WebServices.ImportanceChoicesType) As String
        Return i.ToString
    End Function


    ''' <summary>
    ''' Returns Nothing when the value is not marked as specified. Otherwise it rebuilds the date
    ''' from its parts down to milliseconds.
    ''' </summary>
    Private Function ToDate(ByVal specified As Boolean, ByVal d As Date) As Object

        If specified Then

            ' The rebuilt Date has Kind Unspecified and drops ticks below a millisecond; for
            ' example, 10:15:30.1234567 becomes 10:15:30.123.
            Return New Date(d.Year, d.Month, d.Day, d.Hour, d.Minute, d.Second, d.Millisecond)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' For example, ("E1", "ID", "CK") gives "E1-ID-CK".
    ''' </summary>
    Private Function ToCombineKey(ByVal empcode As String, ByVal sid As String, ByVal ckey As String) As String
        Return String.Format("{0}-{1}-{2}", empcode, sid, ckey)
    End Function

End Class
