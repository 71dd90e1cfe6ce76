' Serves paged invoice lists for one client code and a small form payload, as session-enabled
' calls that end early without authentication. GetList follows the same fetch, sort, slice and
' write steps as the contact service, with invoice-specific sort codes. Form echoes the client id
' back without any lookup.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel

<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class Invoice
  Inherits System.Web.Services.WebService

  <WebMethod(EnableSession:=True)> _
  Public Sub GetList(ccode As String)
    Dim writer As ResponseWriter = Nothing

    writer = New ResponseWriter

    If writer.IsNotAuthenticated Then
      Exit Sub
    End If

    writer.RegisterConverter(New InvoiceConverter)

    Dim list As GALVATEC.Preview.Invoice.List.InvoiceList = GALVATEC.Preview.Invoice.List.InvoiceList.GetList(ccode)
    Dim sl As Csla.SortedBindingList(Of GALVATEC.Preview.Invoice.List.InvoiceInfo) = New Csla.SortedBindingList(Of GALVATEC.Preview.Invoice.List.InvoiceInfo)(list)

    Dim limit As Integer = Context.Request("limit")
    Dim start As Integer = Context.Request("start")
    Dim sort As String = Context.Request("sort")
    Dim dir As String = Context.Request("dir")

    ' A missing limit or start converts to 0, and a limit of 0 then becomes the default page size
    ' of 20.
    If limit = 0 Then limit = 20

    If String.IsNullOrEmpty(dir) Then
      dir = "asc"
    End If

    Dim propertyName As Object = "InvoiceDate"
    Dim sortOrder As ListSortDirection

    ' Codes are single letters. An unknown or absent code leaves the sort on InvoiceDate, the same
    ' as "d".
    Select Case sort
      Case "d"
        propertyName = "InvoiceDate"
      Case "f"
        propertyName = "InvoiceReference"
      Case "a"
        propertyName = "InvoiceAmount"
      Case "g"
        propertyName = "Age"
      Case "r"
        propertyName = "Receipts"
      Case "b"
        propertyName = "Balance"
      Case "p"
        propertyName = "ProductivityAmount"
    End Select

    sortOrder = ListSortDirection.Ascending

    If dir.ToLower = "desc" Then
      sortOrder = ListSortDirection.Descending

    Else
      sortOrder = ListSortDirection.Ascending

    End If

    sl.ApplySort(propertyName, sortOrder)

    Dim l As List(Of GALVATEC.Preview.Invoice.List.InvoiceInfo) = New List(Of GALVATEC.Preview.Invoice.List.InvoiceInfo)

    ' Example: start 0 and limit 20 with 7 invoices add rows 0 to 6, and the loop exits at y = 7.
    For y = start To (start + limit) - 1
      If y >= sl.Count Then Exit For
      l.Add(sl(y))
    Next

    writer("data") = l
    ' count reports every invoice for ccode, not just the page.
    writer("count") = list.Count
    writer.Write()
  End Sub

  <WebMethod(EnableSession:=True)> _
  Public Sub Form(clientId As String, action As String)
    Dim writer As ResponseWriter = Nothing
    writer = New ResponseWriter

    If writer.IsNotAuthenticated Then Exit Sub

    writer.RegisterConverter(New InvoiceConverter)

    writer("success") = True

    Dim table As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

    ' Form returns the clientId under the key "dcode" in a plain dictionary, with no invoice data
    ' fetched.
    table("dcode") = clientId

    writer("data") = table
    writer.Write()
  End Sub
End Class
