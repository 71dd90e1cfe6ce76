' Flattens one invoice list row into a dictionary with one-letter keys for JavaScriptSerializer,
' turning the date and money values into display text through CurrentApplication. Only the single
' type in SupportedTypes is handled, and Deserialize returns Nothing, so JSON is never read back.
Imports System.Collections.Generic
Imports Csla
Imports System.Web.Script.Serialization
Imports GALVATEC.Common


Public Class InvoiceConverter
    Inherits JavaScriptConverter
    Public Shared typelist As List(Of Type) = Nothing

    Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), ByVal type As System.Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object
        Return Nothing
    End Function

    Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)
        Dim Value As New Dictionary(Of String, Object)

        ' Any other object gives an empty dictionary.
        If TypeOf obj Is GALVATEC.Preview.Invoice.List.InvoiceInfo Then
            With DirectCast(obj, GALVATEC.Preview.Invoice.List.InvoiceInfo)
                ' Through FormatDate a MinValue or MaxValue invoice date arrives as an empty
                ' string; Age is sent unformatted.
                Value("d") = CurrentApplication.FormatDate(.InvoiceDate, AppDateFormat.ShortDate)
                Value("f") = .InvoiceReference
                Value("a") = CurrentApplication.FormatMoney(.InvoiceAmount)
                Value("g") = .Age
                Value("r") = CurrentApplication.FormatMoney(.Receipts)
                Value("b") = CurrentApplication.FormatMoney(.Balance)
                Value("p") = CurrentApplication.FormatMoney(.ProductivityAmount)
            End With
        End If
        Return Value
    End Function

    Public Overrides ReadOnly Property SupportedTypes As System.Collections.Generic.IEnumerable(Of System.Type)
        Get
            If typelist Is Nothing Then
                Dim list As New List(Of Type)()
                list.Add(GetType(GALVATEC.Preview.Invoice.List.InvoiceInfo))
                typelist = list
            End If
            Return typelist
        End Get
    End Property
End Class
