' Stands in for Exchange 2003/2007: the users, their mailboxes, the public folders and their items, kept in one XML file.
Imports System.Xml.Linq

''' <summary>
''' Keeps every mailbox, public folder and item in one XML document that is written to a file,
''' whereas Exchange keeps mailboxes in its own databases.
''' </summary>
Public Module Store
    Public ReadOnly T As XNamespace = "http://schemas.microsoft.com/exchange/services/2006/types"
    Public Doc As XDocument
    Private FileName As String
    Private ReadOnly MailFolders As String() = {"inbox|Inbox|IPF.Note", "sentitems|Sent Items|IPF.Note",
        "deleteditems|Deleted Items|IPF.Note", "drafts|Drafts|IPF.Note", "outbox|Outbox|IPF.Note",
        "calendar|Calendar|IPF.Appointment", "contacts|Contacts|IPF.Contact", "tasks|Tasks|IPF.Task"}

    Public Sub Load(file As String)
        FileName = IO.Path.GetFullPath(file)
        Doc = If(IO.File.Exists(FileName), XDocument.Load(FileName), New XDocument(New XElement(T + "Exchange")))
        If Doc.Root.Element(T + "PublicFolders") Is Nothing Then Doc.Root.Add(New XElement(T + "PublicFolders"))
        Complete()
    End Sub

    ''' <summary>Gives each mailbox its standard folders and each folder and item the ids left out.</summary>
    Public Sub Complete()
        Doc.Root.Element(T + "PublicFolders").SetAttributeValue("DistinguishedId", "publicfoldersroot")
        For Each u In Doc.Root.Elements(T + "User").ToList()
            If u.Element(T + "Folder") Is Nothing Then u.Add(NewFolder("msgfolderroot", "Top of Information Store", Nothing))
            Dim root = u.Element(T + "Folder")
            root.SetAttributeValue("DistinguishedId", "msgfolderroot")
            For Each f In MailFolders
                Dim p = f.Split("|"c)
                If Distinguished(root, p(0)) Is Nothing Then root.Add(NewFolder(p(0), p(1), p(2)))
            Next
        Next
        For Each e In Doc.Root.Descendants().Where(Function(x) IsFolder(x) OrElse IsItem(x)).ToList()
            If e.Attribute("Id") Is Nothing Then e.SetAttributeValue("Id", NewId())
            If e.Attribute("ChangeKey") Is Nothing Then e.SetAttributeValue("ChangeKey", NewId())
            If IsItem(e) AndAlso e.Element(T + "ItemClass") Is Nothing Then
                ' A message put in by hand counts as delivered: unread unless it says otherwise.
                If e.Name = T + "Message" AndAlso e.Element(T + "IsRead") Is Nothing Then e.Add(New XElement(T + "IsRead", "false"))
                Stamp(e)
            End If
        Next
    End Sub

    Public Sub Save()
        Doc.Save(FileName)
    End Sub

    Public Function NewId() As String
        Return Convert.ToBase64String(Guid.NewGuid().ToByteArray()).TrimEnd("="c)
    End Function

    Public Function NewFolder(distId As String, name As String, cls As String) As XElement
        Return New XElement(T + "Folder", New XAttribute("Id", NewId()), New XAttribute("ChangeKey", NewId()),
            If(distId Is Nothing, Nothing, New XAttribute("DistinguishedId", distId)), New XAttribute("DisplayName", name),
            If(cls Is Nothing, Nothing, New XAttribute("FolderClass", cls)))
    End Function

    ''' <summary>Adds a user with a fresh mailbox, or sets the password of one already held.</summary>
    Public Sub AddUser(name As String, password As String, smtp As String)
        Dim u = FindUser(name)
        If u Is Nothing Then
            u = New XElement(T + "User", New XAttribute("Name", name), New XAttribute("DisplayName", name),
                New XAttribute("EmailAddress", If(smtp, name & "@example.local")))
            Doc.Root.Element(T + "PublicFolders").AddBeforeSelf(u)
        ElseIf smtp IsNot Nothing Then
            u.SetAttributeValue("EmailAddress", smtp)
        End If
        u.SetAttributeValue("Password", password)
    End Sub

    ''' <summary>The user a login names: name, DOMAIN\name, name@domain or the smtp address.</summary>
    Public Function FindUser(login As String) As XElement
        If login Is Nothing Then Return Nothing
        Dim bare = login.Substring(login.LastIndexOf("\"c) + 1)
        Dim local = bare.Split("@"c)(0)
        For Each u In Doc.Root.Elements(T + "User")
            If String.Equals(CStr(u.@EmailAddress), bare, StringComparison.OrdinalIgnoreCase) Then Return u
        Next
        Return Doc.Root.Elements(T + "User").FirstOrDefault(Function(u) String.Equals(CStr(u.@Name), local, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function IsFolder(e As XElement) As Boolean
        Return e.Name = T + "Folder" OrElse e.Name = T + "PublicFolders"
    End Function

    ''' <summary>An item is any other element of the types namespace directly under a folder.</summary>
    Public Function IsItem(e As XElement) As Boolean
        Return e.Name.Namespace = T AndAlso Not IsFolder(e) AndAlso e.Parent IsNot Nothing AndAlso IsFolder(e.Parent)
    End Function

    Public Function Items(f As XElement) As IEnumerable(Of XElement)
        Return f.Elements().Where(Function(e) e.Name.Namespace = T AndAlso Not IsFolder(e))
    End Function

    Public Function Distinguished(root As XElement, id As String) As XElement
        If id = "root" OrElse id = "msgfolderroot" Then Return root
        Return root.Descendants(T + "Folder").FirstOrDefault(Function(f) String.Equals(CStr(f.@DistinguishedId), id, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function MailboxRoot(u As XElement) As XElement
        Return If(u Is Nothing, Nothing, u.Element(T + "Folder"))
    End Function

    Public Function ById(id As String, folders As Boolean) As XElement
        If id Is Nothing Then Return Nothing
        Return Doc.Root.Descendants().FirstOrDefault(Function(e) CStr(e.@Id) = id AndAlso If(folders, IsFolder(e), IsItem(e)))
    End Function

    Public Function Owner(e As XElement) As XElement
        Return e.AncestorsAndSelf(T + "User").FirstOrDefault()
    End Function

    Public Function Utc(d As DateTime) As String
        Return d.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ")
    End Function

    Public Sub SetChild(e As XElement, name As String, value As Object)
        If e.Element(T + name) Is Nothing Then e.Add(New XElement(T + name, value)) Else e.Element(T + name).Value = CStr(value)
    End Sub

    ''' <summary>What the server keeps on each save of an item: a new change key and its times, class and size.</summary>
    Public Sub Stamp(e As XElement)
        Dim now = Utc(DateTime.Now)
        e.SetAttributeValue("ChangeKey", NewId())
        If e.Element(T + "ItemClass") Is Nothing Then
            Dim cls = "IPM.Item"
            Select Case e.Name.LocalName
                Case "Message" : cls = "IPM.Note"
                Case "Contact" : cls = "IPM.Contact"
                Case "CalendarItem" : cls = "IPM.Appointment"
                Case "Task" : cls = "IPM.Task"
            End Select
            e.Add(New XElement(T + "ItemClass", cls))
        End If
        If e.Element(T + "DateTimeCreated") Is Nothing Then e.Add(New XElement(T + "DateTimeCreated", now))
        If e.Element(T + "DateTimeReceived") Is Nothing Then e.Add(New XElement(T + "DateTimeReceived", CStr(e.Element(T + "DateTimeCreated"))))
        SetChild(e, "LastModifiedTime", now)
        If e.Name.LocalName = "Message" Then
            SetChild(e, "DisplayTo", DisplayNames(e.Element(T + "ToRecipients")))
            SetChild(e, "DisplayCc", DisplayNames(e.Element(T + "CcRecipients")))
            ' Every message is marked as having no attachments, whereas Exchange sets
            ' HasAttachments to true when a message carries any.
            SetChild(e, "HasAttachments", "false")
            If e.Element(T + "IsRead") Is Nothing Then e.Add(New XElement(T + "IsRead", "true"))
        End If
        SetChild(e, "Size", 0)
        ' The size is the character count of the item's own XML, taken after the zero above so the
        ' Size element is already counted, while Exchange reports an item's size in bytes.
        SetChild(e, "Size", e.ToString(SaveOptions.DisableFormatting).Length)
    End Sub

    Public Function DisplayNames(list As XElement) As String
        If list Is Nothing Then Return ""
        Return String.Join("; ", list.Elements(T + "Mailbox").Select(Function(m) If(CStr(m.Element(T + "Name")), CStr(m.Element(T + "EmailAddress")))))
    End Function
End Module
