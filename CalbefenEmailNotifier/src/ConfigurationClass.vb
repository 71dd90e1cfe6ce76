' Applies command-line style switches to a .NET configuration file. RunConfig splits each argument
' on its first colon, collects /cfgfile, /app, /exchurl and /db as Switch objects in a
' SwitchCollection, and records /encrypt, /show, /help and /access as flags. The /cfgfile path is
' opened first as a mapped web configuration and then as a mapped exe configuration, and the
' result is held in _config, which every later step reads. When edit switches are present,
' appSettings and connectionStrings are unprotected, each switch is applied in argument order, and
' the sections are protected again if /encrypt was given. All output is gathered as text in _msg
' and returned.
Imports System.Configuration
Imports System.Web
Imports System.Web.Configuration
Public Class ConfigurationClassv1


    ''' <summary>
    ''' Set by /encrypt. With edit switches it triggers ProtectSaveSections; with only /cfgfile it
    ''' triggers Encrypt.
    ''' </summary>
    Private _encryptFlag As Boolean = False
    Private _showFlag As Boolean = False
    Private _config As System.Configuration.Configuration
    Private _helpFlag As Boolean = False
    Private _pathFlag As Boolean = False
    ''' <summary>
    ''' Holds each /cfgfile, /app, /exchurl and /db switch in argument order, and RunConfig applies
    ''' the edits in that same order.
    ''' </summary>
    Private _switchColl As New SwitchCollection
    ''' <summary>
    ''' Provider name passed to SectionInformation.ProtectSection whenever a section is encrypted.
    ''' </summary>
    Private _protectionProvider As String = "RSAProtectedConfigurationProvider"
    ''' <summary>
    ''' Recreated at the start of each RunConfig call and returned as its result.
    ''' </summary>
    Private _msg As System.Text.StringBuilder
    ''' <summary>
    ''' Set by /access; it makes strBuilder produce an OLE DB data-source string instead of a
    ''' server, catalog and login string.
    ''' </summary>
    Private _MDBFlag As Boolean = False

    'Sample parameter
    '/cfgfile:D:\Apps\EmailNotifier\Release\NotifierMain.exe.config /encrypt /show /help /app:ApplicationLogPath=log3 /db:Exchange2010=myserver,mydb /exchurl:ExchngMbx=https://mailserver.example/mailbox/"

    Public Function RunConfig(ByVal switches() As String) As String
        _msg = New System.Text.StringBuilder
        Dim afterSplitValues() As String
        Dim beforeSplit As String
        Dim splitChar() As Char
        Dim scanSwitchObj As Switch
        For Each beforeSplit In switches
            splitChar = New Char() {":"c}
            ' The limit of 2 keeps any later colons in the value, so "/cfgfile:D:\x.config" gives
            ' "/cfgfile" and "D:\x.config". An argument with no colon yields a one-element array.
            afterSplitValues = beforeSplit.Split(splitChar, 2)
            ' Switch names are compared lower-cased, so /APP and /app match. Unknown switches are
            ' ignored without any message.
            Select Case afterSplitValues(0).ToLower
                Case "/cfgfile"
                    If Not _pathFlag Then
                        SwitchProcess(afterSplitValues) '//Create switch object
                    End If
                Case "/app"
                    SwitchProcess(afterSplitValues) '//Create switch object
                Case "/exchurl"
                    SwitchProcess(afterSplitValues)
                Case "/db"
                    SwitchProcess(afterSplitValues) '//Create switch object
                Case "/encrypt"
                    _encryptFlag = True
                Case "/show"
                    _showFlag = True
                Case "/help"
                    _helpFlag = True
                Case "/access"
                    _MDBFlag = True
            End Select
        Next

        ' Looks up the cfgfile switch by its upper-cased code. SwitchProcess stores codes
        ' lower-cased, and ContainsReturnValue upper-cases them before comparing.
        scanSwitchObj = _switchColl.ContainsReturnValue("/CFGFILE")

        If scanSwitchObj IsNot Nothing Then
            _msg.AppendLine(ConfigCheck(scanSwitchObj))
            If Not _config Is Nothing Then
                ' Count includes the /cfgfile switch itself, so more than one means at least one
                ' edit switch was given. With /cfgfile alone, only help, show and encrypt are
                ' carried out.
                If _config.HasFile And _switchColl.Count > 1 Then

                    ' Sections are decrypted before the edits run. ProtectSaveSections protects
                    ' them again only when /encrypt was given.
                    UnProtectSections()
                    ' The loop reuses scanSwitchObj, so the /cfgfile switch is visited as well and
                    ' passes through the Select with no action.
                    For Each scanSwitchObj In _switchColl
                        Select Case scanSwitchObj.SwitchCode
                            Case "/app"
                                _msg.AppendLine(AppSettingConfigExecute(scanSwitchObj))
                            Case "/exchurl"
                                _msg.AppendLine(ExchangeURLExecute(scanSwitchObj))
                            Case "/db"
                                _msg.AppendLine(ConnStringConfigExecute(scanSwitchObj))
                        End Select
                    Next

                    If _encryptFlag Then ProtectSaveSections()
                    SaveSections()
                    _msg.AppendLine("Done")
                    _msg.AppendLine("")
                    If _showFlag Then _msg.AppendLine(ReadConfigFile())
                ElseIf (_config.HasFile And _switchColl.Count <= 1) Then
                    ' This discards the "Updating" line written by ConfigCheck, so this path
                    ' reports only help, show and encrypt output.
                    _msg = Nothing
                    _msg = New Text.StringBuilder

                    If _helpFlag Then
                        _msg.AppendLine(Help())
                    End If

                    If _showFlag Then
                        _msg.AppendLine(ReadConfigFile())
                    End If

                    If _encryptFlag Then
                        _msg.AppendLine(Encrypt())
                    End If

                    ' If none of the three flags is set, the whole report becomes a single line
                    ' naming the file.
                    If Not _helpFlag And Not _showFlag And Not _encryptFlag Then
                        _msg = New Text.StringBuilder(String.Format("No actions specified on {0}", _config.FilePath))
                    End If

                End If
            End If
        Else
            ' Without /cfgfile, only /help produces output. Any other combination throws with
            ' entry 4 of MainForm.mMessages.
            If _helpFlag Then
                _msg.AppendLine(Help())
            Else
                Throw New Exception(MainForm.mMessages(4))
            End If
        End If
        Return _msg.ToString
    End Function

    ''' <summary>
    ''' Opens the file named by the /cfgfile switch into _config, trying the web mapping before the
    ''' exe mapping. An empty path, or a file that neither mapping can open, throws message 4.
    ''' </summary>
    Private Function ConfigCheck(ByVal configSwitch As Switch) As String
        Dim command As String
        Dim value As String
        command = configSwitch.SwitchCode
        value = configSwitch.Value
        If value = "" Then Throw New Exception(MainForm.mMessages(4))

        If OpenWebConfig(value) Then
            Return String.Format("Updating {0}", value)
        ElseIf OpenAppConfig(value) Then
            Return String.Format("Updating {0}", value)
        Else
            Throw New Exception(MainForm.mMessages(4))
        End If

    End Function

    ''' <summary>
    ''' Handles one /app switch of the form key=value by changing the setting on _config in memory.
    ''' </summary>
    Private Function AppSettingConfigExecute(ByVal switchObj As Switch) As String

        Dim keyAndValue As String = switchObj.Value
        Dim keyAndValues() As String
        Dim key As String
        Dim value As String
        Dim splitchar() As Char = New Char() {"="c}
        ' The split is on the first "=" only. For "Key=a=b" the key is "Key" and the value is
        ' "a=b". A value with no "=" throws on index 1.
        keyAndValues = keyAndValue.Split(splitchar, 2)
        key = keyAndValues(0)
        value = keyAndValues(1)

        ' Only keys already present in appSettings are changed. An unknown key is reported rather
        ' than added, and an empty value leaves the setting untouched.
        If Not _config.AppSettings.Settings(key) Is Nothing Then
            If value = "" Or value Is Nothing Then
                Return String.Format("{0} no value specified", key)
            Else
                _config.AppSettings.Settings(key).Value = value
                Return String.Format("{0} = {1} sucessfully modified", key, value)
            End If
        Else
            Return String.Format("{0} doesn't exist in appSettings section", key)
        End If

    End Function

    ''' <summary>
    ''' Handles /exchurl key=value by replacing the whole connection string of an existing
    ''' connectionStrings entry. Unknown keys are reported, and a value without "=" throws on index
    ''' 1, as with /app.
    ''' </summary>
    Private Function ExchangeURLExecute(ByVal switchObj As Switch) As String
        Dim keyAndValue As String = switchObj.Value
        Dim keyAndValues() As String
        Dim key As String
        Dim value As String
        Dim splitchar() As Char = New Char() {"="c}

        keyAndValues = keyAndValue.Split(splitchar, 2)
        key = keyAndValues(0)
        value = keyAndValues(1)

        If Not _config.ConnectionStrings.ConnectionStrings(key) Is Nothing Then
            If value = "" Then
                Return String.Format("{0} no value specified", key)
            Else
                _config.ConnectionStrings.ConnectionStrings(key).ConnectionString = value
                Return String.Format("{0} = {1} sucessfully modified", key, value)
            End If
        Else
            Return String.Format("{0} doesn't exist in connectionStrings section", key)
        End If
    End Function

    ''' <summary>
    ''' Handles /db key=server,database. It builds a connection string with the user name and
    ''' password typed into MainForm and tests it. If the test passes, it writes Base64 of that
    ''' string into the configuration file beside the running executable, read and written through a
    ''' DataSet, rather than into _config.
    ''' </summary>
    Private Function ConnStringConfigExecute(ByVal switchObj As Switch) As String
        Dim keyAndValue As String = switchObj.Value
        Dim keyAndValues() As String
        Dim key As String
        Dim serverAndDBName As String
        Dim serverAndDatabaseSplit() As String
        Dim svrName As String
        Dim dBName As String
        Dim splitchar() As Char = New Char() {"="c}

        ' No split limit is used here, so for "Key=a=b" only "a" is read as the server and
        ' database part.
        keyAndValues = keyAndValue.Split(splitchar)
        key = keyAndValues(0)

        If Not _config.ConnectionStrings.ConnectionStrings(key) Is Nothing Then

            If key = "" Then Throw New Exception(MainForm.mMessages(5))

            serverAndDBName = keyAndValues(1)
            splitchar = New Char() {","c}
            serverAndDatabaseSplit = serverAndDBName.Split(splitchar)
            svrName = serverAndDatabaseSplit(0)
            dBName = ""
            If serverAndDatabaseSplit.Length > 2 Then
                ' A server with a port: "srv,1433,Db" gives server "srv,1433" and database "Db".
                svrName &= "," & serverAndDatabaseSplit(1)
                dBName = serverAndDatabaseSplit(2)
            ElseIf serverAndDatabaseSplit.Length > 1 Then
                dBName = serverAndDatabaseSplit(1)
            End If

            If svrName = "" Then Throw New Exception(MainForm.mMessages(5))
            ' The database name is required unless the running program's own appSettings has isLX
            ' set to "1". In that case "Key=srv" is accepted with an empty database.
            If System.Configuration.ConfigurationManager.AppSettings.Item("isLX") <> "1" Then
                If dBName = "" Then Throw New Exception(MainForm.mMessages(5))
            End If

            'Test connection string
            If TestConnection(strBuilder(svrName, dBName, MainForm.txtUN.Text.Trim, MainForm.txtPW.Text.Trim)) Then
                Dim ccsDS As New DataSet
                Dim bytearry As Byte()
                Dim encodedString As String

                'Update connection string
                ccsDS.ReadXml(Application.ExecutablePath + ".config")

                'Create encoded string
                bytearry = System.Text.Encoding.ASCII.GetBytes(strBuilder(svrName, dBName, MainForm.txtUN.Text.Trim, MainForm.txtPW.Text.Trim))
                ' ASCII encoding turns non-ASCII characters into "?" before the Base64 step. The
                ' result goes into the second column of the first row of the second table that
                ' ReadXml builds, a position fixed by that file's element layout.
                encodedString = Convert.ToBase64String(bytearry)

                'Assign encoded string to DataSet
                ccsDS.Tables(1).Rows(0).Item(1) = encodedString

                'Write out XML
                ccsDS.WriteXml(Application.ExecutablePath + ".config")

                Return String.Format("{0} connection string update successful", key)
            Else
                ' A failed connection test and an unknown key both throw entry 5 of
                ' MainForm.mMessages.
                Throw New Exception(MainForm.mMessages(5))
            End If
        Else
            Throw New Exception(MainForm.mMessages(5))
        End If

    End Function

    ''' <summary>
    ''' Lists every appSetting and connection string of _config. Each connection string is parsed by
    ''' SqlConnectionStringBuilder so its password shows as asterisks, and a Password entry appears
    ''' even if the original had none. A string that fails to parse with ArgumentException is
    ''' written as stored.
    ''' </summary>
    Private Function ReadConfigFile() As String
        Dim sb As New Text.StringBuilder("")
        If Not _config Is Nothing And _config.HasFile Then
            sb.AppendLine("**AppSetting and ConnectionString values**")
            sb.AppendLine(String.Format("Reading {0}", _config.FilePath))
            Dim item As Integer = 0
            For Each seting As System.Configuration.KeyValueConfigurationElement In _config.AppSettings.Settings
                sb.AppendLine(String.Format("{0}={1}", seting.Key, seting.Value))
            Next
            For Each configItem As ConnectionStringSettings In _config.ConnectionStrings.ConnectionStrings
                Try
                    Dim connectionString As New SqlClient.SqlConnectionStringBuilder(configItem.ConnectionString)
                    connectionString.Password = "*****"
                    sb.AppendLine(String.Format("{0}={1}", configItem.Name, connectionString.ConnectionString))
                Catch argEx As ArgumentException
                    sb.AppendLine(String.Format("{0}={1}", configItem.Name, configItem.ConnectionString))
                End Try
            Next
        End If

        Return sb.ToString

    End Function


    ''' <summary>
    ''' Called only for /cfgfile, /app, /exchurl and /db, which need a colon. Without one the split
    ''' array has a single element, and reading index 1 throws.
    ''' </summary>
    Private Sub SwitchProcess(ByVal afterSplitValues() As String)
        Dim switchObj As New Switch
        switchObj.SwitchCode = afterSplitValues(0).ToLower
        If Not afterSplitValues(1) Is Nothing Then
            switchObj.Value = afterSplitValues(1)
        Else
            switchObj.Value = ""
        End If
        _switchColl.Add(switchObj)
    End Sub

    ''' <summary>
    ''' Maps the given path as the physical directory of the virtual directory "/MyConfig" and opens
    ''' that directory's web configuration. _config is set only on success; a missing file or any
    ''' exception returns False so ConfigCheck falls back to OpenAppConfig.
    ''' </summary>
    Private Function OpenWebConfig(ByVal path As String) As Boolean
        Dim virDir As String = "/MyConfig"
        Dim slnPath As String = path
        Dim fileMap As New WebConfigurationFileMap
        Try
            fileMap.VirtualDirectories.Add(virDir, New VirtualDirectoryMapping(slnPath, True))

            Dim conf As System.Configuration.Configuration = WebConfigurationManager.OpenMappedWebConfiguration(fileMap, virDir)
            If conf.HasFile Then
                _config = conf
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Opens the path as an exe configuration file at the None user level, setting _config only
    ''' when the file exists. Any exception becomes False.
    ''' </summary>
    Private Function OpenAppConfig(ByVal path As String) As Boolean

        Dim fileMap As New ExeConfigurationFileMap
        fileMap.ExeConfigFilename = path
        Try

            Dim conf As System.Configuration.Configuration = ConfigurationManager.OpenMappedExeConfiguration(fileMap, ConfigurationUserLevel.None)
            If conf.HasFile Then
                _config = conf
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns the usage text, headed by the executing assembly's version number.
    ''' </summary>
    Private Function Help() As String
        Dim msg As New System.Text.StringBuilder

        msg.AppendLine(String.Format("LatiAdmin Tool Version {0}", System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString))
        msg.AppendLine("Syntax:")
        msg.AppendLine("")
        msg.AppendLine("/cfgfile:[path] - Web/Application configuration file")
        msg.AppendLine("")
        msg.AppendLine("/app:[key]=[value] - Specifies the key and value to set on the applicationSettings section the applicationSettings section")
        msg.AppendLine("")
        msg.AppendLine("/conn:[key]=[value] - Specifies the key and value to set on the connectionStrings section")
        msg.AppendLine("")
        msg.AppendLine("/db:[key]=[svrname,dbname] - Specifies database key and its server and databse name to set on the connectionString section")
        msg.AppendLine("")
        msg.AppendLine("/encrpyt - Encrypts the configuration file if the config file is not encrypted")
        msg.AppendLine("")
        msg.AppendLine("/show - show the configuration settings of a config file")
        msg.AppendLine("")
        msg.AppendLine("/help - show syntax")
        msg.AppendLine("")
        msg.AppendLine("Note: Switches are not case sensitvie")


        Return msg.ToString
    End Function

    ''' <summary>
    ''' Decrypts both edited sections on _config in memory, before the switches change their values.
    ''' </summary>
    Private Sub UnProtectSections()
        UnProtectSection("connectionStrings")
        UnProtectSection("appSettings")
    End Sub

    ''' <summary>
    ''' Used when /encrypt is given without edit switches. It protects both sections and returns any
    ''' exception's message as the report line instead of throwing.
    ''' </summary>
    Private Function Encrypt() As String
        Try
            ProtectSection("connectionStrings")
            ProtectSection("appSettings")
            SaveSection("connectionStrings")
            SaveSection("appSettings")
            Return "Encryption Successful"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Applies the same protection as Encrypt, but exceptions propagate out of RunConfig.
    ''' </summary>
    Private Sub ProtectSaveSections()
        If _encryptFlag Then
            ProtectSection("connectionStrings")
            ProtectSection("appSettings")
            SaveSection("connectionStrings")
            SaveSection("appSettings")
        End If
    End Sub

    Private Sub SaveSections()
        SaveSection("connectionStrings")
        SaveSection("appSettings")
    End Sub

    Private Function CheckProtection(ByVal section As String) As Boolean
        Return _config.GetSection(section).SectionInformation.IsProtected

    End Function
    Private Sub UnProtectSection(ByVal section As String)
        _config.GetSection(section).SectionInformation.UnprotectSection()
    End Sub

    ''' <summary>
    ''' Protects the named section of _config with the provider held in _protectionProvider.
    ''' </summary>
    Private Sub ProtectSection(ByVal section As String)
        Dim sectioObj As SectionInformation = _config.GetSection(section).SectionInformation
        sectioObj.ProtectSection(_protectionProvider)
        sectioObj = Nothing
    End Sub

    Private Sub SaveSection(ByVal section As String)
    End Sub

    ''' <summary>
    ''' Returns True only when Open succeeds. Any exception, including one from a malformed
    ''' connection string, gives False, and the Using block disposes the connection either way.
    ''' </summary>
    Private Function TestConnection(ByVal sqlConnStr As String) As Boolean
        Using dbConn As IDbConnection = Helper.getConDB(sqlConnStr)
            Try
                dbConn.Open()
                If dbConn.State = ConnectionState.Open Then
                    dbConn.Close()
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Using
    End Function


    ''' <summary>
    ''' With /access, ds is used as the data source and ic, uid and pw are ignored. Otherwise
    ''' ("srv","Db","u","p") gives "Data Source=srv;Initial Catalog=Db;User ID=u;Password=p".
    ''' </summary>
    Private Function strBuilder(ByVal ds As String, ByVal ic As String, ByVal uid As String, ByVal pw As String) As String

        If _MDBFlag Then
            Return String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}", ds)
        Else
            Return "Data Source=" + ds + ";Initial Catalog=" + ic + ";User ID=" + uid + ";Password=" + pw
        End If

    End Function

End Class

''' <summary>
''' Typed list of Switch objects built on CollectionBase. Add returns the index of the new item.
''' </summary>
Public Class SwitchCollection
    Inherits System.Collections.CollectionBase


    Public Function Add(ByVal value As Switch) As Integer
        Return List.Add(value)
    End Function

    ''' <summary>
    ''' Uses an exact, case-sensitive match, unlike ContainsReturnValue.
    ''' </summary>
    Public Function Contains(ByVal switchCode As String) As Boolean
        For Each obj As Switch In Me
            If obj.SwitchCode = switchCode Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first switch whose upper-cased or exact code matches, so "/CFGFILE" finds a
    ''' stored "/cfgfile". With several /cfgfile switches, the first one wins; with no match it
    ''' returns Nothing.
    ''' </summary>
    Public Function ContainsReturnValue(ByVal switchCode As String) As Switch
        For Each obj As Switch In Me
            If obj.SwitchCode.ToUpper = switchCode Or obj.SwitchCode = switchCode Then
                Return obj
            End If
        Next
        Return Nothing
    End Function
    Public Shared Sub main()
        Dim a As New SwitchCollection
    End Sub
End Class

''' <summary>
''' Holds one parsed switch: the lower-cased name with its leading slash, and the text after the
''' first colon.
''' </summary>
Public Class Switch
    Private _switchCode As String
    Private _value As String

    Public Property SwitchCode() As String
        Get
            Return _switchCode
        End Get
        Set(ByVal value As String)
            _switchCode = value
        End Set
    End Property


    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property

End Class
