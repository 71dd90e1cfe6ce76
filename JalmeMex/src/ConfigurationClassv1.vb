' Applies command-line style switches to a .NET web or application configuration file and returns
' a text report of what was done. RunConfig parses each switch string: those carrying a value
' become Switch objects in a SwitchCollection, and the rest set flags. It then opens the file
' named by /cfgfile, trying a web configuration mapping first and an executable one second. Edits
' go to the appSettings and connectionStrings sections after they are unprotected; the sections
' are then optionally re-protected with the RSA provider and saved. Database switches are checked
' by opening a SQL Server connection before the stored string is changed.
Imports System.Configuration
Imports System.Reflection
Imports System.Web.Configuration


Public Class ConfigurationClassv1

    Dim _encryptFlag As Boolean = False
    Dim _showFlag As Boolean = False
    Dim _config As Configuration
    Dim _helpFlag As Boolean = False
    ''' <summary>
    ''' Set once the first /cfgfile is stored, so any later /cfgfile switch is ignored. Like the
    ''' other flags and _switchColl, it is never reset, so a second RunConfig call on the same
    ''' instance sees values from earlier calls.
    ''' </summary>
    Dim _pathFlag As Boolean = False
    ''' <summary>
    ''' Holds only /cfgfile, /app, /exchurl and /db entries, in the order given; /encrypt, /show and
    ''' /help become flags instead.
    ''' </summary>
    Dim _switchColl As New SwitchCollection
    Dim _protectionProvider As String = "RSAProtectedConfigurationProvider"
    ''' <summary>
    ''' Report text returned by RunConfig; it is rebuilt at the start of every call.
    ''' </summary>
    Dim _msg As Text.StringBuilder

    ''' <summary>
    ''' Returns the report as one string and throws when no usable /cfgfile is given unless /help is
    ''' present. Unrecognised switch names are skipped silently.
    ''' </summary>
    Public Function RunConfig(ByVal switches() As String) As String

        _msg = New Text.StringBuilder

        For Each line As String In switches
            ' Splits at the first colon only, so a value that contains colons stays whole:
            ' "/cfgfile:C:\app\web.config" gives "/cfgfile" and "C:\app\web.config".
            Dim iSwitch() As String = line.Split(New Char() {CChar(":")}, 2)

            ' Only the part before the colon is lower-cased, so switch names match in any case
            ' while values keep their case.
            Select Case iSwitch(0).ToLower
                Case "/cfgfile"
                    If _pathFlag = False Then
                        Call SwitchProcess(iSwitch)
                        _pathFlag = True
                    End If
                Case "/app"
                    Call SwitchProcess(iSwitch)
                Case "/exchurl"
                    Call SwitchProcess(iSwitch)
                Case "/db"
                    Call SwitchProcess(iSwitch)
                Case "/encrypt"
                    _encryptFlag = True
                Case "/show"
                    _showFlag = True
                Case "/help"
                    _helpFlag = True
            End Select
        Next

        '' pre check
        Dim sw As Switch = _switchColl.ContainsReturnValue("/CFGFILE")
        If sw IsNot Nothing Then
            ' ConfigCheck either opens the file and sets _config, or throws.
            _msg.AppendLine(ConfigCheck(sw))
            If _config IsNot Nothing Then
                'has config file and has at least one action
                If _config.HasFile = True And _switchColl.Count > 1 Then
                    ' Sections are unprotected before any edit. If /encrypt is not given, they are
                    ' saved back to the file in unprotected form.
                    Call UnProtectSections()
                    ' Edits run in the order the switches were given; the /cfgfile entry matches
                    ' no case and is skipped.
                    For Each switchObj As Switch In _switchColl
                        Select Case switchObj.SwitchCode
                            Case "/app"
                                _msg.AppendLine(AppSettingConfigExecute(switchObj))
                            Case "/exchurl"
                                _msg.AppendLine(ExchangeURLExecute(switchObj))
                            Case "/db"
                                _msg.AppendLine(ConnStringConfigExecute(switchObj))
                        End Select
                    Next
                    ' Protecting and saving before SaveSections means the final save writes the
                    ' protected form.
                    If _encryptFlag Then Call ProtectSaveSections()
                    Call SaveSections()
                    _msg.AppendLine("Done")
                    _msg.AppendLine("")
                    If _showFlag Then _msg.AppendLine(ReadConfigFile())
                ElseIf _config.HasFile = True And _switchColl.Count <= 1 Then
                    '' no actions supplied just a conifg file only or print flag
                    _msg = Nothing
                    _msg = New Text.StringBuilder
                    If _helpFlag Then _msg.AppendLine(Help())
                    If _showFlag Then _msg.AppendLine(ReadConfigFile())
                    If _encryptFlag Then _msg.AppendLine(Encrypt())
                    If _helpFlag = False And _showFlag = False And _encryptFlag = False Then
                        ' Replaces the whole report, because nothing was requested besides opening
                        ' the file.
                        _msg = New Text.StringBuilder(String.Format("No actions specified on {0}", _config.FilePath))
                    End If

                End If
            End If
        Else
            ' Without /cfgfile, help is the only request that can be answered.
            If _helpFlag Then
                _msg.AppendLine(Help())
            Else
                Throw New Exception(frmMain.mMessages(4))
            End If
        End If
        Return _msg.ToString
    End Function

    ''' <summary>
    ''' Tries a web configuration mapping first and falls back to an executable mapping; whichever
    ''' succeeds leaves the opened file in _config.
    ''' </summary>
    Private Function ConfigCheck(ByVal configSwitch As Switch) As String
        Dim code As String = configSwitch.SwitchCode
        Dim filepath As String = configSwitch.Value
        If filepath = "" Then Throw New Exception(frmMain.mMessages(4))

        If OpenWebConfig(filepath) = True Then
            Return String.Format("Updating {0}", filepath)
        ElseIf OpenAppConfig(filepath) = True Then
            Return String.Format("Updating {0}", filepath)
        Else
            Throw New Exception(frmMain.mMessages(4))
        End If
    End Function

    ''' <summary>
    ''' Splits the value at the first '=', so "Theme=a=b" gives key "Theme" and value "a=b". An
    ''' existing key is only changed when a non-empty value follows; new keys are never added.
    ''' </summary>
    Private Function AppSettingConfigExecute(ByVal switchObj As Switch) As String
        ' key = value
        Dim sKeyValue() As String = switchObj.Value.Split(New Char() {CChar("=")}, 2)
        Dim key As String = sKeyValue(0)
        Dim value As String = If(sKeyValue.Length > 1, sKeyValue(1), "")

        If _config.AppSettings.Settings(key) IsNot Nothing Then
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
    ''' Handles /exchurl by replacing the whole stored connection string for an existing name with
    ''' the text after the first '='.
    ''' </summary>
    Private Function ExchangeURLExecute(ByVal switchObj As Switch) As String
        Dim sKeyValue() As String = switchObj.Value.Split(New Char() {CChar("=")}, 2)
        Dim key As String = sKeyValue(0)
        Dim value As String = If(sKeyValue.Length > 1, sKeyValue(1), "")

        If _config.ConnectionStrings.ConnectionStrings(key) IsNot Nothing Then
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
    ''' Parses "/db:key=server,database" and changes only the data source and initial catalog of the
    ''' existing string, keeping its other settings.
    ''' </summary>
    Private Function ConnStringConfigExecute(ByVal switchObj As Switch) As String
        Dim sKeyValue() As String = switchObj.Value.Split(New Char() {CChar("=")}, 2)
        Dim key As String = sKeyValue(0)
        Dim value() As String

        If _config.ConnectionStrings.ConnectionStrings(key) IsNot Nothing Then
            '' get key
            If key = "" Then Throw New Exception(frmMain.mMessages(5))

            '' try to parse connection string
            value = If(sKeyValue.Length > 1, sKeyValue(1), "").Split(CChar(","))
            Dim serverName As String = value(0)
            Dim databaseName As String = ""
            If value.Length > 2 Then
                '' to allow servername with comma added
                serverName &= "," & value(1)
                databaseName = value(2)
            ElseIf value.Length > 1 Then
                databaseName = value(1)
            End If

            If serverName = "" Then Throw New Exception(frmMain.mMessages(5))
            ' A bare "srv" leaves the database empty, so it is rejected before any connection
            ' attempt.
            If databaseName = "" Then Throw New Exception(frmMain.mMessages(5))

            '' parsed connection string, ok
            '' build a new connection string
            Dim connBuilder As New System.Data.SqlClient.SqlConnectionStringBuilder(_config.ConnectionStrings.ConnectionStrings(key).ConnectionString)
            connBuilder.DataSource = serverName
            connBuilder.InitialCatalog = databaseName

            ' The stored string is only replaced when a connection with the new server and
            ' database can actually be opened.
            If TestConnection(connBuilder) Then
                '' success, update config
                _config.ConnectionStrings.ConnectionStrings(key).ConnectionString = connBuilder.ConnectionString
                Return String.Format("{0} connection string update successful", key)
            Else
                Throw New Exception(frmMain.mMessages(5))
            End If
        Else
            Throw New Exception(frmMain.mMessages(5))
        End If

    End Function

    ''' <summary>
    ''' Lists every appSettings pair and connection string, with SQL passwords masked as "*****" in
    ''' the output.
    ''' </summary>
    Private Function ReadConfigFile() As String
        Dim msg As New Text.StringBuilder("")
        If _config Is Nothing = False And _config.HasFile Then
            msg.AppendLine("**AppSetting and ConnectionString values**")
            msg.AppendLine(String.Format("Reading {0}", _config.FilePath))
            Dim i As Integer = 0


            For Each item As KeyValueConfigurationElement In _config.AppSettings.Settings
                msg.AppendLine(String.Format("{0}={1}", item.Key, item.Value))
            Next

            For Each item As ConnectionStringSettings In _config.ConnectionStrings.ConnectionStrings
                Try
                    ' Strings that SqlConnectionStringBuilder cannot parse raise ArgumentException
                    ' and are printed unmasked by the catch.
                    Dim connBuilder As New System.Data.SqlClient.SqlConnectionStringBuilder(item.ConnectionString)
                    connBuilder.Password = "*****"
                    msg.AppendLine(String.Format("{0}={1}", item.Name, connBuilder.ConnectionString))
                Catch ex As ArgumentException
                    msg.AppendLine(String.Format("{0}={1}", item.Name, item.ConnectionString))
                End Try
            Next

        End If
        Return msg.ToString
    End Function

    ''' <summary>
    ''' Stores the switch name lower-cased and the text after the first colon as its value, or an
    ''' empty value when there is no colon.
    ''' </summary>
    Private Sub SwitchProcess(ByVal afterSplitValues() As String)
        Dim switchObj As New Switch
        switchObj.SwitchCode = afterSplitValues(0).ToLower
        If afterSplitValues.Length > 1 AndAlso afterSplitValues(1) IsNot Nothing Then
            switchObj.Value = afterSplitValues(1)
        Else
            switchObj.Value = ""
        End If

        _switchColl.Add(switchObj)
    End Sub

    ''' <summary>
    ''' Maps the given directory to a virtual directory and opens its web configuration. Any
    ''' exception returns False. When the file is missing, no Return runs, so the function's default
    ''' False is returned.
    ''' </summary>
    Private Function OpenWebConfig(ByVal path As String) As Boolean
        Dim vDir As String = "/MyConfig"
        Dim physicalDir As String = path

        Dim wcfm As New WebConfigurationFileMap()

        Try
            wcfm.VirtualDirectories.Add(vDir, New VirtualDirectoryMapping(physicalDir, True))
            Dim wcf As Configuration = WebConfigurationManager.OpenMappedWebConfiguration(wcfm, vDir)
            If wcf.HasFile Then
                _config = wcf
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the given path as a machine-level executable configuration. Like OpenWebConfig, it
    ''' replaces _config only when the file exists.
    ''' </summary>
    Private Function OpenAppConfig(ByVal path As String) As Boolean
        Dim exeFM As System.Configuration.ExeConfigurationFileMap
        exeFM = New System.Configuration.ExeConfigurationFileMap()
        exeFM.ExeConfigFilename = path
        Try
            Dim config As Configuration = ConfigurationManager.OpenMappedExeConfiguration(exeFM, ConfigurationUserLevel.None)
            If config.HasFile Then
                _config = config
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the usage text, starting with the executing assembly's version number.
    ''' </summary>
    Private Function Help() As String
        Dim msg As New Text.StringBuilder
        msg.AppendLine(String.Format("TorsaNo Tool Version {0}", Assembly.GetExecutingAssembly.GetName.Version.ToString))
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

    Private Sub UnProtectSections()
        Call UnProtectSection("connectionStrings")
        Call UnProtectSection("appSettings")
    End Sub

    ''' <summary>
    ''' Used when /encrypt is given with only /cfgfile; any failure is reported as the exception
    ''' message instead of being thrown.
    ''' </summary>
    Private Function Encrypt() As String
        Try
            Call ProtectSection("connectionStrings")
            Call ProtectSection("appSettings")
            Call SaveSection("connectionStrings")
            Call SaveSection("appSettings")
            Return "Encryption Successful"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Its own flag check repeats the check RunConfig makes before calling it, so this does nothing
    ''' when /encrypt was not given.
    ''' </summary>
    Private Sub ProtectSaveSections()
        If _encryptFlag = True Then
            Call ProtectSection("connectionStrings")
            Call ProtectSection("appSettings")
            Call SaveSection("connectionStrings")
            Call SaveSection("appSettings")
        End If

    End Sub

    Private Sub SaveSections()
        Call SaveSection("connectionStrings")
        Call SaveSection("appSettings")
    End Sub

