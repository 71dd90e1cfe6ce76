' Checks the two external dependencies the application is configured for and returns True or False
' instead of raising. The first is the SQL Server database named by the LatiWeb connection string,
' and the second is the Exchange server reached through the Calbefen ExchangeFactory. Each check
' is a shared function and keeps no state between calls.
Imports System.Configuration
Imports System.Data.SqlClient

Public NotInheritable Class AppCheck
#Region "Database Connections"
    Public Shared Function CanConnectLatiSQ() As Boolean
        Dim canConnect As Boolean = True
        Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
            Try
                ' Any exception from opening the connection, such as a bad server name or login,
                ' is reported as False.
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
    Public Shared Function CanConnectEws() As Boolean
        Dim canConnect As Boolean = False
        Try
            ' A non-numeric ExchangeVersion setting throws here, and the Catch turns it into
            ' False.
            Dim ver As Integer = ConfigurationManager.AppSettings("ExchangeVersion")

            Dim exchFactory As New Calbefen.Library.ExchangeServices.ExchangeFactory()
            exchFactory.User = ConfigurationManager.ConnectionStrings("ExchangeUserName").ConnectionString
            exchFactory.Password = ConfigurationManager.ConnectionStrings("ExchangePassword").ConnectionString
            exchFactory.ExchangeFolderURI = ConfigurationManager.ConnectionStrings("ExchangeFolderURI").ConnectionString

            ' Version 2003 or below selects the 2003 communication type, and anything above it,
            ' such as 2010, selects the 2007 one.
            If ver <= 2003 Then
                exchFactory.CommunicationType = Calbefen.Library.ExchangeServices.CommType.Exchange_2003
            ElseIf ver > 2003 Then
                exchFactory.CommunicationType = Calbefen.Library.ExchangeServices.CommType.Exchange_2007
            End If
            exchFactory.Initialize()
            canConnect = exchFactory.IsAuthenticated
        Catch ex As Exception
            canConnect = False
        End Try
        Return canConnect
    End Function
#End Region
End Class
