Imports System.Configuration
Imports System.Data.SqlClient

''' <summary>
''' FENRATIX's connection checks: its Calbefen database and the EWS settings it is given.
''' </summary>
Public NotInheritable Class AppCheck
#Region "Database Connections"
    Public Shared Function CanConnectLatiSQ() As Boolean
        Dim canConnect As Boolean = True
        Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
            Try
                cn.Open()
            Catch ex As Exception
                canConnect = False
            Finally
                cn.Close()
            End Try
        End Using
        Return canConnect
    End Function
#End Region
#Region "Exchange Server Connections"
    ''' <summary>
    ''' True when the service account logs on to EWS at the host of the EWS url.
    ''' </summary>
    Public Shared Function CanConnectEws(ByVal config As ExchangeConfig) As Boolean
        Dim canConnect As Boolean = False
        Try
            Dim factory As New Calbefen.Library.ExchangeServices.ExchangeFactory()
            factory.User = config.Username
            factory.Password = config.Password
            factory.ExchangeFolderURI = config.EwsUrl
            factory.CommunicationType = Calbefen.Library.ExchangeServices.CommType.Exchange_2007
            factory.Initialize()
            canConnect = factory.IsAuthenticated
        Catch ex As Exception
            canConnect = False
        End Try
        Return canConnect
    End Function
#End Region
End Class