#Region "Private Function"

    Private Function CheckProtection(ByVal section As String) As Boolean
        ' Throws if the named section does not exist in _config.
        Return _config.GetSection(section).SectionInformation.IsProtected
    End Function

    Private Sub UnProtectSection(ByVal section As String)
        _config.GetSection(section).SectionInformation.UnprotectSection()
    End Sub

    Private Sub ProtectSection(ByVal section As String)
        Dim secInfo As SectionInformation

        secInfo = _config.GetSection(section).SectionInformation

        ' Uses the provider named in _protectionProvider; the section stays in memory until a
        ' SaveSection call writes it out.
        secInfo.ProtectSection(_protectionProvider)
        secInfo = Nothing
    End Sub

    Private Sub SaveSection(ByVal section As String)
        ' Save writes every section of _config, so each call saves the whole file. Full mode, since
        ' Mono's default mode drops the sections that were read but not changed.
        _config.Save(ConfigurationSaveMode.Full)
        ' Makes later ConfigurationManager reads of this section load it again.
        ConfigurationManager.RefreshSection(section)
    End Sub

    ''' <summary>
    ''' Returns True only when Open succeeds. Any exception during Open returns False, and the
    ''' connection is disposed in either case.
    ''' </summary>
    Private Function TestConnection(ByVal sqlConnBuilder As System.Data.SqlClient.SqlConnectionStringBuilder) As Boolean

        ' Only server, database, integrated security, user ID and password are copied. Other
        ' settings in the stored string play no part in the test.
        Dim testBuilder As New System.Data.SqlClient.SqlConnectionStringBuilder
        testBuilder.DataSource = sqlConnBuilder.DataSource
        testBuilder.InitialCatalog = sqlConnBuilder.InitialCatalog
        testBuilder.IntegratedSecurity = sqlConnBuilder.IntegratedSecurity
        testBuilder.UserID = sqlConnBuilder.UserID
        testBuilder.Password = sqlConnBuilder.Password
        Dim sqlConn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection(testBuilder.ConnectionString)
        Try
            sqlConn.Open()
            If sqlConn.State = ConnectionState.Open Then
                sqlConn.Close()
            End If
            Return True
        Catch ex As Exception
            Return False
        Finally
            If sqlConn IsNot Nothing Then sqlConn.Dispose()
        End Try

    End Function

#End Region

End Class

''' <summary>
''' Untyped list of Switch objects built on CollectionBase, with lookups by switch code.
''' </summary>
Public Class SwitchCollection
    Inherits System.Collections.CollectionBase

    Public Function Add(ByVal value As Switch) As Integer
        Return List.Add(value)
    End Function

    ''' <summary>
    ''' Case-sensitive exact match on the switch code.
    ''' </summary>
    Public Function Contains(ByVal switchCode As String) As Boolean
        For Each item As Switch In Me
            If item.SwitchCode = switchCode Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first Switch whose code matches exactly or whose upper-cased code equals the
    ''' argument. Passing an upper-case code therefore matches any casing, while a lower-case
    ''' argument matches only an exact code. Returns Nothing when no code matches.
    ''' </summary>
    Public Function ContainsReturnValue(ByVal switchCode As String) As Switch
        For Each item As Switch In Me
            If item.SwitchCode.ToUpper = switchCode Or item.SwitchCode = switchCode Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    Public Shared Sub main()
        Dim msc As New SwitchCollection
    End Sub

End Class

''' <summary>
''' One parsed switch: the lower-cased name before the first colon and the raw text after it.
''' </summary>
Public Class Switch
    Dim _switchCode As String
    Dim _value As String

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
