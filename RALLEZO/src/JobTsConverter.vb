' Turns each JobTsInfo timesheet row into a dictionary under short keys for JavaScriptSerializer,
' with the date, quantity, rates and money already formatted as text on the server.
Imports System.Web.Script.Serialization
Imports GALVATEC
''' <summary>
''' Serialize-only converter for a job's timesheet rows, under short keys the browser expects.
''' </summary>
Public Class JobTsConverter
    Inherits JavaScriptConverter
    Public Overrides ReadOnly Property SupportedTypes As System.Collections.Generic.IEnumerable(Of System.Type)
        Get
            ' The list is built on the first read and then shared by all instances through the
            ' Shared field, so the serializer hands this converter only JobTsInfo rows.
            If typelist Is Nothing Then
                Dim list As New List(Of Type)
                list.Add(GetType(Preview.Job.List.JobTsInfo))
                typelist = list
            End If
            Return typelist
        End Get
    End Property
    Public Shared typelist As List(Of Type) = Nothing
    Public Overrides Function Deserialize(ByVal dictionary As System.Collections.Generic.IDictionary(Of String, Object), ByVal type As System.Type, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As Object
        Return Nothing
    End Function
    Public Overrides Function Serialize(ByVal obj As Object, ByVal serializer As System.Web.Script.Serialization.JavaScriptSerializer) As System.Collections.Generic.IDictionary(Of String, Object)
        Dim Ret As New Dictionary(Of String, Object)
        Dim ii As Preview.Job.List.JobTsInfo = CType(obj, Preview.Job.List.JobTsInfo)
        Ret("i") = ii.JobNumber
        Ret("e") = ii.EmpCode
        ' The date is written in the MediumDate2 format, as "5 Mar 2024".
        Ret("d") = CurrentApplication.FormatDate(ii.TDate, AppDateFormat.MediumDate2)
        Ret("w") = ii.WorkTypeCode
        Ret("tc") = ii.TaskCode
        ' The quantity always has two decimals and no group separator, so 7.5 becomes "7.50".
        Ret("q") = String.Format("{0:##0.00}", ii.Quantity)
        Ret("u") = ii.Unit
        ' Rates get group separators as well, so 1234.5 becomes "1,234.50".
        Ret("cr") = String.Format("{0:###,##0.00}", ii.CostRate)
        Ret("c") = CurrentApplication.FormatMoney(ii.Cost)
        Ret("cgr") = String.Format("{0:###,##0.00}", ii.ChargeRate)
        Ret("cg") = CurrentApplication.FormatMoney(ii.Charge)
        Ret("in") = ii.IsInvoiced
        Ret("cb") = ii.CBCode
        Ret("wd") = ii.WorkDesc
        Return Ret
    End Function
End Class
