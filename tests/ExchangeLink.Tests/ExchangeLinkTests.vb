Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' A database on the SQL Server stand-in (SQLSERVER_PORT) installed by DrariMex, holding two
''' clients: C100 with the contacts Sam and Ivy, C200 with Hal.
''' </summary>
Public Class ClientsFixture

    ''' <summary>
    ''' One database for the whole test class, filled once by the constructor below.
    ''' </summary>
    Public ReadOnly Db As SqlConnectionStringBuilder = NewDatabase("ExchangeLink")
    ''' <summary>
    ''' Maps each contact's given name to the identity value its insert returned, so tests can build
    ''' the keys and file names the transfer derives from contact ids.
    ''' </summary>
    Public ReadOnly Ids As New Dictionary(Of String, Integer)

    Public Sub New()
        Using cn As New SqlConnection(Db.ConnectionString)
            cn.Open()
            ' The base schema must be in place before the installer's scripts run over it.
            DrariMex.Lib.ExecuteSql(cn, DrariMex.Lib.GetMyResourceString("DrariMex.BaseSchema.sql"), False)
        End Using
        Using installer As New DrariMex.ScriptManager(Db.DataSource, Db.InitialCatalog, Db.UserID, Db.Password)
            installer.Run()
        End Using
        Using cn As New SqlConnection(Db.ConnectionString)
            cn.Open()
            Exec(cn, "INSERT INTO tblClients ([Client Code], [Company Name]) VALUES ('C100', 'Harbour Traders'), ('C200', 'Hill Farms')")
            ' The batch ends with SELECT SCOPE_IDENTITY(), so Exec returns the new contact's id;
            ' @p0 to @p6 are bound by position.
            Dim contact As String = "INSERT INTO tblContacts (ClientId, GivenName, Surname, Email, Phone, Address, Suburb) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6); SELECT SCOPE_IDENTITY()"
            Ids("Sam") = Exec(cn, contact, "C100", "Sam", "Ship", "sam@harbour.test", "02 5550 1000", "1 Quay St", "Sydney")
            ' DBNull.Value, not Nothing, sends SQL NULL for the columns this contact leaves empty.
            Ids("Ivy") = Exec(cn, contact, "C100", "Ivy", "Dock", "ivy@harbour.test", DBNull.Value, DBNull.Value, DBNull.Value)
            Ids("Hal") = Exec(cn, contact, "C200", "Hal", "Field", DBNull.Value, "03 5550 2000", DBNull.Value, DBNull.Value)
        End Using
    End Sub

    Private Shared Function Exec(ByVal cn As SqlConnection, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using cm As New SqlCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cm.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return Convert.ToInt32(If(cm.ExecuteScalar(), 0))
        End Using
    End Function

End Class

''' <summary>The Exchange stand-in on a free port, with a store holding the public folder Contacts.</summary>
Public Class ExchangeStandIn
    Implements IDisposable

    Public ReadOnly Port As Integer
    ''' <summary>
    ''' A new temp file for each server, so parallel instances never share a store.
    ''' </summary>
    Public ReadOnly StorePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xml")
    Private ReadOnly mProcess As Process

    ''' <summary>
    ''' The given contact XML is placed inside the public Contacts folder, and the server accepts
    ''' the logon admin with the given password.
    ''' </summary>
    Public Sub New(ByVal contacts As String, Optional ByVal password As String = "secret")
        File.WriteAllText(StorePath, "<Exchange xmlns=""http://schemas.microsoft.com/exchange/services/2006/types""><PublicFolders>" &
            "<Folder DisplayName=""Contacts"" FolderClass=""IPF.Contact"">" & contacts & "</Folder></PublicFolders></Exchange>")
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Dim exe As String = Path.Combine(Root, "stubs/Exchange/bin/Debug/Exchange.exe")
        mProcess = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" admin:{3}", exe, Port, StorePath, password)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the server's first output line; if the stream ends or the line lacks the
        ' expected start, construction fails.
        Dim line As String = mProcess.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("Exchange stand-in listening") Then Throw New InvalidOperationException("Exchange stand-in did not start")
    End Sub

    ''' <summary>
    ''' Walks up parent folders until one holds a stubs folder. The trailing slash is trimmed first
    ''' because GetDirectoryName of ".../bin/Debug/" returns ".../bin/Debug" itself and the loop
    ''' would never move up.
    ''' </summary>
    Public Shared ReadOnly Property Root() As String
        Get
            Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
            While Not Directory.Exists(Path.Combine(dir, "stubs"))
                dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
            End While
            Return dir
        End Get
    End Property

    ''' <summary>The contact items of the public folder, as the store file holds them.</summary>
    Public Function Contacts() As List(Of XElement)
        ' The file is loaded again on every call, so the result reflects what the server has
        ' written to disk up to that moment.
        Return XDocument.Load(StorePath).Descendants(XName.Get("Contact", "http://schemas.microsoft.com/exchange/services/2006/types")).ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mProcess.Kill()
        mProcess.Dispose()
    End Sub

End Class

Public Class ExchangeLinkTests
    Implements IClassFixture(Of ClientsFixture)

    ''' <summary>
    ''' Prefix in {namespace}local form, so T &amp; "GivenName" converts to an XName in the EWS
    ''' types namespace.
    ''' </summary>
    Private Const T As String = "{http://schemas.microsoft.com/exchange/services/2006/types}"
    ''' <summary>
    ''' An EWS extended property named ContactKey; {0} takes a key of the form client code,
    ''' underscore, contact id, such as C100_999.
    ''' </summary>
    Private Const KeyProperty As String = "<ExtendedProperty><ExtendedFieldURI DistinguishedPropertySetId=""PublicStrings"" PropertyName=""ContactKey"" PropertyType=""String""/><Value>{0}</Value></ExtendedProperty>"
    Private ReadOnly mDb As ClientsFixture

    Public Sub New(ByVal db As ClientsFixture)
        mDb = db
    End Sub

    ''' <summary>
    ''' Settings given as Nothing are left out of appSettings, so a test can check what a missing
    ''' setting does; folder picks the public folder the program writes to.
    ''' </summary>
    Private Function Config(ByVal exchange As ExchangeStandIn, ByVal version As String, ByVal clearAll As String, ByVal clearIndividual As String, Optional ByVal folder As String = "Contacts") As String
        Dim settings As String = ""
        For Each pair As String() In {New String() {"ExchangeVersion", version}, New String() {"ClearAllContactsOnTransfer", clearAll}, New String() {"ClearIndividualRecordsOnTransfer", clearIndividual}}
            If pair(1) IsNot Nothing Then settings &= String.Format("<add key=""{0}"" value=""{1}""/>", pair(0), pair(1))
        Next
        Return "<?xml version=""1.0""?><configuration><connectionStrings>" &
            "<add name=""LatiWeb"" connectionString=""" & mDb.Db.ConnectionString & """/>" &
            "<add name=""ExchangeFolderURI"" connectionString=""http://127.0.0.1:" & exchange.Port & "/public/" & folder & """/>" &
            "<add name=""ExchangeUserName"" connectionString=""admin""/><add name=""ExchangePassword"" connectionString=""secret""/>" &
            "</connectionStrings><appSettings>" & settings & "</appSettings></configuration>"
    End Function

    ''' <summary>Runs ExchangeLink.exe, as its users do, from a folder of its own with the given config beside it.</summary>
    Private Shared Function Run(ByVal config As String, ByVal args As String, ByRef exitCode As Integer, Optional ByRef configPath As String = Nothing) As String
        ' The executable and every DLL are copied into a new folder, so the config written beside
        ' them is the one the program loads.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim bin As String = Path.GetDirectoryName(GetType(ExchangeLink.ExchangeConfig).Assembly.Location)
        For Each f As String In Directory.GetFiles(bin, "*.dll").Concat({Path.Combine(bin, "ExchangeLink.exe")})
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        ' configPath is returned ByRef so a test can read back what the program saved.
        configPath = Path.Combine(dir, "ExchangeLink.exe.config")
        File.WriteAllText(configPath, config)
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(dir, "ExchangeLink.exe") & """ " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(start)
            ' Output is read asynchronously before waiting, so a full pipe cannot stall the child;
            ' after 60 seconds the process is killed.
            Dim output As Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(60000) Then p.Kill()
            exitCode = p.ExitCode
            Return output.Result
        End Using
    End Function

    <Fact>
    Public Sub EwsTransfer_WritesEveryContact_ThenRemovesOrphans()
        ' The seeded contact's key names contact 999 of C100, which the database does not hold, so
        ' it is an orphan the run should remove.
        Using exchange As New ExchangeStandIn("<Contact><GivenName>Gone</GivenName>" & String.Format(KeyProperty, "C100_999") & "</Contact>")
            Dim output As String = Run(Config(exchange, "2007", "FALSE", "TRUE"), "", 0)

            ' Two records means the two clients, C100 and C200; together they have the three
            ' contacts written below.
            Assert.Contains("Transferring 2 records.", output)
            Assert.Contains("Processing 1 of 2", output)
            Assert.Contains("Processing 2 of 2", output)
            Assert.Contains("All records successfully transferred.", output)
            Dim contacts As List(Of XElement) = exchange.Contacts()
            Assert.Equal({"Hal", "Ivy", "Sam"}, contacts.Select(Function(c) CStr(c.Element(T & "GivenName"))).OrderBy(Function(n) n))
            Dim sam As XElement = contacts.Single(Function(c) CStr(c.Element(T & "GivenName")) = "Sam")
            Assert.Equal("Harbour Traders", CStr(sam.Element(T & "CompanyName")))
            Assert.Equal("sam@harbour.test", CStr(sam.Element(T & "EmailAddresses")))
            ' The contact key pairs the client code with the contact's database id.
            Assert.Equal("C100_" & mDb.Ids("Sam"), CStr(sam.Element(T & "ExtendedProperty").Element(T & "Value")))
        End Using
    End Sub

    <Fact>
    Public Sub WebDavTransfer_WritesOneItemPerContact()
        Using exchange As New ExchangeStandIn("")
            ' Version 2003 selects WebDAV, where each contact is a separate item whose name is the
            ' client code, an underscore, the contact id and .EML.
            Dim output As String = Run(Config(exchange, "2003", "FALSE", "FALSE"), "", 0)

            Assert.Contains("All records successfully transferred.", output)
            Dim contacts As List(Of XElement) = exchange.Contacts()
            ' Both sides are sorted because the order of items in the store file is not checked.
            Assert.Equal({"C100_" & mDb.Ids("Ivy") & ".EML", "C100_" & mDb.Ids("Sam") & ".EML", "C200_" & mDb.Ids("Hal") & ".EML"}.OrderBy(Function(n) n), contacts.Select(Function(c) CStr(c.@Href)).OrderBy(Function(n) n))
            Dim sam As XElement = contacts.Single(Function(c) CStr(c.@Href) = "C100_" & mDb.Ids("Sam") & ".EML")
            ' The WebDAV contact schema keeps the surname in sn and the organisation in o.
            Assert.Equal("Ship", CStr(sam.Element("{urn:schemas:contacts:}sn")))
            Assert.Equal("Harbour Traders", CStr(sam.Element("{urn:schemas:contacts:}o")))
            Assert.Equal("sam@harbour.test", CStr(sam.Element("{http://schemas.microsoft.com/mapi/}email1emailaddress")))
        End Using
    End Sub

    <Fact>
    Public Sub ClearAllContactsOnTransfer_EmptiesTheFolderFirst()
        Using exchange As New ExchangeStandIn("<Contact Href=""Manual.EML""/>")
            Dim output As String = Run(Config(exchange, "2003", "TRUE", "FALSE"), "", 0)

            ' The manually made item is gone, and the 3 items left are the three contacts just
            ' written.
            Assert.Contains("Destination folder successfully cleared.", output)
            Assert.Equal(3, exchange.Contacts().Count)
            Assert.DoesNotContain(exchange.Contacts(), Function(c) CStr(c.@Href) = "Manual.EML")
        End Using
    End Sub

    <Fact>
    Public Sub ClearIndividualRecordsOnTransfer_ReplacesEachClientsContacts()
        ' C100_999.EML follows the naming of client C100's items, while Manual.EML matches no
        ' client.
        Using exchange As New ExchangeStandIn("<Contact Href=""C100_999.EML""/><Contact Href=""Manual.EML""/>")
            Run(Config(exchange, "2003", "FALSE", "TRUE"), "", 0)

            Dim hrefs As List(Of String) = exchange.Contacts().Select(Function(c) CStr(c.@Href)).ToList()
            Assert.DoesNotContain("C100_999.EML", hrefs)
            Assert.Contains("Manual.EML", hrefs)
            ' 4 items: the three contacts written for this run plus Manual.EML, which is kept.
            Assert.Equal(4, hrefs.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FailedSave_StopsTheRun()
        Using exchange As New ExchangeStandIn("")
            ' The Nowhere folder does not exist in the store, so the first save fails.
            Dim output As String = Run(Config(exchange, "2003", "FALSE", "TRUE", "Nowhere"), "", 0)

            ' Exactly one error line shows the run stops after the first failure, at C100, with
            ' neither client counted as transferred.
            Assert.Single(output.Split({vbLf}, StringSplitOptions.None).Where(Function(l) l.StartsWith("An error occurred during the transfer of record for")))
            Assert.Contains("An error occurred during the transfer of record for C100", output)
            Assert.Contains("0 out of 2 records were successfully transferred.", output)
        End Using
    End Sub

    <Fact>
    Public Sub ExchangeVersionBelow2000_FallsBackToWebDav()
        Using exchange As New ExchangeStandIn("")
            ' Version 5 is below 2000, so the program reports the fallback and writes WebDAV
            ' items, all ending in .EML.
            Dim output As String = Run(Config(exchange, "5", "FALSE", "TRUE"), "", 0)

            Assert.Contains("ExchangeVersion config invalid or missing, it will use webDav to send contacts to Exchange.", output)
            Assert.Contains("All records successfully transferred.", output)
            Assert.All(exchange.Contacts(), Sub(c) Assert.EndsWith(".EML", CStr(c.@Href)))
            Assert.Equal(3, exchange.Contacts().Count)
        End Using
    End Sub

    <Fact>
    Public Sub MissingClearAllContactsSetting_TransfersNothing()
        Using exchange As New ExchangeStandIn("")
            ' With ClearAllContactsOnTransfer missing, the run never reaches the transfer and the
            ' folder stays empty.
            Dim output As String = Run(Config(exchange, "2007", Nothing, "TRUE"), "", 0)

            Assert.DoesNotContain("Transferring", output)
            Assert.Empty(exchange.Contacts())
        End Using
    End Sub

    <Fact>
    Public Sub AllSixSwitches_SaveTheSettingsAndTestBothConnections()
        ' The password holds an "=", so the switch /ewspwd=se=cret must split only at the first
        ' "=" for the saved value to be se=cret.
        Using exchange As New ExchangeStandIn("", "se=cret")
            ' The old config holds wrong values for every setting the switches replace, and a user
            ' and password for the database that no switch sets.
            Dim old As String = "<?xml version=""1.0""?><configuration><connectionStrings>" &
                "<add name=""LatiWeb"" connectionString=""Data Source=nowhere;Initial Catalog=Old;User ID=sa;Password=secret""/>" &
                "<add name=""ExchangeFolderURI"" connectionString=""http://old.example/public/Old""/>" &
                "<add name=""ExchangeUserName"" connectionString=""nobody""/><add name=""ExchangePassword"" connectionString=""none""/>" &
                "</connectionStrings><appSettings><add key=""ExchangeVersion"" value=""2003""/></appSettings></configuration>"
            Dim code As Integer
            Dim configPath As String = Nothing
            Dim output As String = Run(old, String.Format("/sqlserver={0} /SQLDB={1} /ewsurl=http://127.0.0.1:{2} /ewsuser=admin /ewspwd=se=cret /ewsfolder=Contacts",
                mDb.Db.DataSource, mDb.Db.InitialCatalog, exchange.Port), code, configPath)

            Assert.Equal(0, code)
            Assert.Contains("Settings successfully saved.", output)
            Dim saved As String = File.ReadAllText(configPath)
            ' Only the server and the database change in the connection string; User ID and
            ' Password are kept from the old config.
            Assert.Contains("Data Source=" & mDb.Db.DataSource & ";Initial Catalog=" & mDb.Db.InitialCatalog & ";User ID=sa;Password=secret", saved)
            ' /ewsurl and /ewsfolder are joined into one folder URI under /public/.
            Assert.Contains("http://127.0.0.1:" & exchange.Port & "/public/Contacts", saved)
            Assert.Contains("""admin""", saved)
            Assert.Contains("""se=cret""", saved)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownSwitch_IsListed_AndExitsWith1()
        Using exchange As New ExchangeStandIn("")
            Dim code As Integer
            ' /sqldb is valid, though written in a different case than /SQLDB above, so only
            ' /Bogus is listed.
            Dim output As String = Run(Config(exchange, "2003", "FALSE", "TRUE"), "/sqldb=x /Bogus=1", code)

            Assert.Equal(1, code)
            ' The list puts a header, a line feed, then each bad switch indented by two spaces.
            Assert.Contains("Invalid switch(es) occured:" & vbLf & "  /Bogus", output)
        End Using
    End Sub

    ''' <summary>
    ''' frmConfig in this process on its own settings (this assembly's config): an emptied field is
    ''' refused with a warning; filled in, the settings are saved, both connections pass and the
    ''' dialog closes with OK. The message boxes are closed as they open.
    ''' </summary>
    <Fact>
    Public Sub ConfigDialog_ChecksEmptyFields_SavesTestsAndClosesWithOK()
        Using exchange As New ExchangeStandIn("")
            ' The dialog works on the settings of the process that shows it, so this test edits
            ' its own config file.
            Dim file As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
            Dim text As XDocument = XDocument.Load(file)
            Dim strings As IEnumerable(Of XElement) = text.Root.Element("connectionStrings").Elements("add")
            ' LatiWeb is pointed at a catalog named Wrong, so the file only holds the right
            ' catalog at the end if the dialog saved what was typed.
            strings.Single(Function(e) e.@name = "LatiWeb").@connectionString = New SqlConnectionStringBuilder(mDb.Db.ConnectionString) With {.InitialCatalog = "Wrong"}.ConnectionString
            strings.Single(Function(e) e.@name = "ExchangeFolderURI").@connectionString = "http://127.0.0.1:" & exchange.Port & "/public/Contacts"
            text.Save(file)
            ' Mono keeps the configuration it read first (SqlClient reads it): drop it, as ExchangeConfig.Update does.
            Dim system As Object = GetType(ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
            system.GetType().GetField("cfg", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(system, Nothing)

            Dim messages As New List(Of String)
            Dim result As DialogResult
            ' WinForms needs an STA thread with its own message loop; marking it background keeps
            ' a hung dialog from holding the test process open.
            Dim ui As New Thread(
                Sub()
                    Dim form As New ExchangeLink.frmConfig
                    ' First step: empty the SQL Server field, which should bring a warning. Second
                    ' step: fill in the real server and database, which should save and pass the
                    ' connection tests.
                    Dim steps As New Queue(Of Action)
                    steps.Enqueue(Sub() Fill(form, "SqlServerTextBox", ""))
                    steps.Enqueue(Sub()
                                      Fill(form, "SqlServerTextBox", mDb.Db.DataSource)
                                      Fill(form, "SqlDbTextBox", mDb.Db.InitialCatalog)
                                  End Sub)
                    ' The timer runs on the UI thread every 300 ms; each tick either closes an
                    ' open message box, recording its text, or, when no box is open, runs the next
                    ' step and clicks Update.
                    Dim timer As New Windows.Forms.Timer With {.Interval = 300}
                    AddHandler timer.Tick,
                        Sub()
                            ' Any open form other than the dialog is taken to be a message box.
                            Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot form)
                            If box IsNot Nothing Then
                                ' Mono keeps a message box's text in the private field
                                ' msgbox_text; if that field is absent, the window title is
                                ' recorded instead.
                                Dim field = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                messages.Add(If(field Is Nothing, box.Text, CStr(field.GetValue(box))))
                                box.Close()
                            ElseIf steps.Count > 0 AndAlso form.Visible Then
                                steps.Dequeue()()
                                ' BeginInvoke posts the click to run after the tick handler
                                ' returns, so the message box it opens is closed on a later tick.
                                form.BeginInvoke(Sub() CType(form.Controls.Find("btnUpdate", True)(0), Button).PerformClick())
                            End If
                        End Sub
                    timer.Start()
                    ' ShowDialog blocks this thread until the dialog closes, and its result is
                    ' kept for the assertion.
                    result = form.ShowDialog()
                    timer.Stop()
                End Sub)
            ui.IsBackground = True
            ui.SetApartmentState(ApartmentState.STA)
            ui.Start()
            ' Waits up to 60 seconds; on a timeout the message text shows the boxes seen so far.
            Assert.True(ui.Join(60000), String.Join(" | ", messages))

            ' Exactly two boxes, in this order: the blank-field warning, then the success message.
            Assert.Equal({"Sql Server field must not be left blank.", "Settings successfully tested."}, messages)
            Assert.Equal(DialogResult.OK, result)
            Assert.Contains("Initial Catalog=" & mDb.Db.InitialCatalog & ";", IO.File.ReadAllText(file))
        End Using
    End Sub

    ''' <summary>Types into a text box of the dialog and hands the value to the settings it is bound to.</summary>
    Private Shared Sub Fill(ByVal form As Form, ByVal name As String, ByVal value As String)
        ' Find searches nested controls as well, and takes the first match.
        Dim box As Control = form.Controls.Find(name, True)(0)
        box.Text = value
        ' WriteValue pushes the text into the bound settings at once, without waiting for the
        ' control to be validated or to lose focus.
        box.DataBindings("Text").WriteValue()
    End Sub

End Class
