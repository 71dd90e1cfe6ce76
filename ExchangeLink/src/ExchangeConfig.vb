' Reads SQL Server, database, Exchange folder URL, credentials and version from the application's
' configuration into one shared ExchangeConfig, blanking any field that still holds its
' placeholder text. Callers get it through GetInstance, change it through the properties, and call
' Update to write every field back to the exe configuration file. The EwsUrl setter derives
' EwsServer and can switch on IsSSL. Update then rebuilds the folder URI from IsSSL, EwsServer and
' EwsFolder. After saving, Update drops the cached configuration, so later ConfigurationManager
' reads return the new values.
Imports System.Configuration
Imports System.Data.SqlClient

''' <summary>
''' Main catches this type before its general handler and traces only its message.
''' </summary>
Public Class ExchangeVersionException
    Inherits Exception
    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class

Public Class ExchangeConfig
    Implements ICloneable

    ''' <summary>
    ''' Set only on copies made by Clone, so the shared instance reports False.
    ''' </summary>
    Protected mIsClone As Boolean = False
    Private mHasData As Boolean
    Private mSqlServer As String
    Private mSqldb As String
    Private mUsername As String = ""
    Private mPassword As String = ""
    Private mEwsVer As String = ""
    Private mEwsUrl As String = ""
    Private mEwsFolder As String = ""
    Private mEwsServer As String
    Private mIsSSL As Boolean = False

    ''' <summary>
    ''' Built lazily on the first GetInstance call; every later call returns this same object, so
    ''' property changes made by ProcessCommandLine are what Update saves.
    ''' </summary>
    Private Shared mExchangeConfig As ExchangeConfig = Nothing
    Public Shared Function GetInstance() As ExchangeConfig
        If mExchangeConfig Is Nothing Then
            mExchangeConfig = New ExchangeConfig
        End If

        Return mExchangeConfig
    End Function

    Public Sub New()
        Dim folderPath As String
        Dim cBldr As SqlConnectionStringBuilder

        cBldr = New SqlConnectionStringBuilder(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
        ' If the data source still equals the placeholder text, mSqlServer stays Nothing, and
        ' Update writes that back as the data source.
        If Not String.Equals(cBldr.DataSource, "YOURSQLSERVER", StringComparison.OrdinalIgnoreCase) Then
            mSqlServer = cBldr.DataSource
        End If

        If Not String.Equals(cBldr.InitialCatalog, "YOURDATABASENAME", StringComparison.OrdinalIgnoreCase) Then
            mSqldb = cBldr.InitialCatalog
        End If

        cBldr = Nothing

        'ewsversion
        mEwsVer = ConfigurationManager.AppSettings("ExchangeVersion")
        ' IsSSL starts from the version setting; the EwsUrl setter below can set it to True but
        ' never back to False.
        If mEwsVer = "2007" OrElse mEwsVer = "2010" Then
            mIsSSL = True
        End If

        'ewsfolder
        Dim uriFolder As Uri
        ' Throws if the stored value is not an absolute URI, so the constructor, and thus
        ' GetInstance, fails.
        uriFolder = New Uri(ConfigurationManager.ConnectionStrings("ExchangeFolderURI").ConnectionString)

        folderPath = uriFolder.AbsolutePath
        ' AbsolutePath keeps escapes, so a path "/public/My%20Contacts" gives the folder
        ' "My%20Contacts"; Substring(8) drops the eight characters of "/public/". A path outside
        ' /public/ leaves the folder empty.
        If folderPath.StartsWith("/public/", StringComparison.OrdinalIgnoreCase) Then
            mEwsFolder = folderPath.Substring(8)
            If String.Equals(mEwsFolder, "YOURCALBEFENXCHGPUBLICFOLDERNAME", StringComparison.OrdinalIgnoreCase) Then
                mEwsFolder = ""
            End If
        End If

        'ewsurl
        EwsUrl = ConfigurationManager.ConnectionStrings("ExchangeFolderURI").ConnectionString

        'user
        mUsername = ConfigurationManager.ConnectionStrings("ExchangeUserName").ConnectionString
        'pwd
        mPassword = ConfigurationManager.ConnectionStrings("ExchangePassword").ConnectionString

        ' Placeholder credentials become empty strings, so IsFieldEmpty reports them as missing.
        If String.Equals(mUsername, "YOURADMINNAME", StringComparison.OrdinalIgnoreCase) Then
            mUsername = ""
        End If

        If String.Equals(mPassword, "YOURPASSWORD", StringComparison.OrdinalIgnoreCase) Then
            mPassword = ""
        End If
    End Sub

    Public ReadOnly Property IsClone() As Boolean
        Get
            Return mIsClone
        End Get
    End Property

    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' MemberwiseClone copies every field; the fields are strings and Booleans, so changing a
        ' property on the copy leaves the original unchanged.
        Dim cfgCopy As ExchangeConfig = DirectCast(Me.MemberwiseClone(), ExchangeConfig)
        cfgCopy.mIsClone = True
        Return cfgCopy
    End Function

    Public Property HasData() As Boolean
        Get
            Return mHasData
        End Get
        Set(ByVal value As Boolean)
            mHasData = value
        End Set
    End Property

    Public Property SqlServer() As String
        Get
            Return mSqlServer
        End Get
        Set(ByVal value As String)
            mSqlServer = value
        End Set
    End Property

    Public Property SqlDb() As String
        Get
            Return mSqldb
        End Get
        Set(ByVal value As String)
            mSqldb = value
        End Set
    End Property

    Public Property Username() As String
        Get
            Return mUsername
        End Get
        Set(ByVal value As String)
            mUsername = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return mPassword
        End Get
        Set(ByVal value As String)
            mPassword = value
        End Set
    End Property

    Public Property EwsVer() As String
        Get
            Return mEwsVer
        End Get
        Set(ByVal value As String)
            mEwsVer = value
        End Set
    End Property

    ''' <summary>
    ''' Setting EwsUrl is the only path that fills EwsServer from a URL; the constructor sets it
    ''' this way too.
    ''' </summary>
    Public Property EwsUrl() As String
        Get
            Return mEwsUrl
        End Get
        Set(ByVal value As String)
            mEwsUrl = value

            ' Any value beginning with "https" turns IsSSL on; an "http" URL leaves IsSSL as it
            ' was.
            If mEwsUrl.StartsWith("https", StringComparison.OrdinalIgnoreCase) Then
                mIsSSL = True
            End If

            ' mEwsUrl is already assigned before this line, so a URL that Uri rejects is stored
            ' while the exception leaves EwsServer unchanged.
            Dim uri As New Uri(mEwsUrl)

            ' Authority holds the host plus any non-default port, e.g. "host:8443", and Update
            ' writes it back unchanged.
            mEwsServer = uri.Authority

            If String.Equals(mEwsServer, "YOUREXCHANGESERVERSITE", StringComparison.OrdinalIgnoreCase) Then
                mEwsServer = ""
            End If
        End Set
    End Property

    Public Property EwsFolder() As String
        Get
            Return mEwsFolder
        End Get
        Set(ByVal value As String)
            mEwsFolder = value
        End Set
    End Property

    Public Property EwsServer() As String
        Get
            Return mEwsServer
        End Get
        Set(ByVal value As String)
            mEwsServer = value
        End Set
    End Property

    Public Property IsSSL() As Boolean
        Get
            Return mIsSSL
        End Get
        Set(ByVal value As Boolean)
            mIsSSL = value
        End Set
    End Property

    Public Sub Update()
        Dim config As Configuration
        Dim ewsFolderUrl As String

        config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)

        ' Starting from the stored LatiWeb string keeps its other keys, such as credentials, and
        ' changes only the server and database.
        Dim cBldr As New SqlConnectionStringBuilder(config.ConnectionStrings.ConnectionStrings("LatiWeb").ConnectionString)

        cBldr.DataSource = mSqlServer
        cBldr.InitialCatalog = mSqldb

        If mIsSSL Then
            ewsFolderUrl = "https://"
        Else
            ewsFolderUrl = "http://"
        End If

        ' The folder URI is rebuilt from the scheme, EwsServer (host and port), "/public/" and
        ' EwsFolder, so any path in EwsUrl is not stored.
        ewsFolderUrl = ewsFolderUrl + mEwsServer + "/public/" + mEwsFolder

        config.ConnectionStrings.ConnectionStrings("LatiWeb").ConnectionString = cBldr.ConnectionString
        config.ConnectionStrings.ConnectionStrings("ExchangeFolderURI").ConnectionString = ewsFolderUrl
        config.ConnectionStrings.ConnectionStrings("ExchangeUserName").ConnectionString = mUsername
        config.ConnectionStrings.ConnectionStrings("ExchangePassword").ConnectionString = mPassword

        ' The version is written exactly as held, so Main's CInt on it fails on the next run if it
        ' is not numeric.
        config.AppSettings.Settings("ExchangeVersion").Value = mEwsVer

        config.Save()
        ' Without these refreshes, ConfigurationManager keeps serving the values it cached before
        ' Save. Mono's RefreshSection leaves its cached configuration (field cfg) as it was, so
        ' there the cache is dropped too and the next read opens the file again.
        ConfigurationManager.RefreshSection("connectionStrings")
        ConfigurationManager.RefreshSection("appSettings")
        Dim configSystem As Object = GetType(ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)?.GetValue(Nothing)
        If configSystem IsNot Nothing Then configSystem.GetType().GetField("cfg", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.SetValue(configSystem, Nothing)
        ' Once an EWS call has loaded System.Web, its configuration system is the one in force, and it
        ' keeps the opened exe configuration in WebConfigurationManager's cache; that is emptied too.
        Dim webManager As Type = configSystem?.GetType().Assembly.GetType("System.Web.Configuration.WebConfigurationManager")
        CType(webManager?.GetField("configurations", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)?.GetValue(Nothing), Collections.IDictionary)?.Clear()
    End Sub

    ''' <summary>
    ''' True for Nothing as well as for "", the value the constructor gives placeholder fields.
    ''' </summary>
    Public Shared Function IsFieldEmpty(ByVal strValue As String) As Boolean
        Return String.IsNullOrEmpty(strValue)
    End Function

End Class
