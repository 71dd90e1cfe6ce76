Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Namespace WebDav
    ''' <summary>
    ''' Sends the WebDAV requests of the Exchange 2003 store: PROPFIND to read properties (Depth 0
    ''' for one item, 1 for a folder's items), PROPPATCH to create or update an item from its
    ''' property list, DELETE to remove an item. A reply outside 2xx throws the WebException of
    ''' HttpWebRequest; 401 means the user or password was refused.
    ''' </summary>
    Public Class ExchangeStoreRequest
        Private mCredentials As ICredentials

        Public Sub New(ByVal user As String, ByVal password As String)
            ' "DOMAIN\user" logs on to the domain, a plain name without one.
            Dim domain As String = ""
            Dim sep As Integer = user.IndexOf("\"c)
            If sep >= 0 Then
                domain = user.Substring(0, sep)
                user = user.Substring(sep + 1)
            End If
            mCredentials = New NetworkCredential(user, password, domain)
        End Sub

        Public Function PropFind(ByVal url As String, ByVal body As String, ByVal depth As String) As ExchangeStoreResponse
            Return Send("PROPFIND", url, body, depth)
        End Function

        Public Function PropPatch(ByVal url As String, ByVal body As String) As ExchangeStoreResponse
            Return Send("PROPPATCH", url, body, Nothing)
        End Function

        Public Function Delete(ByVal url As String) As ExchangeStoreResponse
            Return Send("DELETE", url, Nothing, Nothing)
        End Function

        ''' <summary>
        ''' The URL of an item in a folder: the folder URL, one "/", then the item's FileName.
        ''' </summary>
        Public Shared Function ItemUrl(ByVal folderUrl As String, ByVal item As IWebDavItem) As String
            Return folderUrl.TrimEnd("/"c) & "/" & Uri.EscapeDataString(item.FileName)
        End Function

        Private Function Send(ByVal method As String, ByVal url As String, ByVal body As String, ByVal depth As String) As ExchangeStoreResponse
            Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            req.Method = method
            req.Credentials = mCredentials
            req.KeepAlive = False
            If depth IsNot Nothing Then req.Headers.Add("Depth", depth)
            If body IsNot Nothing Then
                Dim data As Byte() = Encoding.UTF8.GetBytes(body)
                req.ContentType = "text/xml"
                req.ContentLength = data.Length
                Using s As Stream = req.GetRequestStream()
                    s.Write(data, 0, data.Length)
                End Using
            End If

            Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Dim doc As XmlDocument = Nothing
                Using r As New StreamReader(resp.GetResponseStream())
                    Dim text As String = r.ReadToEnd()
                    If text.Trim().Length > 0 Then
                        doc = New XmlDocument
                        doc.LoadXml(text)
                    End If
                End Using
                Return New ExchangeStoreResponse(CInt(resp.StatusCode), doc)
            End Using
        End Function
    End Class
End Namespace
