' Stands in for Exchange 2003's WebDAV access to public folders: PROPFIND, PROPPATCH and DELETE under /public/,
' on the same folders and items the store holds for EWS.
Imports System.Xml.Linq

Public Module WebDav
    Private ReadOnly D As XNamespace = "DAV:"
    Private ReadOnly C As XNamespace = "urn:schemas:contacts:"
    Private ReadOnly Mapi As XNamespace = "http://schemas.microsoft.com/mapi/"

    ''' <summary>Handles one request on a path under /public/; returns the XML answer or Nothing.</summary>
    Public Function Handle(method As String, path As String, depth As String, body As String, baseUrl As String, ByRef status As Integer) As String
        Dim segs = path.Trim("/"c).Split("/"c).Skip(1).Select(AddressOf Uri.UnescapeDataString).Where(Function(s) s <> "").ToArray()
        Dim folder = Store.Doc.Root.Element(T + "PublicFolders"), item As XElement = Nothing, leaf As String = Nothing
        For n = 0 To segs.Length - 1
            Dim s = segs(n)
            Dim sub_ = folder.Elements(T + "Folder").FirstOrDefault(Function(f) String.Equals(CStr(f.@DisplayName), s, StringComparison.OrdinalIgnoreCase))
            If sub_ IsNot Nothing Then folder = sub_ : Continue For
            If n < segs.Length - 1 Then status = 409 : Return Nothing
            leaf = s
            item = Store.Items(folder).FirstOrDefault(Function(i) String.Equals(Href(i), s, StringComparison.OrdinalIgnoreCase))
        Next
        Dim target = If(leaf Is Nothing, folder, item)
        Select Case method
            Case "PROPFIND"
                If target Is Nothing Then status = 404 : Return Nothing
                Dim req = If(String.IsNullOrWhiteSpace(body), Nothing, XDocument.Parse(body).Root)
                Dim names = req?.Element(D + "prop")?.Elements().Select(Function(e) e.Name).ToList()
                Dim list As New List(Of XElement) From {target}
                If target Is folder AndAlso depth <> "0" Then list.AddRange(folder.Elements(T + "Folder")) : list.AddRange(Store.Items(folder))
                status = 207
                Return MultiStatus(list.Select(Function(x) Response(x, baseUrl, names, req?.Element(D + "propname") IsNot Nothing)))
            Case "PROPPATCH"
                If leaf IsNot Nothing AndAlso item Is Nothing Then
                    Dim cls = CStr(XDocument.Parse(body).Root.Descendants(D + "contentclass").FirstOrDefault())
                    item = New XElement(T + If(cls = "urn:content-classes:person", "Contact", If(cls = "urn:content-classes:message", "Message", "Item")),
                        New XAttribute("Href", leaf), New XAttribute("Id", Store.NewId()))
                    folder.Add(item)
                    target = item
                End If
                Dim touched As New List(Of XElement)
                For Each op In XDocument.Parse(body).Root.Elements()
                    For Each p In op.Elements(D + "prop").Elements()
                        target.Elements(p.Name).Remove()
                        If op.Name = D + "set" Then target.Add(New XElement(p))
                        touched.Add(New XElement(p.Name))
                    Next
                Next
                If item IsNot Nothing Then Store.Stamp(item) Else folder.SetAttributeValue("ChangeKey", Store.NewId())
                Store.Save()
                status = 207
                Return MultiStatus({New XElement(D + "response", New XElement(D + "href", Url(target, baseUrl)), PropStat(touched, "200 OK"))})
            Case "DELETE"
                If target Is Nothing OrElse target.Name = T + "PublicFolders" Then status = 404 : Return Nothing
                target.Remove()
                Store.Save()
                status = 204
            ' Any method other than PROPFIND, PROPPATCH or DELETE gets 405 in this stub, while
            ' Exchange 2003's WebDAV also serves methods such as GET, SEARCH, MKCOL, MOVE and
            ' COPY.
            Case Else
                status = 405
        End Select
        Return Nothing
    End Function

    ''' <summary>An item's name in its folder's URL: the one WebDAV gave it, else one made from its id.</summary>
    Private Function Href(i As XElement) As String
        Return If(CStr(i.@Href), CStr(i.@Id).Replace("/"c, "_"c).Replace("+"c, "-"c) & ".EML")
    End Function

    Private Function Url(x As XElement, baseUrl As String) As String
        Dim f = If(Store.IsFolder(x), x, x.Parent)
        Dim names = f.AncestorsAndSelf(T + "Folder").Reverse().Select(Function(a) Uri.EscapeDataString(CStr(a.@DisplayName)))
        Dim u = baseUrl & "/public/" & String.Join("/", names) & If(names.Any(), "/", "")
        Return If(x Is f, u, u & Uri.EscapeDataString(Href(x)))
    End Function

    ''' <summary>The properties a folder or item holds: those set on it and those the store gives.</summary>
    Private Function Held(x As XElement, baseUrl As String) As List(Of XElement)
        Dim props = x.Elements().Where(Function(e) e.Name.Namespace <> T).Select(Function(e) New XElement(e)).ToList()
        Dim give = Sub(n As XName, v As Object)
                       If v IsNot Nothing AndAlso Not props.Any(Function(p) p.Name = n) Then props.Add(New XElement(n, v))
                   End Sub
        Dim isFolder = Store.IsFolder(x)
        give(D + "href", Url(x, baseUrl))
        give(D + "displayname", If(isFolder, CStr(x.@DisplayName), Href(x)))
        give(D + "iscollection", If(isFolder, 1, 0))
        give(D + "getlastmodified", CStr(x.Element(T + "LastModifiedTime")))
        give(D + "contentclass", If(isFolder, If(CStr(x.@FolderClass) = "IPF.Contact", "urn:content-classes:contactfolder", "urn:content-classes:folder"),
            If(x.Name = T + "Contact", "urn:content-classes:person", If(x.Name = T + "Message", "urn:content-classes:message", "urn:content-classes:item"))))
        For n = 1 To 3
            Dim addr = CStr(x.Element(Mapi + ("email" & n & "emailaddress")))
            If addr IsNot Nothing Then give(C + ("email" & n), """" & CStr(x.Element(Mapi + ("email" & n & "originaldisplayname"))) & """ <" & addr & ">")
        Next
        Return props
    End Function

    Private Function Response(x As XElement, baseUrl As String, names As List(Of XName), namesOnly As Boolean) As XElement
        Dim have = Held(x, baseUrl)
        Dim r As New XElement(D + "response", New XElement(D + "href", Url(x, baseUrl)))
        If names Is Nothing Then
            r.Add(PropStat(have.Select(Function(p) If(namesOnly, New XElement(p.Name), p)), "200 OK"))
        Else
            Dim found = have.Where(Function(p) names.Contains(p.Name)).ToList()
            If found.Any() Then r.Add(PropStat(found, "200 OK"))
            Dim missing = names.Where(Function(n) Not found.Any(Function(p) p.Name = n)).ToList()
            If missing.Any() Then r.Add(PropStat(missing.Select(Function(n) New XElement(n)), "404 Resource Not Found"))
        End If
        Return r
    End Function

    Private Function PropStat(props As IEnumerable(Of XElement), status As String) As XElement
        Return New XElement(D + "propstat", New XElement(D + "status", "HTTP/1.1 " & status), New XElement(D + "prop", props))
    End Function

    Private Function MultiStatus(responses As IEnumerable(Of XElement)) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & New XElement(D + "multistatus", New XAttribute(XNamespace.Xmlns + "a", D.NamespaceName),
            New XAttribute(XNamespace.Xmlns + "c", C.NamespaceName), New XAttribute(XNamespace.Xmlns + "mapi", Mapi.NamespaceName),
            New XAttribute(XNamespace.Xmlns + "e", "http://schemas.microsoft.com/exchange/"), responses).ToString(SaveOptions.DisableFormatting)
    End Function
End Module
