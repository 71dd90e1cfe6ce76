' Serves client lookups as JSON for an authenticated user. GetList loads the matching clients,
' sorts them in a SortedBindingList and cuts out one page using the paging and sort fields of the
' request. Form returns a single client record. Both register ClientConverter before writing, so
' each object is written with that converter's short key names.
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports Csla
Imports GALVATEC.Preview.Client
Imports GALVATEC.Preview.Client.List

''' <summary>
''' Summary description for Client
''' </summary>
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
<ToolboxItem(False)>
Public Class Client
  Inherits System.Web.Services.WebService

  <WebMethod(EnableSession:=True)>
  Public Sub GetList(ByVal ccode As String, ByVal name As String, ByVal relation As String,
          ByVal type As String, ByVal address As String, ByVal suburb As String,
          ByVal zip As String, ByVal state As String, ByVal country As String, ByVal contact As String)
    Dim jr As New ResponseWriter
    ' Nothing further runs for an unauthenticated caller.
    If jr.IsNotAuthenticated Then Return

    jr.RegisterConverter(New ClientConverter())

    Dim olist As ClientList = ClientList.GetList(ccode, name, type, relation, address, suburb, zip, country, contact)

    Dim sortable As New SortedBindingList(Of GALVATEC.Preview.Client.List.ClientInfo)(olist)

    ' default values.
    Dim rescount As Integer = Me.Context.Request.Item("limit")
    Dim start As Integer = Me.Context.Request.Item("start")
    Dim sortfield As String = Me.Context.Request.Item("sort")
    Dim sortdir As String = Me.Context.Request.Item("dir")

    If rescount = 0 Then
      rescount = 20
    End If
    If String.IsNullOrEmpty(sortdir) Then
      sortdir = "asc"
    End If

    Dim sortstr As Object = "ClientCode"
    Dim sortorder As ListSortDirection
    ' The sort codes mirror the short keys written by ClientConverter, except that "c" is used for
    ' the client code. Any unknown or missing code keeps the ClientCode default.
    Select Case sortfield
      Case "c"
        sortstr = "ClientCode"
      Case "n"
        sortstr = "CompanyName"
      Case "r"
        sortstr = "Relationship"
      Case "t"
        sortstr = "Category"
      Case "a"
        sortstr = "OfficeAddress"
      Case "p"
        sortstr = "Phone"
      Case "f"
        sortstr = "Fax"
    End Select

    ' The comparison is made in lower case, so "DESC" also sorts descending; any other text sorts
    ' ascending.
    If sortdir.ToLower = "desc" Then
      sortorder = ListSortDirection.Descending
    Else
      sortorder = ListSortDirection.Ascending
    End If

    sortable.ApplySort(sortstr, sortorder)
    Dim pagelist As New List(Of GALVATEC.Preview.Client.List.ClientInfo)
    ' Takes at most rescount rows from index start onward. For example, start=40 and limit=20 ask
    ' for rows 40 to 59, but a 45-row list stops at 44 and yields 5 rows.
    For i = start To start + rescount - 1
      If i >= sortable.Count Then
        Exit For
      Else
        pagelist.Add(sortable(i))
      End If
    Next
    jr("data") = pagelist

    ' The count is the full result size before paging, so the client can work out how many pages
    ' there are.
    jr("count") = olist.Count

    jr.Write()

  End Sub

  <WebMethod(EnableSession:=True)>
  Public Sub Form(ByVal clientId As String, ByVal action As String)
    Dim jr As New ResponseWriter
    If jr.IsNotAuthenticated Then Return

    jr.RegisterConverter(New ClientConverter())
    jr("success") = True
    jr("data") = ClientEntry.GetClientEntry(clientId)

    jr.Write()

  End Sub

End Class
