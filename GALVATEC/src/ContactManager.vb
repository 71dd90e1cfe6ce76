Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Net
Imports System.Xml

Imports Calbefen.Library.ExchangeServices
Imports Calbefen.Library.ExchangeServices.DTO
Imports Calbefen.Library.ExchangeServices.Exchange2007WebServices
Imports Calbefen.Library.ExchangeServices.WebDav
Imports GALVATEC.Client.List

''' <summary>
''' The Exchange side of the client contacts: the contact items of the public folder named by the
''' ExchangeFolderURI connection string (http(s)://server/public/Folder), reached as
''' ExchangeUserName/ExchangePassword. Client.Client.ExchangeVersion 2003 or lower goes by WebDAV
''' (one item per contact, named "ClientCode_ContactID.EML"), anything higher by Exchange Web
''' Services at the server's /EWS/Exchange.asmx (the same key in a named property of the item).
''' </summary>
Public Class ContactManager

    ''' <summary>
    ''' Created on the first GetInstance and kept for the process. It also holds the cached EWS
    ''' folder id, so the folder lookup runs once per folder URI.
    ''' </summary>
    Private Shared mInstance As ContactManager

    Public Shared Function GetInstance() As ContactManager
        If mInstance Is Nothing Then
            mInstance = New ContactManager
        End If
        Return mInstance
    End Function

    Private Sub New()
    End Sub

#Region " Settings "

    Private ReadOnly Property UseWebDav() As Boolean
        Get
            ' Read on each use, so one instance switches mode whenever
            ' Client.Client.ExchangeVersion changes.
            Return Client.Client.ExchangeVersion <= 2003
        End Get
    End Property

    Private ReadOnly Property FolderUri() As Uri
        Get
            Return New Uri(ConfigurationManager.ConnectionStrings("ExchangeFolderURI").ConnectionString.TrimEnd("/"c))
        End Get
    End Property

    Private ReadOnly Property Credentials() As NetworkCredential
        Get
            ' Built anew from configuration on every use.
            Return New NetworkCredential(ConfigurationManager.ConnectionStrings("ExchangeUserName").ConnectionString, _
                ConfigurationManager.ConnectionStrings("ExchangePassword").ConnectionString)
        End Get
    End Property

#End Region

#Region " Contacts "

    ''' <summary>
    ''' Every item of the folder, with the client and contact it was written for (ClientId stays
    ''' Nothing on an item this program did not write).
    ''' </summary>
    Friend Function GetContactIds() As List(Of MyContactId)
        Dim ids As New List(Of MyContactId)
        If UseWebDav Then
            For Each href As String In WebDavItems()
                ' On WebDAV the item URL is its id and there is no change key.
                Dim id As New MyContactId(href, "")
                ' The key is the file name of the URL's last segment, unescaped and without
                ' extension: ".../Clients/ABC_12.EML" gives "ABC_12", that is client ABC and
                ' contact 12.
                SetKey(id, IO.Path.GetFileNameWithoutExtension(Uri.UnescapeDataString(href.TrimEnd("/"c).Substring(href.TrimEnd("/"c).LastIndexOf("/"c) + 1))))
                ids.Add(id)
            Next
        Else
            Dim request As New FindItemType
            request.Traversal = ItemQueryTraversalType.Shallow
            ' Ids only, plus the one named property that holds the key.
            request.ItemShape = New ItemResponseShapeType With {.BaseShape = DefaultShapeNamesType.IdOnly, _
                .AdditionalProperties = New BasePathToElementType() {KeyPath()}}
            request.ParentFolderIds = New BaseFolderIdType() {EwsFolder()}
            ' Check throws on any failed message; the request names one folder, so the first
            ' message is that folder's result.
            Dim response As FindItemResponseMessageType = CType(Check(Binding.FindItem(request).ResponseMessages.Items)(0), FindItemResponseMessageType)
            ' A Nothing items array is treated as an empty folder.
            Dim items As ArrayOfRealItemsType = TryCast(response.RootFolder.Item, ArrayOfRealItemsType)
            If items IsNot Nothing AndAlso items.Items IsNot Nothing Then
                For Each item As ItemType In items.Items
                    Dim id As New MyContactId(item.ItemId.Id, item.ItemId.ChangeKey)
                    If item.ExtendedProperty IsNot Nothing AndAlso item.ExtendedProperty.Length > 0 Then
                        ' Only one additional property was asked for, so the first extended
                        ' property is the key; an item without it keeps no client.
                        SetKey(id, CStr(item.ExtendedProperty(0).Item))
                    End If
                    ids.Add(id)
                Next
            End If
        End If
        Return ids
    End Function

    Friend Sub DeleteContacts(ByVal ids As List(Of MyContactId))
        ' An empty list sends no request at all.
        If ids.Count = 0 Then Return
        If UseWebDav Then
            For Each id As MyContactId In ids
                ' WebDAV deletes one item per request, in list order; a failure stops the loop
                ' with the earlier items already gone.
                Store.Delete(id.Id)
            Next
        Else
            Dim request As New DeleteItemType
            ' HardDelete removes the items for good instead of moving them to a deleted items
            ' folder. All ids go in one request, and Check throws on the first failed item, by
            ' which time the others may already be deleted.
            request.DeleteType = DisposalType.HardDelete
            request.ItemIds = ids.ConvertAll(Of BaseItemIdType)(Function(id) id.ExchangeId).ToArray()
            Check(Binding.DeleteItem(request).ResponseMessages.Items)
        End If
    End Sub

    ''' <summary>Writes one contact into the folder; an item of the same key is overwritten (WebDAV).</summary>
    Friend Sub SaveContact(ByVal contact As ClientContact, ByVal companyName As String)
        ' The key comes from the contact's own client code, which is what GetContactIds later
        ' parses back.
        Dim key As New MyContactId With {.ClientId = contact.ContClientCode, .ContactId = contact.ContID}
        ' displayName is "Given Surname" and fileAs "Surname, Given", with the comma only when
        ' both are set. Example: Ann and Lee give "Ann Lee" and "Lee, Ann"; Ann alone gives "Ann"
        ' for both.
        Dim displayName As String = (contact.ContGivenName & " " & contact.ContSurname).Trim
        Dim fileAs As String = contact.ContSurname
        If contact.ContSurname <> "" AndAlso contact.ContGivenName <> "" Then fileAs &= ", "
        fileAs &= contact.ContGivenName

        If UseWebDav Then
            Dim person As New ExchangePerson
            ' The file name carries the key, which GetContactIds reads back from the item URL.
            person.FileName = key.Key & ".EML"
            person.ContactName = fileAs
            person.FirstName = contact.ContGivenName
            person.SurName = contact.ContSurname
            person.Organization = companyName
            person.Title = contact.ContJobTitle
            person.Department = contact.ContDept
            person.WorkPhone = contact.ContPhone
            person.Mobile = contact.ContMobile
            person.WorkFax = contact.ContFax
            If contact.ContEmail <> "" Then person.EMail1 = New ExchangeEmail(contact.ContEmail, displayName)
            person.WorkAddress = New ExchangeAddress(contact.OfficeAddress, contact.OfficeSuburb, contact.OfficePostCode, contact.OfficeState, contact.OfficeCountry)
            Store.PropPatch(ExchangeStoreRequest.ItemUrl(FolderUri.AbsoluteUri, person), person.SaveRequest)
        Else
            Dim item As New ContactItemType
            item.FileAs = fileAs
            item.DisplayName = displayName
            ' NullIfEmpty leaves empty fields as Nothing, which the serialized request omits
            ' instead of sending empty strings.
            item.GivenName = NullIfEmpty(contact.ContGivenName)
            item.Surname = NullIfEmpty(contact.ContSurname)
            item.CompanyName = NullIfEmpty(companyName)
            item.JobTitle = NullIfEmpty(contact.ContJobTitle)
            item.Department = NullIfEmpty(contact.ContDept)
            If contact.ContEmail <> "" Then
                item.EmailAddresses = New EmailAddressDictionaryEntryType() { _
                    New EmailAddressDictionaryEntryType With {.Key = EmailAddressKeyType.EmailAddress1, .Value = contact.ContEmail}}
            End If
            Dim phones As New List(Of PhoneNumberDictionaryEntryType)
            AddPhone(phones, PhoneNumberKeyType.BusinessPhone, contact.ContPhone)
            AddPhone(phones, PhoneNumberKeyType.MobilePhone, contact.ContMobile)
            AddPhone(phones, PhoneNumberKeyType.BusinessFax, contact.ContFax)
            ' Without any number the collection stays Nothing and is left out of the request.
            If phones.Count > 0 Then item.PhoneNumbers = phones.ToArray()
            ' The business address is always sent, even when every part is Nothing.
            item.PhysicalAddresses = New PhysicalAddressDictionaryEntryType() {New PhysicalAddressDictionaryEntryType With { _
                .Key = PhysicalAddressKeyType.Business, .Street = NullIfEmpty(contact.OfficeAddress), .City = NullIfEmpty(contact.OfficeSuburb), _
                .State = NullIfEmpty(contact.OfficeState), .PostalCode = NullIfEmpty(contact.OfficePostCode), .CountryOrRegion = NullIfEmpty(contact.OfficeCountry)}}
            ' GetContactIds reads keys back through the same KeyPath, so both sides must stay
            ' identical.
            item.ExtendedProperty = New ExtendedPropertyType() {New ExtendedPropertyType With {.ExtendedFieldURI = KeyPath(), .Item = key.Key}}

            Dim request As New CreateItemType
            request.SavedItemFolderId = New TargetFolderIdType With {.Item = EwsFolder()}
            request.Items = New NonEmptyArrayOfAllItemsType With {.Items = New ItemType() {item}}
            ' CreateItem always adds a new item; replacing one relies on the caller deleting the
            ' old item first, as Client.DataPortal_Update does.
            Check(Binding.CreateItem(request).ResponseMessages.Items)
        End If
    End Sub

    ''' <summary>
    ''' Removes the items of the folder that match no contact of the database (Exchange Web
    ''' Services; the transfer calls it after every client was saved).
    ''' </summary>
    Public Sub DeleteExchangeOprhans()
        ' Keys of every contact row in the database, in the same "ClientCode_ContactID" form the
        ' items carry.
        Dim keys As New List(Of String)
        Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
            cn.Open()
            Using cm As SqlCommand = cn.CreateCommand
                cm.CommandText = "SELECT ClientId, ContactID FROM dbo.vwContact"
                Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader())
                    While dr.Read
                        keys.Add(New MyContactId With {.ClientId = dr.GetString("ClientId"), .ContactId = dr.GetInt32("ContactID")}.Key)
                    End While
                End Using
            End Using
        End Using
        ' Goes only through GetContactIds and DeleteContacts, so it runs in either mode. It
        ' removes items without a parsable key and items whose key has no row: with rows ABC/1 and
        ' ABC/2, items ABC_1, ABC_9 and Notes give ABC_9 and Notes.
        DeleteContacts(GetContactIds().FindAll(Function(id) id.ClientId Is Nothing OrElse Not keys.Contains(id.Key)))
    End Sub

    ''' <summary>Reads "ClientCode_ContactID" into the id; any other text leaves it without a client.</summary>
    Private Shared Sub SetKey(ByVal id As MyContactId, ByVal key As String)
        Dim contactId As Integer
        ' The split is at the last underscore, so client codes may hold underscores: "AB_C_7"
        ' gives client "AB_C" and contact 7. cut must be above 0, so "_7", a key without "_" or
        ' one with a non-numeric tail such as "ABC_x" leaves the id untouched.
        Dim cut As Integer = If(key Is Nothing, -1, key.LastIndexOf("_"c))
        If cut > 0 AndAlso Integer.TryParse(key.Substring(cut + 1), contactId) Then
            id.ClientId = key.Substring(0, cut)
            id.ContactId = contactId
        End If
    End Sub

    Private Shared Function NullIfEmpty(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return Nothing
        Return value
    End Function

    Private Shared Sub AddPhone(ByVal phones As List(Of PhoneNumberDictionaryEntryType), ByVal key As PhoneNumberKeyType, ByVal value As String)
        ' VB's <> treats Nothing as "", so a Nothing number is skipped like an empty one.
        If value <> "" Then phones.Add(New PhoneNumberDictionaryEntryType With {.Key = key, .Value = value})
    End Sub

#End Region

#Region " Exchange Web Services "

    ''' <summary>
    ''' The cached folder id and the folder URI it was found for; a changed ExchangeFolderURI causes
    ''' a fresh lookup.
    ''' </summary>
    Private mFolderFor As String
    Private mFolderId As FolderIdType

    Private Function Binding() As ExchangeServiceBinding
        Dim esb As New ExchangeServiceBinding
        esb.Url = FolderUri.GetLeftPart(UriPartial.Authority) & "/EWS/Exchange.asmx"
        esb.Credentials = Credentials
        ' Every request states the Exchange 2007 SP1 schema version.
        esb.RequestServerVersionValue = New RequestServerVersion With {.Version = ExchangeVersionType.Exchange2007_SP1}
        Return esb
    End Function

    ''' <summary>The named property that holds "ClientCode_ContactID" on each item written.</summary>
    Private Shared Function KeyPath() As PathToExtendedFieldType
        Return New PathToExtendedFieldType With {.DistinguishedPropertySetId = DistinguishedPropertySetType.PublicStrings, _
            .DistinguishedPropertySetIdSpecified = True, .PropertyName = "ContactKey", .PropertyType = MapiPropertyTypeType.String}
    End Function

    ''' <summary>The public folder of ExchangeFolderURI, found by display name from the public folders root.</summary>
    Private Function EwsFolder() As FolderIdType
        Dim folder As Uri = FolderUri
        If mFolderId IsNot Nothing AndAlso mFolderFor = folder.AbsoluteUri Then Return mFolderId

        Dim parent As BaseFolderIdType = New DistinguishedFolderIdType With {.Id = DistinguishedFolderIdNameType.publicfoldersroot}
        Dim found As FolderIdType = Nothing
        ' Each path segment after "/public/" is looked up under the previous one, starting at the
        ' public folders root: "/public/Sales/Clients" finds Sales under the root, then Clients
        ' under Sales. The path must begin with "/public/".
        For Each name As String In folder.AbsolutePath.Substring("/public/".Length).Split("/"c)
            Dim request As New FindFolderType
            request.Traversal = FolderQueryTraversalType.Shallow
            request.FolderShape = New FolderResponseShapeType With {.BaseShape = DefaultShapeNamesType.IdOnly}
            request.ParentFolderIds = New BaseFolderIdType() {parent}
            request.Restriction = New RestrictionType With {.Item = New IsEqualToType With { _
                .Item = New PathToUnindexedFieldType With {.FieldURI = UnindexedFieldURIType.folderDisplayName}, _
                .FieldURIOrConstant = New FieldURIOrConstantType With {.Item = New ConstantValueType With {.Value = Uri.UnescapeDataString(name)}}}}
            Dim response As FindFolderResponseMessageType = CType(Check(Binding.FindFolder(request).ResponseMessages.Items)(0), FindFolderResponseMessageType)
            If response.RootFolder.Folders Is Nothing OrElse response.RootFolder.Folders.Length = 0 Then
                Throw New InvalidOperationException("Public folder not found: " & folder.AbsolutePath)
            End If
            ' When several folders share the display name, the first one returned is taken.
            found = response.RootFolder.Folders(0).FolderId
            parent = found
        Next
        ' The cache is set only after every segment was found, so a failed lookup is tried again
        ' on the next call.
        mFolderFor = folder.AbsoluteUri
        mFolderId = found
        Return found
    End Function

    ''' <summary>Throws on the first answer that is not a success.</summary>
    Private Shared Function Check(ByVal messages As ResponseMessageType()) As ResponseMessageType()
        For Each message As ResponseMessageType In messages
            If message.ResponseClass <> ResponseClassType.Success Then
                Throw New InvalidOperationException(message.ResponseCode.ToString & ": " & message.MessageText)
            End If
        Next
        ' The array is returned so callers can read their result from it in one expression.
        Return messages
    End Function

