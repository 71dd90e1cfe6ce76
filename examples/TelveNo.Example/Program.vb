' Short example of TelveNo: ASP.NET (hosted in this process) serves a page holding a
' DropDownListSearch linked to a drop-down list; the HTML it returns, with the script the control
' emits, is printed. Then StringManager and DateHandling are run.
Imports System.IO
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports TelveNo.CustomControls

Public Class SearchPage
    Inherits Page

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        Dim form As New HtmlForm With {.ID = "form1"}
        Dim cities As New DropDownList With {.ID = "ddlCity"}
        cities.Items.Add("Berlin")
        cities.Items.Add("Lisbon")
        Dim search As New DropDownListSearch With {.ID = "txtCity", .AddAfterCustomOnBlurAction = "validate();"}
        search.Attributes("onkeyup") = "count(this);"
        form.Controls.Add(cities)
        form.Controls.Add(search)
        Controls.Add(form)
        search.DropDownListToSearch = cities
    End Sub
End Class

Public Class PageHost
    Inherits MarshalByRefObject

    Public Function Request(ByVal page As String, Optional ByVal query As String = "") As String
        Dim html As New StringWriter
        HttpRuntime.ProcessRequest(New SimpleWorkerRequest(page, query, html))
        Return html.ToString
    End Function

    ''' <summary>Starts ASP.NET on the folder of this program (its web.config maps search.aspx to SearchPage).</summary>
    Public Shared Function Start(Optional ByVal siteFolder As String = Nothing) As PageHost
        If siteFolder Is Nothing Then siteFolder = AppDomain.CurrentDomain.BaseDirectory
        Return CType(ApplicationHost.CreateApplicationHost(GetType(PageHost), "/", siteFolder), PageHost)
    End Function
End Class

Module Program

    Sub Main()
        Console.WriteLine(PageHost.Start().Request("search.aspx"))
        Console.WriteLine("CleanStringRegex(""a#b$c <d>@e.com!"") = " & StringManager.CleanStringRegex("a#b$c <d>@e.com!"))
        Console.WriteLine("IsValidDate(""2024-02-30"") = " & DateHandling.IsValidDate("2024-02-30"))
        Console.WriteLine("libHourDiff(08:00, 09:30) = " & DateHandling.libHourDiff(#8:00:00 AM#, #9:30:00 AM#))
    End Sub

End Module
