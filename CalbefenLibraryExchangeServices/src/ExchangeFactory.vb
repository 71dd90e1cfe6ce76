Imports System.Net
Imports Calbefen.Library.ExchangeServices.Exchange2007WebServices

''' <summary>
''' How the library talks to the Exchange server: WebDAV on the folder URL for Exchange 2003,
''' Exchange Web Services for 2007.
''' </summary>
Public Enum CommType
    Exchange_2003
    Exchange_2007
End Enum

''' <summary>
''' Checks that User and Password log on to the Exchange server of ExchangeFolderURI, a public
''' folder URL such as https://mail.example.org/public/Contacts. Exchange_2003 reads the folder
''' by WebDAV; Exchange_2007 reads the public folders root through the EWS endpoint of the same
''' host (/EWS/Exchange.asmx). A user "DOMAIN\name" logs on to that domain.
''' </summary>
Public Class ExchangeFactory
    Private mUser As String
    Private mPassword As String
    Private mExchangeFolderURI As String
    Private mCommunicationType As CommType = CommType.Exchange_2007
    Private mIsAuthenticated As Boolean

    Public Property User() As String
        Get
            Return mUser
        End Get
        Set(ByVal value As String)
            mUser = value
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

    Public Property ExchangeFolderURI() As String
        Get
            Return mExchangeFolderURI
        End Get
        Set(ByVal value As String)
            mExchangeFolderURI = value
        End Set
    End Property

    Public Property CommunicationType() As CommType
        Get
            Return mCommunicationType
        End Get
        Set(ByVal value As CommType)
            mCommunicationType = value
        End Set
    End Property

    ''' <summary>
    ''' True when the last Initialize was answered by the server; False when it refused the logon
    ''' or could not be reached.
    ''' </summary>
    Public ReadOnly Property IsAuthenticated() As Boolean
        Get
            Return mIsAuthenticated
        End Get
    End Property

    Public Sub Initialize()
        mIsAuthenticated = False
        Dim folder As New Uri(mExchangeFolderURI)
        Try
            If mCommunicationType = CommType.Exchange_2003 Then
                Dim store As New WebDav.ExchangeStoreRequest(mUser, mPassword)
                store.PropFind(folder.AbsoluteUri, "<?xml version=""1.0""?><a:propfind xmlns:a=""DAV:""><a:prop><a:displayname/></a:prop></a:propfind>", "0")
            Else
                Dim domain As String = ""
                Dim name As String = mUser
                Dim sep As Integer = name.IndexOf("\"c)
                If sep >= 0 Then
                    domain = name.Substring(0, sep)
                    name = name.Substring(sep + 1)
                End If
                Dim binding As New ExchangeServiceBinding
                binding.Url = New UriBuilder(folder.Scheme, folder.Host, folder.Port, "/EWS/Exchange.asmx").Uri.AbsoluteUri
                binding.Credentials = New NetworkCredential(name, mPassword, domain)
                binding.RequestServerVersionValue = New RequestServerVersion

                Dim root As New DistinguishedFolderIdType
                root.Id = DistinguishedFolderIdNameType.publicfoldersroot
                Dim req As New GetFolderType
                req.FolderShape = New FolderResponseShapeType
                req.FolderShape.BaseShape = DefaultShapeNamesType.IdOnly
                req.FolderIds = New BaseFolderIdType() {root}
                EWS.ExchangeFactory.CheckResponse(binding.GetFolder(req))
            End If
            mIsAuthenticated = True
        Catch ex As WebException
            mIsAuthenticated = False
        End Try
    End Sub
End Class
