' Stands in for Exchange 2007's web services (EWS): the SOAP 1.1 operations the suite sends to /EWS/Exchange.asmx,
' done on the folders and items of the store.
Imports System.Globalization
Imports System.Xml.Linq

Public Module Ews
    Private ReadOnly S As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly M As XNamespace = "http://schemas.microsoft.com/exchange/services/2006/messages"
    Private Class EwsError
        Inherits Exception
        Public Code As String
        Public Sub New(code As String, text As String)
            MyBase.New(text) : Me.Code = code
        End Sub
    End Class

    ''' <summary>Answers one SOAP request; the caller is the authenticated user. Returns the status and the envelope.</summary>
    Public Function Handle(body As String, caller As XElement, ByRef status As Integer) As String
        Dim result As XElement
        status = 200
        Try
            Dim req = XDocument.Parse(body).Root.Element(S + "Body").Elements().First()
            Dim op = req.Name.LocalName
            Dim msgs As IEnumerable(Of XElement)
            Select Case op
                Case "FindFolder" : msgs = FindFolder(req, caller)
                Case "GetFolder" : msgs = GetFolder(req, caller)
                Case "FindItem" : msgs = FindItem(req, caller)
                Case "GetItem" : msgs = GetItem(req)
                Case "CreateItem" : msgs = CreateItem(req, caller)
                Case "UpdateItem" : msgs = UpdateItem(req)
                Case "DeleteItem" : msgs = DeleteItem(req)
                Case "ResolveNames" : msgs = ResolveNames(req)
                Case Else : Throw New InvalidOperationException("The operation " & op & " is not served.")
            End Select
            result = New XElement(M + (op & "Response"), New XElement(M + "ResponseMessages", msgs.ToList()))
            If op <> "FindFolder" AndAlso op <> "GetFolder" AndAlso op <> "FindItem" AndAlso op <> "GetItem" AndAlso op <> "ResolveNames" Then Store.Save()
        Catch ex As Exception
            ' Any failure other than one element's EwsError, a malformed or unknown request
            ' included, gives this same fault code with status 500; EWS reports schema errors as
            ' ErrorSchemaValidation.
            status = 500
            result = New XElement(S + "Fault", New XElement("faultcode", New XAttribute(XNamespace.Xmlns + "a", M.NamespaceName), "a:ErrorInvalidRequest"),
                New XElement("faultstring", ex.Message))
        End Try
        ' The header always names the same fixed server version, whatever version the request asks
        ' for, unlike EWS, which reports the server's own.
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & New XDocument(New XElement(S + "Envelope", New XAttribute(XNamespace.Xmlns + "s", S.NamespaceName),
            New XAttribute(XNamespace.Xmlns + "m", M.NamespaceName), New XAttribute(XNamespace.Xmlns + "t", T.NamespaceName),
            New XElement(S + "Header", New XElement(T + "ServerVersionInfo", New XAttribute("MajorVersion", 8), New XAttribute("MinorVersion", 1),
                New XAttribute("MajorBuildNumber", 240), New XAttribute("MinorBuildNumber", 6), New XAttribute("Version", "Exchange2007_SP1"))),
            New XElement(S + "Body", result))).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>One response message; Success with NoError, else Error with the code of the EwsError.</summary>
    Private Function Msg(op As String, err As EwsError, ParamArray content As Object()) As XElement
        If err Is Nothing Then
            Return New XElement(M + (op & "ResponseMessage"), New XAttribute("ResponseClass", "Success"), New XElement(M + "ResponseCode", "NoError"), content)
        End If
        Return New XElement(M + (op & "ResponseMessage"), New XAttribute("ResponseClass", "Error"),
            New XElement(M + "MessageText", err.Message), New XElement(M + "ResponseCode", err.Code), New XElement(M + "DescriptiveLinkKey", 0))
    End Function

    ''' <summary>Runs the job for each element, turning an EwsError into an error message of its own.</summary>
    Private Iterator Function Each_(op As String, list As IEnumerable(Of XElement), job As Func(Of XElement, XElement)) As IEnumerable(Of XElement)
        For Each e In list.ToList()
            Dim r As XElement
            Try
                r = job(e)
            Catch ex As EwsError
                r = Msg(op, ex)
            End Try
            Yield r
        Next
    End Function

