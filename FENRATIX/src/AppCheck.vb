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
            Dim exchFactory As New Calbefen.Library.ExchangeServices.ExchangeFactory()
            exchFactory.User = config.Username
            exchFactory.Password = config.Password
            exchFactory.ExchangeFolderURI = config.EwsUrl
            exchFactory.CommunicationType = Calbefen.Library.ExchangeServices.CommType.Exchange_2007
            exchFactory.Initialize()
            canConnect = exchFactory.IsAuthenticated
        Catch ex As Exception
            canConnect = False
        End Try
        Return canConnect
    End Function
#End Region
End Class
