Imports System.IO
Imports System.Net
Imports Calbefen.Library.ExchangeServices
Imports Calbefen.Library.ExchangeServices.DTO
Imports Calbefen.Library.ExchangeServices.Exchange2007WebServices
Imports Calbefen.Library.ExchangeServices.WebDav
Imports Xunit

''' <summary>
''' The library's jobs against the Exchange stand-in, through its own classes: the connection
''' check (as GALVATEC's AppCheck runs it), sending a message, resolving a mailbox, finding a
''' folder, listing and reading items, and the WebDAV contact requests.
''' </summary>
Public Class ExchangeJobTests
    Implements IClassFixture(Of ExchangeStandIn)

    ''' <summary>
    ''' The one ExchangeStandIn that xUnit shares across every test in this class, so mail sent by
    ''' one test stays in the server's store for the tests after it.
    ''' </summary>
    Private ReadOnly mServer As ExchangeStandIn

    ''' <summary>
    ''' xUnit hands in the shared fixture; the constructor runs once per test but always receives
    ''' the same server instance.
    ''' </summary>
    Public Sub New(ByVal server As ExchangeStandIn)
        mServer = server
    End Sub

    ''' <summary>
    ''' Each call builds a new factory logged on with the given credentials against the server's EWS
    ''' endpoint, so a test can act as two users at once without their sessions mixing.
    ''' </summary>
    Private Function Logon(ByVal user As String, ByVal password As String) As EWS.ExchangeFactory
        Dim factory As New EWS.ExchangeFactory
        factory.Initialize(user, password, "", mServer.EwsUrl)
        Return factory
    End Function

    ''' <summary>
    ''' Four runs, one per version setting paired with the right and the wrong password; a run
    ''' expects True only when the password matches the one the store holds for the logon written
    ''' into the config.
    ''' </summary>
    <Theory>
    <InlineData("2003", "secret", True)>
    <InlineData("2003", "wrong", False)>
    <InlineData("2007", "secret", True)>
    <InlineData("2007", "wrong", False)>
    Public Sub CanConnectEwsChecksTheLogonInBothModes(ByVal version As String, ByVal password As String, ByVal expected As Boolean)
        ' AppCheck reads the settings of its program's config file: a new AppDomain gets one here.
        Dim config As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".config")
        ' The config names the public Contacts folder as the Exchange folder URI, the logon, the
        ' password of the current case and the ExchangeVersion setting, which selects the mode
        ' being checked.
        File.WriteAllText(config, String.Format(
            "<configuration><connectionStrings><add name=""ExchangeFolderURI"" connectionString=""{0}""/>" &
            "<add name=""ExchangeUserName"" connectionString=""anna""/><add name=""ExchangePassword"" connectionString=""{1}""/>" &
            "</connectionStrings><appSettings><add key=""ExchangeVersion"" value=""{2}""/></appSettings></configuration>",
            mServer.PublicFolderUrl("Contacts"), password, version))
        ' A configuration file is bound to an AppDomain when the domain is created, so the check
        ' only sees this file from inside a new domain; the application base is copied so the
        ' test's assemblies still load there.
        Dim domain As AppDomain = AppDomain.CreateDomain("AppCheck", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})
        Try
            ' DoCallBack takes a shared method with no result, so the Boolean is passed back
            ' through the domain's data slot and read with GetData.
            domain.DoCallBack(AddressOf RunCanConnectEws)
            Assert.Equal(expected, CBool(domain.GetData("CanConnectEws")))
        Finally
            ' Unloading the domain and deleting the temp config sit in Finally, so they also run
            ' when the assertion fails.
            AppDomain.Unload(domain)
            File.Delete(config)
        End Try
    End Sub

    ''' <summary>
    ''' Runs inside the new domain, where the configuration system reads the file written for this
    ''' case.
    ''' </summary>
    Private Shared Sub RunCanConnectEws()
        AppDomain.CurrentDomain.SetData("CanConnectEws", GALVATEC.AppCheck.CanConnectEws())
    End Sub

    <Fact>
    Public Sub SendItemDeliversAnHtmlMessage()
        ' The GUID makes the subject unique, because the shared store may already hold other
        ' messages in the recipient's inbox and the later Single must match exactly one.
        Dim subject As String = "Reminder " & Guid.NewGuid.ToString("N")
        Dim msg As New MessageType With {.Subject = subject}
        msg.ToRecipients = New EmailAddressType() {New EmailAddressType With {.EmailAddress = "bob@example.local"}}
        msg.Body = New BodyType With {.BodyType1 = BodyTypeType.HTML, .Value = "<b>Due today</b>"}
        Logon("anna", "secret").SendItem(Nothing, msg)

        ' The recipient logs on with pw2, the credentials that ExchangeStandIn passes to the
        ' server on its command line.
        Dim bob As EWS.ExchangeFactory = Logon("bob", "pw2")
        Dim inbox As MyItemIdType() = bob.GetMailIdsToA(bob.GetUserMailbox("bob"), DistinguishedFolderIdNameType.inbox)
        ' Every listed item is fetched in full and exactly one must carry the subject; Single
        ' throws if the message is missing or arrived twice.
        Dim got As ItemType = inbox.Select(Function(i) bob.GetItemDetail(i.Id, i.ChangeKey, True, False)).Single(Function(m) m.Subject = subject)
        Assert.Equal(BodyTypeType.HTML, got.Body.BodyType1)
        Assert.Equal("<b>Due today</b>", got.Body.Value)
        ' The subject must also appear in the store file, which shows the server wrote the message
        ' to disk as well as answering for it.
        Assert.Contains(subject, File.ReadAllText(mServer.StoreFile))
    End Sub

    <Fact>
    Public Sub GetUserMailboxResolvesALogonOrAnAddress()
        Dim factory As EWS.ExchangeFactory = Logon("anna", "secret")
        Assert.Equal("anna@example.local", factory.GetUserMailbox("anna").EmailAddress)
        Assert.Equal("bob@example.local", factory.GetUserMailboxUsingEmailAddress("bob@example.local").EmailAddress)
        ' An unknown logon gives Nothing rather than an exception.
        Assert.Null(factory.GetUserMailbox("nobody"))
    End Sub

    <Fact>
    Public Sub FindUserDefFolderWalksAFolderPath()
        Dim factory As EWS.ExchangeFactory = Logon("anna", "secret")
        Dim box As EmailAddressType = factory.GetUserMailbox("anna")
        ' With no parent folder a shallow search starts at the top of the mailbox and finds
        ' Projects; the next call looks one level inside Projects for 2024.
        Dim projects As FolderIdType = factory.FindUserDefFolder(box, Nothing, "Projects", FolderQueryTraversalType.Shallow)
        Dim year As FolderIdType = factory.FindUserDefFolder(box, projects, "2024", FolderQueryTraversalType.Shallow)

        Assert.NotNull(year)
        ' From the top, a shallow search does not reach 2024 because it sits one level below
        ' Projects, while a deep search finds the same folder id.
        Assert.Null(factory.FindUserDefFolder(box, Nothing, "2024", FolderQueryTraversalType.Shallow))
        Assert.Equal(year.Id, factory.FindUserDefFolder(box, Nothing, "2024", FolderQueryTraversalType.Deep).Id)
    End Sub

    <Fact>
    Public Sub ListedItemsAreReadWithBodyAndEntryId()
        Dim factory As EWS.ExchangeFactory = Logon("anna", "secret")
        Dim box As EmailAddressType = factory.GetUserMailbox("anna")
        ' The first user's inbox in the store holds exactly one message, so ids.Single is valid
        ' here.
        Dim ids As MyItemIdType() = factory.GetMailIdsToA(box, DistinguishedFolderIdNameType.inbox)

        Dim msg As MessageType = CType(factory.GetItemDetail(ids.Single.Id, ids.Single.ChangeKey, True, True), MessageType)
        Assert.Equal("Hello", msg.Subject)
        Assert.Equal("Hi Anna", msg.Body.Value)
        Assert.Equal("bob@example.local", msg.From.Item.EmailAddress)
        ' The store writes the tag as 0x0FFF; the test expects it back without the leading zero
        ' and ignores letter case.
        Assert.Equal("0xfff", msg.ExtendedProperty.Single.ExtendedFieldURI.PropertyTag, ignoreCase:=True)
        ' The binary value must come back as the same base64 text the store holds.
        Assert.Equal("AAECAw==", msg.ExtendedProperty.Single.Item)

        ' The folder-id form lists the same folder; a Nothing entry is skipped.
        Dim inbox As FolderIdType = factory.FindUserDefFolder(box, Nothing, "Inbox", FolderQueryTraversalType.Shallow)
        ' The array form of GetMailIdsToA is given a Nothing entry before the inbox id; the single
        ' result must have the same combined key as the distinguished-folder listing.
        Assert.Equal(ids.Single.ToCombineKey, factory.GetMailIdsToA(box, New FolderIdType() {Nothing, inbox}).Single.ToCombineKey)
    End Sub

    <Fact>
    Public Sub GetMailIdsToAReadsEveryPage()
        Dim factory As EWS.ExchangeFactory = Logon("anna", "secret")
        Dim box As EmailAddressType = factory.GetUserMailbox("anna")
        ' 2024 is nested under Projects, so only the deep search finds it from the top.
        Dim year As FolderIdType = factory.FindUserDefFolder(box, Nothing, "2024", FolderQueryTraversalType.Deep)

        Dim ids As MyItemIdType() = factory.GetMailIdsToA(box, New FolderIdType() {year})
        ' The folder holds 105 messages, more than one page. Counting distinct ids shows every
        ' page was read once: stopping after the first page gives fewer than 105, and a page read
        ' twice collapses under Distinct.
        Assert.Equal(105, ids.Select(Function(i) i.Id).Distinct.Count)
    End Sub

    <Fact>
    Public Sub WebDavSavesReadsListsAndDeletesAContact()
        Dim folder As String = mServer.PublicFolderUrl("Contacts")
        Dim store As New ExchangeStoreRequest("anna", "secret")
        Dim person As New ExchangePerson With {.FileName = "C001_1.eml", .ContactName = "Doe, Jane", .FirstName = "Jane", .SurName = "Doe"}
        person.EMail1 = New ExchangeEmail("jane@example.org", "Jane Doe")
        person.WorkAddress = New ExchangeAddress("1 Main St", "Springfield", "12345", "IL", "USA")
        ' The item URL is derived from the folder URL and the person's FileName, so the save, the
        ' reads and the delete all address the same item.
        Dim url As String = ExchangeStoreRequest.ItemUrl(folder, person)

        store.PropPatch(url, person.SaveRequest)
        ' Depth "0" asks for the properties of the item itself; the result is parsed back into a
        ' new ExchangePerson.
        Dim back As New ExchangePerson(store.PropFind(url, ExchangePerson.ReadRequest, "0"))
        Assert.Equal("Doe, Jane", back.ContactName)
        Assert.Equal("Doe", back.SurName)
        Assert.Equal("jane@example.org", back.EMail1.Address)
        Assert.Equal("Springfield", back.WorkAddress.city)

        ' Depth "1" lists the folder's children, so the saved file name must show up in the raw
        ' response XML.
        Dim listed As String = store.PropFind(folder, ExchangePerson.ReadRequest, "1").Response.OuterXml
        Assert.Contains("C001_1.eml", listed)

        store.Delete(url)
        ' After the delete a read of the item fails; the web request raises a WebException whose
        ' response carries the 404 status.
        Dim gone As WebException = Assert.Throws(Of WebException)(Sub() store.PropFind(url, ExchangePerson.ReadRequest, "0"))
        Assert.Equal(HttpStatusCode.NotFound, CType(gone.Response, HttpWebResponse).StatusCode)
    End Sub

    <Fact>
    Public Sub WebDavFilesAContactByItsNameAndReadsAddressesWithoutQuotesOrBrackets()
        Dim store As New ExchangeStoreRequest("anna", "secret")
        Dim person As New ExchangePerson With {.FileName = "C002_1.eml", .FirstName = "Jane", .MiddleName = "Q", .SurName = "Doe"}
        Dim url As String = ExchangeStoreRequest.ItemUrl(mServer.PublicFolderUrl("Contacts"), person)
        ' Two address properties are spliced in before the closing </a:prop> tag of the generated
        ' request: a bare address, and a display name with the address in angle brackets, escaped
        ' as &lt; and &gt;.
        store.PropPatch(url, person.SaveRequest.Replace("</a:prop>",
            "<c:email1>jane@example.org</c:email1><c:email2>Jane Doe &lt;jd@example.org&gt;</c:email2></a:prop>"))

        Dim back As New ExchangePerson(store.PropFind(url, ExchangePerson.ReadRequest, "0"))
        ' No ContactName was saved, and the name read back is the first, middle and surname joined
        ' by spaces.
        Assert.Equal("Jane Q Doe", back.ContactName)
        Assert.Equal("jane@example.org", back.EMail1.Address)
        ' The bracketed form is split into the bare address and the display name in front of it.
        Assert.Equal("jd@example.org", back.EMail2.Address)
        Assert.Equal("Jane Doe", back.EMail2.DisplayName)
        ' The item is deleted so that the shared public folder goes back to its earlier state.
        store.Delete(url)
    End Sub
End Class
