' Serves contact lists and single contact records as session-enabled web service calls, each of
' which stops early when the ResponseWriter reports no authentication. GetList fetches contacts by
' six filters, sorts them by request fields, copies one page and writes it with the unpaged total.
' Form writes one entry looked up by numeric id.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel

<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class Contact
  Inherits System.Web.Services.WebService

  <WebMethod(EnableSession:=True)> _
  Public Sub GetList(ByVal gname As String, ByVal sname As String,
                     ByVal fname As String, ByVal tcontact As String,
                     ByVal email As String, ByVal clientId As String)
    Dim writer As ResponseWriter = New ResponseWriter
    If writer.IsNotAuthenticated Then Exit Sub

    writer.RegisterConverter(New ContactConverter)

    Dim list As GALVATEC.Preview.Contact.List.ContactList = GALVATEC.Preview.Contact.List.ContactList.GetList(gname, sname, email, clientId, fname, tcontact)
    Dim sl As Csla.SortedBindingList(Of GALVATEC.Preview.Contact.List.ContactInfo) = New Csla.SortedBindingList(Of GALVATEC.Preview.Contact.List.ContactInfo)(list)

    ' Request values are strings. A missing one converts to 0, so start defaults to the first row,
    ' while non-numeric text throws on conversion.
    Dim limit As Integer = Context.Request("limit")
    Dim start As Integer = Context.Request("start")
    Dim sort As String = Context.Request("sort")
    Dim dir As String = Context.Request("dir")

    If limit = 0 Then limit = 20

    If String.IsNullOrEmpty(dir) Then
      dir = "asc"
    End If

    Dim propertyName As Object = "Surname"
    Dim sortOrder As ListSortDirection

    ' An unrecognised or missing sort code keeps Surname, which "i" and "s" also select.
    Select Case sort
      Case "i"
        propertyName = "Surname"
      Case "n"
        propertyName = "Salutation"
      Case "g"
        propertyName = "GivenName"
      Case "s"
        propertyName = "Surname"
      Case "c"
        propertyName = "Comments"
      Case "p"
        propertyName = "Phone"
      Case "e"
        propertyName = "Email"
    End Select

    sortOrder = ListSortDirection.Ascending

    ' Any dir other than "desc", compared case-insensitively, sorts ascending.
    If dir.ToLower = "desc" Then
      sortOrder = ListSortDirection.Descending

    Else
      sortOrder = ListSortDirection.Ascending

    End If

    sl.ApplySort(propertyName, sortOrder)

    Dim l As List(Of GALVATEC.Preview.Contact.List.ContactInfo) = New List(Of GALVATEC.Preview.Contact.List.ContactInfo)

    ' Example: start 40 and limit 20 visit rows 40 to 59. With 45 sorted rows, the bounds check
    ' ends the loop after row 44, giving 5 contacts.
    For y = start To (start + limit) - 1
      If y >= sl.Count Then Exit For
      l.Add(sl(y))
    Next

    writer("data") = l
    ' The total counts the whole fetched list rather than the page, so the client can size its
    ' pager.
    writer("count") = list.Count
    writer.Write()
  End Sub

  <WebMethod(EnableSession:=True)> _
  Public Sub Form(contactId As String, action As String)
    Dim writer As ResponseWriter = Nothing
    writer = New ResponseWriter

    If writer.IsNotAuthenticated Then Exit Sub

    writer.RegisterConverter(New ContactConverter)

    writer("success") = True

    ' CInt throws when contactId is not numeric.
    writer("data") = GALVATEC.Preview.Contact.ContactEntry.GetContactEntry(CInt(contactId))
    writer.Write()

  End Sub
End Class
