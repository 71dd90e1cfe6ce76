Imports System.Net
Imports Calbefen.Library.ExchangeServices.Exchange2007WebServices

Namespace EWS
    ''' <summary>
    ''' The mailbox jobs done through Exchange Web Services: send a message, resolve a mailbox,
    ''' find a folder, list the items of folders and read one item. Initialize first; each call
    ''' logs on with the user given there. An error answer of Exchange throws an Exception with
    ''' its response code and text.
    ''' </summary>
    Public Class ExchangeFactory
        Private Const PageSize As Integer = 100

        Private mBinding As ExchangeServiceBinding

        Public Sub Initialize(ByVal user As String, ByVal password As String, ByVal domain As String, ByVal ewsUrl As String)
            mBinding = New ExchangeServiceBinding
            mBinding.Url = ewsUrl
            mBinding.Credentials = New NetworkCredential(user, password, domain)
            mBinding.RequestServerVersionValue = New RequestServerVersion
        End Sub

        ''' <summary>
        ''' Sends msg and keeps a copy in the Sent Items of mailbox (Nothing: of the user logged on).
        ''' </summary>
        Public Sub SendItem(ByVal mailbox As EmailAddressType, ByVal msg As MessageType)
            Dim req As New CreateItemType
            req.MessageDisposition = MessageDispositionType.SendAndSaveCopy
            req.MessageDispositionSpecified = True
            req.SavedItemFolderId = New TargetFolderIdType
            req.SavedItemFolderId.Item = Distinguished(DistinguishedFolderIdNameType.sentitems, mailbox)
            req.Items = New NonEmptyArrayOfAllItemsType
            req.Items.Items = New ItemType() {msg}
            CheckResponse(mBinding.CreateItem(req))
        End Sub

        ''' <summary>
        ''' The mailbox of a logon name, or Nothing when Exchange resolves none.
        ''' </summary>
        Public Function GetUserMailbox(ByVal user As String) As EmailAddressType
            Return ResolveMailbox(user)
        End Function

        ''' <summary>
        ''' The mailbox of an SMTP address, or Nothing when Exchange resolves none.
        ''' </summary>
        Public Function GetUserMailboxUsingEmailAddress(ByVal smtp As String) As EmailAddressType
            Return ResolveMailbox(smtp)
        End Function

        ''' <summary>
        ''' The id of the folder called displayName under parent, or under the mailbox's top of
        ''' information store when parent is Nothing; Nothing when there is none.
        ''' </summary>
        Public Function FindUserDefFolder(ByVal mailbox As EmailAddressType, ByVal parent As FolderIdType, ByVal displayName As String, ByVal traversal As FolderQueryTraversalType) As FolderIdType
            Dim req As New FindFolderType
            req.Traversal = traversal
            req.FolderShape = New FolderResponseShapeType
            req.FolderShape.BaseShape = DefaultShapeNamesType.IdOnly
            If parent Is Nothing Then
                req.ParentFolderIds = New BaseFolderIdType() {Distinguished(DistinguishedFolderIdNameType.msgfolderroot, mailbox)}
            Else
                req.ParentFolderIds = New BaseFolderIdType() {parent}
            End If

            Dim path As New PathToUnindexedFieldType
            path.FieldURI = UnindexedFieldURIType.folderDisplayName
            Dim constant As New ConstantValueType
            constant.Value = displayName
            Dim isEqual As New IsEqualToType
            isEqual.Item = path
            isEqual.FieldURIOrConstant = New FieldURIOrConstantType
            isEqual.FieldURIOrConstant.Item = constant
            req.Restriction = New RestrictionType
            req.Restriction.Item = isEqual

            Dim resp As FindFolderResponseMessageType = CType(CheckResponse(mBinding.FindFolder(req))(0), FindFolderResponseMessageType)
            If resp.RootFolder Is Nothing OrElse resp.RootFolder.Folders Is Nothing OrElse resp.RootFolder.Folders.Length = 0 Then
                Return Nothing
            End If
            Return resp.RootFolder.Folders(0).FolderId
        End Function

        ''' <summary>
        ''' The ids of all items in the given folders. Entries that are Nothing or have no Id are
        ''' skipped. EmpCode of each result is "".
        ''' </summary>
        Public Function GetMailIdsToA(ByVal mailbox As EmailAddressType, ByVal folders As FolderIdType()) As MyItemIdType()
            Dim result As New List(Of MyItemIdType)
            If folders IsNot Nothing Then
                For Each f As FolderIdType In folders
                    If f IsNot Nothing AndAlso Not String.IsNullOrEmpty(f.Id) Then AddItemIds(f, result)
                Next
            End If
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' The ids of all items in one distinguished folder (inbox, calendar...) of mailbox.
        ''' </summary>
        Public Function GetMailIdsToA(ByVal mailbox As EmailAddressType, ByVal folder As DistinguishedFolderIdNameType) As MyItemIdType()
            Dim result As New List(Of MyItemIdType)
            AddItemIds(Distinguished(folder, mailbox), result)
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' Reads one item with all its properties (allProperties False: the default set) and its
        ''' body; withEntryId adds the MAPI entry id (property tag 0x0FFF) as an extended property.
        ''' </summary>
        Public Function GetItemDetail(ByVal id As String, ByVal changeKey As String, ByVal allProperties As Boolean, ByVal withEntryId As Boolean) As ItemType
            Dim req As New GetItemType
            req.ItemShape = New ItemResponseShapeType
            req.ItemShape.BaseShape = If(allProperties, DefaultShapeNamesType.AllProperties, DefaultShapeNamesType.Default)
            req.ItemShape.BodyType = BodyTypeResponseType.Best
            req.ItemShape.BodyTypeSpecified = True
            If withEntryId Then
                Dim entryId As New PathToExtendedFieldType
                entryId.PropertyTag = "0x0FFF"
                entryId.PropertyType = MapiPropertyTypeType.Binary
                req.ItemShape.AdditionalProperties = New BasePathToElementType() {entryId}
            End If
            Dim itemId As New ItemIdType
            itemId.Id = id
            itemId.ChangeKey = changeKey
            req.ItemIds = New BaseItemIdType() {itemId}

            Dim resp As ItemInfoResponseMessageType = CType(CheckResponse(mBinding.GetItem(req))(0), ItemInfoResponseMessageType)
            If resp.Items Is Nothing OrElse resp.Items.Items Is Nothing OrElse resp.Items.Items.Length = 0 Then Return Nothing
            Return resp.Items.Items(0)
        End Function

        Private Sub AddItemIds(ByVal folder As BaseFolderIdType, ByVal result As List(Of MyItemIdType))
            Dim offset As Integer = 0
            Do
                Dim req As New FindItemType
                req.Traversal = ItemQueryTraversalType.Shallow
                req.ItemShape = New ItemResponseShapeType
                req.ItemShape.BaseShape = DefaultShapeNamesType.IdOnly
                Dim lastModified As New PathToUnindexedFieldType
                lastModified.FieldURI = UnindexedFieldURIType.itemLastModifiedTime
                req.ItemShape.AdditionalProperties = New BasePathToElementType() {lastModified}
                Dim view As New IndexedPageViewType
                view.BasePoint = IndexBasePointType.Beginning
                view.Offset = offset
                view.MaxEntriesReturned = PageSize
                view.MaxEntriesReturnedSpecified = True
                req.Item = view
                req.ParentFolderIds = New BaseFolderIdType() {folder}

                Dim resp As FindItemResponseMessageType = CType(CheckResponse(mBinding.FindItem(req))(0), FindItemResponseMessageType)
                If resp.RootFolder Is Nothing Then Exit Do
                Dim items As ArrayOfRealItemsType = TryCast(resp.RootFolder.Item, ArrayOfRealItemsType)
                Dim count As Integer = 0
                If items IsNot Nothing AndAlso items.Items IsNot Nothing Then
                    For Each it As ItemType In items.Items
                        result.Add(New MyItemIdType("", it.ItemId.Id, it.ItemId.ChangeKey, it.LastModifiedTime))
                    Next
                    count = items.Items.Length
                End If
                If count = 0 OrElse Not resp.RootFolder.IncludesLastItemInRangeSpecified OrElse resp.RootFolder.IncludesLastItemInRange Then Exit Do
                offset = If(resp.RootFolder.IndexedPagingOffsetSpecified, resp.RootFolder.IndexedPagingOffset, offset + count)
            Loop
        End Sub

        Private Function ResolveMailbox(ByVal entry As String) As EmailAddressType
            Dim req As New ResolveNamesType
            req.UnresolvedEntry = entry
            req.ReturnFullContactData = False
            req.SearchScope = ResolveNamesSearchScopeType.ActiveDirectory
            Dim resp As ResolveNamesResponseType = mBinding.ResolveNames(req)
            Dim m As ResolveNamesResponseMessageType = CType(resp.ResponseMessages.Items(0), ResolveNamesResponseMessageType)
            If m.ResponseClass = ResponseClassType.Error AndAlso m.ResponseCode = ResponseCodeType.ErrorNameResolutionNoResults Then Return Nothing
            CheckResponse(resp)
            If m.ResolutionSet Is Nothing OrElse m.ResolutionSet.Resolution Is Nothing OrElse m.ResolutionSet.Resolution.Length = 0 Then Return Nothing
            Return m.ResolutionSet.Resolution(0).Mailbox
        End Function

        Private Shared Function Distinguished(ByVal name As DistinguishedFolderIdNameType, ByVal mailbox As EmailAddressType) As DistinguishedFolderIdType
            Dim f As New DistinguishedFolderIdType
            f.Id = name
            f.Mailbox = mailbox
            Return f
        End Function

        ''' <summary>
        ''' The response messages of a reply; the first one of class Error throws.
        ''' </summary>
        Friend Shared Function CheckResponse(ByVal resp As BaseResponseMessageType) As ResponseMessageType()
            For Each m As ResponseMessageType In resp.ResponseMessages.Items
                If m.ResponseClass = ResponseClassType.Error Then
                    Throw New Exception(String.Format("{0}: {1}", m.ResponseCode, m.MessageText))
                End If
            Next
            Return resp.ResponseMessages.Items
        End Function
    End Class
End Namespace
