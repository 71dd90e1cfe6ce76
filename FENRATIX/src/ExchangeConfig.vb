Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' FENRATIX's Exchange settings: the EWS url, the service account and the minutes between pulls.
''' They live in the Calbefen database (zstblSetupEx, keys Setup.Exchange.*); only the database's
''' server and name live in the exe config file (the Calbefen connection string). Instance hands
''' out one shared instance, read from the database when it is first used.
''' </summary>
Public Class ExchangeConfig
    Implements ICloneable

    Private Const KeyPrefix As String = "Setup.Exchange."

    Private mEwsUrl As String = ""
    Private mUsername As String = ""
    Private mPassword As String = ""
    Private mSubscriberIdleTime As Integer = 1

    Private Shared mExchangeConfig As ExchangeConfig = Nothing

    ''' <summary>
    ''' A database that cannot be read yet (as before the first setup) leaves the settings empty;
    ''' the reason is logged.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As ExchangeConfig
        Get
            If mExchangeConfig Is Nothing Then
                mExchangeConfig = New ExchangeConfig
                Try
                    mExchangeConfig.GetConfig()
                Catch ex As Exception
                    Logger.Write(Logger.LogType.Warning, "Exchange settings not read from the database, " & ex.Message)
                End Try
            End If

            Return mExchangeConfig
        End Get
    End Property

    Public Property EwsUrl() As String
        Get
            Return mEwsUrl
        End Get
        Set(ByVal value As String)
            mEwsUrl = value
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

    ''' <summary>
    ''' Minutes between two pulls.
    ''' </summary>
    Public Property SubscriberIdleTime() As Integer
        Get
            Return mSubscriberIdleTime
        End Get
        Set(ByVal value As Integer)
            mSubscriberIdleTime = value
        End Set
    End Property

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

    ''' <summary>
    ''' Sets Data Source and Initial Catalog of the Calbefen connection string in the exe config
    ''' file; its other keywords stay.
    ''' </summary>
    Public Sub UpdateAppConfig(ByVal server As String, ByVal db As String)
        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        Dim cBldr As New SqlConnectionStringBuilder(config.ConnectionStrings.ConnectionStrings("Calbefen").ConnectionString)

        cBldr.DataSource = server
        cBldr.InitialCatalog = db
        config.ConnectionStrings.ConnectionStrings("Calbefen").ConnectionString = cBldr.ConnectionString
        config.Save()
        RefreshConnectionStrings()
    End Sub

    ''' <summary>
    ''' Makes later reads through ConfigurationManager see the file just saved. Mono's
    ''' RefreshSection leaves its cached configuration as it was, so there the cache is dropped too
    ''' and the next read opens the file again.
    ''' </summary>
    Public Shared Sub RefreshConnectionStrings()
        ConfigurationManager.RefreshSection("connectionStrings")
        Dim field As FieldInfo = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim sys As Object = If(field Is Nothing, Nothing, field.GetValue(Nothing))
        Dim cfg As FieldInfo = If(sys Is Nothing, Nothing, sys.GetType().GetField("cfg", BindingFlags.NonPublic Or BindingFlags.Instance))
        If cfg IsNot Nothing Then cfg.SetValue(sys, Nothing)
        ' Once an EWS call has loaded System.Web, its configuration system is the one in force, and it
        ' keeps the opened exe configuration in WebConfigurationManager's cache; that is emptied too.
        Dim webManager As Type = If(sys Is Nothing, Nothing, sys.GetType().Assembly.GetType("System.Web.Configuration.WebConfigurationManager"))
        Dim configurations As FieldInfo = If(webManager Is Nothing, Nothing, webManager.GetField("configurations", BindingFlags.NonPublic Or BindingFlags.Static))
        If configurations IsNot Nothing Then CType(configurations.GetValue(Nothing), Collections.IDictionary).Clear()
    End Sub

    ''' <summary>
    ''' Reads the settings from the database again. A key not stored keeps its current value.
    ''' </summary>
    Public Sub GetConfig()
        Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            cn.Open()

            Using cmd As SqlCommand = cn.CreateCommand
                cmd.CommandText = "SELECT KeyField, KeyValue FROM dbo.zstblSetupEx WHERE KeyField LIKE @prefix"
                cmd.Parameters.AddWithValue("@prefix", KeyPrefix & "%")

                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read
                        Dim value As String = If(dr.IsDBNull(1), "", dr.GetString(1))
                        Select Case dr.GetString(0).Substring(KeyPrefix.Length)
                            Case "EwsUrl"
                                mEwsUrl = value
                            Case "Username"
                                mUsername = value
                            Case "Password"
                                mPassword = value
                            Case "SubscriberIdleTime"
                                Integer.TryParse(value, mSubscriberIdleTime)
                                If mSubscriberIdleTime < 1 Then mSubscriberIdleTime = 1
                        End Select
                    End While
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes the settings to the database.
    ''' </summary>
    Public Sub Update()
        Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            cn.Open()
            SaveKey(cn, "EwsUrl", mEwsUrl)
            SaveKey(cn, "Username", mUsername)
            SaveKey(cn, "Password", mPassword)
            SaveKey(cn, "SubscriberIdleTime", mSubscriberIdleTime.ToString())
        End Using
    End Sub

    ''' <summary>
    ''' Takes the values of an edited copy (see Clone) and writes them to the database.
    ''' </summary>
    Public Sub Update(ByVal config As ExchangeConfig)
        mEwsUrl = config.EwsUrl
        mUsername = config.Username
        mPassword = config.Password
        mSubscriberIdleTime = config.SubscriberIdleTime
        Update()
    End Sub

    Private Shared Sub SaveKey(ByVal cn As SqlConnection, ByVal key As String, ByVal value As String)
        Using cmd As SqlCommand = cn.CreateCommand
            cmd.CommandText = "DELETE FROM dbo.zstblSetupEx WHERE KeyField = @key" & vbCrLf & _
                              "INSERT INTO dbo.zstblSetupEx (KeyField, KeyValue) VALUES (@key, @value)"
            cmd.Parameters.AddWithValue("@key", KeyPrefix & key)
            cmd.Parameters.AddWithValue("@value", If(value, ""))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class