#Region "Folders"
    Private Function Folder(id As XElement, caller As XElement) As XElement
        Dim f As XElement = Nothing
        If id.Name.LocalName = "FolderId" Then
            f = Store.ById(id.@Id, True)
        Else
            Dim dist = CStr(id.@Id)
            If dist = "publicfoldersroot" Then Return Store.Doc.Root.Element(T + "PublicFolders")
            Dim u = caller
            Dim mbx = id.Element(T + "Mailbox")
            If mbx IsNot Nothing Then
                u = Store.FindUser(CStr(mbx.Element(T + "EmailAddress")))
                If u Is Nothing Then Throw New EwsError("ErrorNonExistentMailbox", "No mailbox with address " & CStr(mbx.Element(T + "EmailAddress")) & ".")
            End If
            Dim root = Store.MailboxRoot(u)
            If root IsNot Nothing Then f = Store.Distinguished(root, dist)
        End If
        If f Is Nothing Then Throw New EwsError("ErrorFolderNotFound", "The specified folder could not be found in the store.")
        Return f
    End Function

    Private Function IdXml(name As String, e As XElement) As XElement
        Return New XElement(T + name, New XAttribute("Id", e.@Id), New XAttribute("ChangeKey", e.@ChangeKey))
    End Function

    Private Function FolderXml(f As XElement, shape As String) As XElement
        Dim cls = If(f.@FolderClass, If(f.Name = T + "PublicFolders", Nothing, "IPF.Note"))
        Dim name = "Folder"
        Select Case cls
            Case "IPF.Contact" : name = "ContactsFolder"
            Case "IPF.Appointment" : name = "CalendarFolder"
            Case "IPF.Task" : name = "TasksFolder"
        End Select
        Dim x As New XElement(T + name, IdXml("FolderId", f))
        ' Default is answered like AllProperties, adding ParentFolderId and FolderClass, which the
        ' EWS Default folder shape leaves out; AdditionalProperties of a folder shape are ignored
        ' here.
        If shape = "IdOnly" Then Return x
        If Store.IsFolder(f.Parent) Then x.Add(IdXml("ParentFolderId", f.Parent))
        If cls IsNot Nothing Then x.Add(New XElement(T + "FolderClass", cls))
        x.Add(New XElement(T + "DisplayName", If(f.@DisplayName, "")), New XElement(T + "TotalCount", Store.Items(f).Count()),
              New XElement(T + "ChildFolderCount", f.Elements(T + "Folder").Count()))
        If name = "Folder" Then x.Add(New XElement(T + "UnreadCount", Store.Items(f).Count(Function(i) CStr(i.Element(T + "IsRead")) = "false")))
        Return x
    End Function

    Private Function Shape(req As XElement, name As String) As String
        Return If(CStr(req.Element(M + name)?.Element(T + "BaseShape")), "Default")
    End Function

    Private Function FindFolder(req As XElement, caller As XElement) As IEnumerable(Of XElement)
        Dim shp = Shape(req, "FolderShape")
        Return Each_("FindFolder", req.Element(M + "ParentFolderIds").Elements(),
            Function(id)
                Dim f = Folder(id, caller)
                Dim list = If(CStr(req.@Traversal) = "Deep", f.Descendants(T + "Folder"), f.Elements(T + "Folder"))
                Dim r = req.Element(M + "Restriction")
                Dim found = list.Where(Function(c) r Is Nothing OrElse Matches(r, FolderXml(c, "AllProperties"))).ToList()
                Return Msg("FindFolder", Nothing, Page(found, req.Element(M + "IndexedPageFolderView"), "Folders", Function(c) FolderXml(c, shp)))
            End Function)
    End Function

    Private Function GetFolder(req As XElement, caller As XElement) As IEnumerable(Of XElement)
        Dim shp = Shape(req, "FolderShape")
        Return Each_("GetFolder", req.Element(M + "FolderIds").Elements(),
            Function(id) Msg("GetFolder", Nothing, New XElement(M + "Folders", FolderXml(Folder(id, caller), shp))))
    End Function

    ''' <summary>The RootFolder of a Find answer: the page of the list the view asks for.</summary>
    Private Function Page(list As List(Of XElement), view As XElement, listName As String, render As Func(Of XElement, XElement)) As XElement
        Dim offset = 0, count = list.Count
        If view IsNot Nothing Then
            offset = CInt(If(view.@Offset, "0"))
            If view.@MaxEntriesReturned IsNot Nothing Then count = CInt(view.@MaxEntriesReturned)
            If CStr(view.@BasePoint) = "End" Then offset = Math.Max(0, list.Count - offset - count)
        End If
        Dim part = list.Skip(offset).Take(count).ToList()
        Return New XElement(M + "RootFolder", New XAttribute("IndexedPagingOffset", offset + part.Count),
            New XAttribute("TotalItemsInView", list.Count), New XAttribute("IncludesLastItemInRange", If(offset + part.Count >= list.Count, "true", "false")),
            New XElement(T + listName, part.Select(render)))
    End Function
#End Region

#Region "Fields and restrictions"
    ''' <summary>The element a FieldURI, IndexedFieldURI or ExtendedFieldURI names in a rendered item or folder.</summary>
    Private Function Field(x As XElement, path As XElement) As XElement
        Select Case path.Name.LocalName
            Case "ExtendedFieldURI"
                Return x.Elements(T + "ExtendedProperty").FirstOrDefault(Function(p) SameExtended(p.Element(T + "ExtendedFieldURI"), path))
            Case "IndexedFieldURI"
                Dim parts = CStr(path.@FieldURI).Split(":"c)
                Dim list = x.Element(T + Plural(parts(1)))
                Dim entry = list?.Elements(T + "Entry").FirstOrDefault(Function(e) CStr(e.@Key) = CStr(path.@FieldIndex))
                Return If(parts.Length > 2, entry?.Element(T + parts(2)), entry)
            Case Else
                Dim name = CStr(path.@FieldURI).Split(":"c).Last()
                If name = "ItemId" OrElse name = "FolderId" Then Return New XElement(T + name, CStr(x.Element(T + name)?.@Id))
                Return x.Element(T + name)
        End Select
    End Function

    Private Function Plural(n As String) As String
        Return n & If(n.EndsWith("s"), "es", "s")
    End Function

    Private Function SameExtended(a As XElement, b As XElement) As Boolean
        If a Is Nothing Then Return False
        For Each n In {"PropertyTag", "PropertyName", "PropertyId", "PropertySetId", "DistinguishedPropertySetId"}
            Dim x = CStr(a.Attribute(n)), y = CStr(b.Attribute(n))
            If n = "PropertyTag" AndAlso x IsNot Nothing AndAlso y IsNot Nothing Then
                If Tag(x) <> Tag(y) Then Return False
            ElseIf Not String.Equals(x, y, StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function Tag(s As String) As Integer
        If s.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then Return Integer.Parse(s.Substring(2), NumberStyles.HexNumber)
        Return Integer.Parse(s)
    End Function

    Private Function FieldValue(x As XElement, path As XElement) As String
        Dim e = Field(x, path)
        If e Is Nothing Then Return Nothing
        If e.Name = T + "ExtendedProperty" Then Return CStr(e.Element(T + "Value"))
        Dim addr = e.Descendants(T + "EmailAddress").FirstOrDefault()
        Return If(addr IsNot Nothing, addr.Value, e.Value)
    End Function

    Private Function Matches(r As XElement, x As XElement) As Boolean
        Select Case r.Name.LocalName
            Case "Restriction", "And" : Return r.Elements().All(Function(c) Matches(c, x))
            Case "Or" : Return r.Elements().Any(Function(c) Matches(c, x))
            Case "Not" : Return Not Matches(r.Elements().First(), x)
            Case "Exists" : Return Field(x, r.Elements().First()) IsNot Nothing
            Case "Contains"
                Dim v = FieldValue(x, r.Elements().First()), c = CStr(r.Element(T + "Constant").@Value)
                If v Is Nothing Then Return False
                Dim cmp = If(CStr(r.@ContainmentComparison) = "Exact" OrElse r.@ContainmentComparison Is Nothing, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
                Select Case CStr(r.@ContainmentMode)
                    Case "FullString" : Return String.Equals(v, c, cmp)
                    Case "Prefixed" : Return v.StartsWith(c, cmp)
                    Case "PrefixOnWords" : Return v.Split(" "c).Any(Function(w) w.StartsWith(c, cmp))
                    Case Else : Return v.IndexOf(c, cmp) >= 0
                End Select
            Case Else
                ' Excludes, which EWS serves, is not handled here: it has no FieldURIOrConstant,
                ' so it ends the whole request in a fault.
                Dim a = FieldValue(x, r.Elements().First())
                Dim other = r.Element(T + "FieldURIOrConstant").Elements().First()
                Dim b = If(other.Name.LocalName = "Constant", CStr(other.@Value), FieldValue(x, other))
                If a Is Nothing OrElse b Is Nothing Then Return False
                Dim c = Compare(a, b)
                Select Case r.Name.LocalName
                    Case "IsEqualTo" : Return c = 0
                    Case "IsNotEqualTo" : Return c <> 0
                    Case "IsGreaterThan" : Return c > 0
                    Case "IsGreaterThanOrEqualTo" : Return c >= 0
                    Case "IsLessThan" : Return c < 0
                    Case "IsLessThanOrEqualTo" : Return c <= 0
                End Select
                Throw New EwsError("ErrorInvalidRestriction", "The restriction " & r.Name.LocalName & " is not served.")
        End Select
    End Function

    ''' <summary>Compares as numbers, then as dates, then as text ignoring case.</summary>
    Private Function Compare(a As String, b As String) As Integer
        ' The type is guessed from the text, numbers first, unlike EWS, which compares by the
        ' property's own type; so a text field holding "10" ranks above one holding "9" here.
        Dim n1, n2 As Double, d1, d2 As DateTime
        Dim inv = CultureInfo.InvariantCulture
        If Double.TryParse(a, NumberStyles.Float, inv, n1) AndAlso Double.TryParse(b, NumberStyles.Float, inv, n2) Then Return n1.CompareTo(n2)
        If DateTime.TryParse(a, inv, DateTimeStyles.AdjustToUniversal, d1) AndAlso DateTime.TryParse(b, inv, DateTimeStyles.AdjustToUniversal, d2) Then Return d1.CompareTo(d2)
        Return String.Compare(a, b, StringComparison.OrdinalIgnoreCase)
    End Function
#End Region

#Region "Items"
    ''' <summary>An item as the shape asks: ItemId only, or every property held (the body for GetItem only), plus the
    ''' additional properties; extended properties only when asked for.</summary>
    Private Function ItemXml(i As XElement, shp As XElement, withBody As Boolean) As XElement
        Dim base = If(CStr(shp?.Element(T + "BaseShape")), "IdOnly")
        Dim parts As New List(Of XElement) From {IdXml("ItemId", i)}
        If base <> "IdOnly" Then
            parts.Add(IdXml("ParentFolderId", i.Parent))
            parts.AddRange(i.Elements().Where(Function(e) e.Name.Namespace = T AndAlso e.Name <> T + "ExtendedProperty" AndAlso (withBody OrElse e.Name <> T + "Body")))
        End If
        ' A Body asked for among FindItem's AdditionalProperties is returned here, while EWS
        ' refuses Body in FindItem with ErrorInvalidPropertyRequest.
        For Each p In If(shp?.Element(T + "AdditionalProperties")?.Elements(), Enumerable.Empty(Of XElement)())
            Dim e = Field(Full(i), p)
            ' An indexed field comes with the whole list it is in.
            If e IsNot Nothing AndAlso p.Name.LocalName = "IndexedFieldURI" Then e = If(e.Name = T + "Entry", e.Parent, e.Parent.Parent)
            If e Is Nothing OrElse parts.Any(Function(x) x.Name = e.Name AndAlso x.Name <> T + "ExtendedProperty") Then Continue For
            parts.Add(e)
        Next
        Dim res = New XElement(i.Name, parts.Select(Function(e) New XElement(e)))
        ' Tags are answered as EWS gives them: lower-case hex without leading zeros (0xfff).
        For Each u In res.Elements(T + "ExtendedProperty").Elements(T + "ExtendedFieldURI").Where(Function(e) e.@PropertyTag IsNot Nothing)
            u.SetAttributeValue("PropertyTag", "0x" & Tag(u.@PropertyTag).ToString("x"))
        Next
        Return res
    End Function

    ''' <summary>A copy of an item with its ItemId and ParentFolderId, for reading fields from.</summary>
    Private Function Full(i As XElement) As XElement
        Return New XElement(i.Name, i.Elements(), IdXml("ItemId", i), IdXml("ParentFolderId", i.Parent))
    End Function

    Private Function Item(id As XElement) As XElement
        Dim i = Store.ById(id.@Id, False)
        If i Is Nothing Then Throw New EwsError("ErrorItemNotFound", "The specified object was not found in the store.")
        Return i
    End Function

    Private Function FindItem(req As XElement, caller As XElement) As IEnumerable(Of XElement)
        Dim shp = req.Element(M + "ItemShape")
        Return Each_("FindItem", req.Element(M + "ParentFolderIds").Elements(),
            Function(id)
                Dim f = Folder(id, caller)
                Dim r = req.Element(M + "Restriction")
                Dim found = Store.Items(f).Where(Function(i) r Is Nothing OrElse Matches(r, Full(i))).ToList()
                ' Items always come newest-received first, and a SortOrder in the request is
                ' ignored here, unlike EWS.
                found.Sort(Function(a, b) Compare(If(CStr(b.Element(T + "DateTimeReceived")), ""), If(CStr(a.Element(T + "DateTimeReceived")), "")))
                Return Msg("FindItem", Nothing, Page(found, req.Element(M + "IndexedPageItemView"), "Items", Function(i) ItemXml(i, shp, False)))
            End Function)
    End Function

    Private Function GetItem(req As XElement) As IEnumerable(Of XElement)
        Dim shp = req.Element(M + "ItemShape")
        Return Each_("GetItem", req.Element(M + "ItemIds").Elements(),
            Function(id) Msg("GetItem", Nothing, New XElement(M + "Items", ItemXml(Item(id), shp, True))))
    End Function

    Private Function CreateItem(req As XElement, caller As XElement) As IEnumerable(Of XElement)
        ' A Message sent without a MessageDisposition is simply saved here; EWS rejects it with
        ' ErrorMessageDispositionRequired.
        Dim disp = If(CStr(req.@MessageDisposition), "SaveOnly")
        Dim target = req.Element(M + "SavedItemFolderId")?.Elements().FirstOrDefault()
        Return Each_("CreateItem", req.Element(M + "Items").Elements(),
            Function(src)
                Dim i As New XElement(src.Name, src.Elements().Where(Function(e) e.Name <> T + "ItemId" AndAlso e.Name <> T + "ParentFolderId"))
                i.SetAttributeValue("Id", Store.NewId())
                Dim f As XElement = Nothing
                If target IsNot Nothing Then f = Folder(target, caller)
                If i.Name.LocalName = "Message" AndAlso disp <> "SaveOnly" Then
                    Send(i, caller, If(disp = "SendAndSaveCopy", If(f, Folder(<x Id="sentitems"/>, caller)), Nothing))
                    Return Msg("CreateItem", Nothing, New XElement(M + "Items"))
                End If
                If f Is Nothing Then
                    Dim dist = "drafts"
                    Select Case i.Name.LocalName
                        Case "Contact" : dist = "contacts"
                        Case "CalendarItem" : dist = "calendar"
                        Case "Task" : dist = "tasks"
                    End Select
                    f = Folder(<x Id=<%= dist %>/>, caller)
                End If
                f.Add(i)
                Store.Stamp(i)
                Return Msg("CreateItem", Nothing, New XElement(M + "Items", ItemXml(i, Nothing, False)))
            End Function)
    End Function

    ''' <summary>Sends a message: a copy into the inbox of each recipient held here, one into the sent log, and one
    ''' into the folder given to keep a copy in.</summary>
    Private Sub Send(i As XElement, caller As XElement, keep As XElement)
        If i.Element(T + "From") Is Nothing Then
            i.Add(New XElement(T + "From", New XElement(T + "Mailbox", New XElement(T + "Name", CStr(caller.@DisplayName)),
                New XElement(T + "EmailAddress", CStr(caller.@EmailAddress)), New XElement(T + "RoutingType", "SMTP"))))
        End If
        Store.SetChild(i, "DateTimeSent", Store.Utc(DateTime.Now))
        Store.SetChild(i, "DateTimeReceived", Store.Utc(DateTime.Now))
        Store.SetChild(i, "InternetMessageId", "<" & Guid.NewGuid().ToString("N") & "@" & CStr(caller.@EmailAddress).Split("@"c).Last() & ">")
        Store.SetChild(i, "IsDraft", "false")
        Dim sent = Store.Doc.Root.Element(T + "Sent")
        If sent Is Nothing Then sent = New XElement(T + "Sent") : Store.Doc.Root.Add(sent)
        Dim logged As New XElement(i)
        logged.SetAttributeValue("Id", Store.NewId())
        sent.Add(logged)
        Store.Stamp(logged)
        For Each addr In {"ToRecipients", "CcRecipients", "BccRecipients"}.SelectMany(Function(n) i.Elements(T + n).Descendants(T + "EmailAddress")).Select(Function(a) a.Value).Distinct(StringComparer.OrdinalIgnoreCase)
            Dim u = Store.FindUser(addr)
            ' Only recipients whose address exactly matches a user of the store get a copy; others
            ' get nothing and no error is given, where EWS would route the mail on.
            If u Is Nothing OrElse Not CStr(u.@EmailAddress).Equals(addr, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim copy As New XElement(i.Name, i.Elements().Where(Function(e) e.Name <> T + "BccRecipients" AndAlso e.Name <> T + "IsRead"), New XElement(T + "IsRead", "false"))
            copy.SetAttributeValue("Id", Store.NewId())
            Store.Distinguished(Store.MailboxRoot(u), "inbox").Add(copy)
            Store.Stamp(copy)
        Next
        If keep IsNot Nothing Then keep.Add(i) : Store.Stamp(i)
    End Sub

    Private Function UpdateItem(req As XElement) As IEnumerable(Of XElement)
        Return Each_("UpdateItem", req.Element(M + "ItemChanges").Elements(),
            Function(change)
                ' No ChangeKey is checked and ConflictResolution is ignored, so every change
                ' applies and ConflictResults always counts 0; EWS can refuse a stale ChangeKey.
                Dim i = Item(change.Element(T + "ItemId"))
                For Each u In change.Element(T + "Updates").Elements()
                    Dim path = u.Elements().First()
                    Dim src = u.Elements().Skip(1).FirstOrDefault()?.Elements().FirstOrDefault()
                    Dim have = Field(i, path)
                    If have IsNot Nothing AndAlso have.Parent Is Nothing Then have = Nothing
                    Select Case u.Name.LocalName
                        Case "DeleteItemField"
                            have?.Remove()
                        ' AppendToItemField lands here too, and it replaces the field rather than
                        ' appending to it as EWS does.
                        Case Else ' SetItemField
                            If path.Name.LocalName = "IndexedFieldURI" Then
                                Dim entry = src.Element(T + "Entry")
                                Dim list = i.Element(src.Name)
                                If list Is Nothing Then list = New XElement(src.Name) : i.Add(list)
                                Dim old = list.Elements(T + "Entry").FirstOrDefault(Function(e) CStr(e.@Key) = CStr(entry.@Key))
                                If old Is Nothing OrElse Not entry.HasElements Then
                                    old?.Remove() : list.Add(entry)
                                Else
                                    For Each part In entry.Elements()
                                        old.Elements(part.Name).Remove() : old.Add(part)
                                    Next
                                End If
                            Else
                                If have IsNot Nothing Then have.ReplaceWith(src) Else i.Add(src)
                            End If
                    End Select
                Next
                Store.Stamp(i)
                Return Msg("UpdateItem", Nothing, New XElement(M + "Items", ItemXml(i, Nothing, False)),
                    New XElement(M + "ConflictResults", New XElement(T + "Count", 0)))
            End Function)
    End Function

    Private Function DeleteItem(req As XElement) As IEnumerable(Of XElement)
        Return Each_("DeleteItem", req.Element(M + "ItemIds").Elements(),
            Function(id)
                Dim i = Item(id)
                Dim u = Store.Owner(i)
                Dim bin = If(u Is Nothing, Nothing, Store.Distinguished(Store.MailboxRoot(u), "deleteditems"))
                i.Remove()
                ' SoftDelete is handled like HardDelete and removes the item outright; EWS keeps a
                ' soft-deleted item recoverable.
                If CStr(req.@DeleteType) = "MoveToDeletedItems" AndAlso bin IsNot Nothing Then bin.Add(i) : Store.Stamp(i)
                Return Msg("DeleteItem", Nothing)
            End Function)
    End Function
#End Region

#Region "ResolveNames"
    Private Function ResolveNames(req As XElement) As IEnumerable(Of XElement)
        Dim name = CStr(req.Element(M + "UnresolvedEntry")).Trim()
        If name.StartsWith("SMTP:", StringComparison.OrdinalIgnoreCase) Then name = name.Substring(5)
        Dim hit = Function(v As String) v IsNot Nothing AndAlso v.StartsWith(name, StringComparison.OrdinalIgnoreCase)
        Dim found As New List(Of XElement)
        ' Only the store's users are searched, by prefix of name, display name or address; the
        ' caller's contacts, which EWS also searches, are not, and ReturnFullContactData is
        ' ignored.
        For Each u In Store.Doc.Root.Elements(T + "User").Where(Function(x) hit(x.@Name) OrElse hit(x.@DisplayName) OrElse hit(x.@EmailAddress))
            found.Add(New XElement(T + "Resolution", New XElement(T + "Mailbox", New XElement(T + "Name", CStr(u.@DisplayName)),
                New XElement(T + "EmailAddress", CStr(u.@EmailAddress)), New XElement(T + "RoutingType", "SMTP"), New XElement(T + "MailboxType", "Mailbox"))))
        Next
        Dim setEl = New XElement(M + "ResolutionSet", New XAttribute("TotalItemsInView", found.Count), New XAttribute("IncludesLastItemInRange", "true"), found)
        If found.Count = 0 Then Return {Msg("ResolveNames", New EwsError("ErrorNameResolutionNoResults", "No results were found."))}
        If found.Count = 1 Then Return {Msg("ResolveNames", Nothing, setEl)}
        Return {New XElement(M + "ResolveNamesResponseMessage", New XAttribute("ResponseClass", "Warning"), New XElement(M + "MessageText", "Multiple results were found."),
            New XElement(M + "ResponseCode", "ErrorNameResolutionMultipleResults"), New XElement(M + "DescriptiveLinkKey", 0), setEl)}
    End Function
#End Region
End Module