#End Region

#Region " WebDAV "

    Private Function Store() As ExchangeStoreRequest
        ' A new request object with the configured credentials on every use.
        Return New ExchangeStoreRequest(ConfigurationManager.ConnectionStrings("ExchangeUserName").ConnectionString, _
            ConfigurationManager.ConnectionStrings("ExchangePassword").ConnectionString)
    End Function

    ''' <summary>The URLs of the items of the folder (PROPFIND, depth 1).</summary>
    Private Function WebDavItems() As List(Of String)
        Dim hrefs As New List(Of String)
        Dim body As String = "<?xml version=""1.0""?><a:propfind xmlns:a=""DAV:""><a:prop><a:iscollection/></a:prop></a:propfind>"
        ' Depth 1 lists the folder and its direct children; the trailing slash is put back for the
        ' folder URL.
        Dim doc As XmlDocument = Store.PropFind(FolderUri.AbsoluteUri & "/", body, "1").Response
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("a", "DAV:")
        For Each response As XmlNode In doc.SelectNodes("//a:response", ns)
            Dim collection As XmlNode = response.SelectSingleNode("a:propstat/a:prop/a:iscollection", ns)
            ' The folder itself and its subfolders report iscollection 1 and are skipped; a
            ' response without the property counts as an item.
            If collection Is Nothing OrElse collection.InnerText <> "1" Then
                hrefs.Add(response.SelectSingleNode("a:href", ns).InnerText)
            End If
        Next
        Return hrefs
    End Function

#End Region

End Class
