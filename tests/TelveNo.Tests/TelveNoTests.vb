Imports System.IO
Imports TelveNo.Example
Imports Xunit

Public Class TelveNoTests

    <Fact>
    Public Sub DropDownListSearch_OnAPage_EmitsSearchScriptAndMergesHandlers()
        ' The example site is found four directory levels above the test output folder, under its
        ' Debug bin.
        Dim site As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../examples/TelveNo.Example/bin/Debug"))
        Dim host As PageHost = PageHost.Start(site)
        Dim html As String = host.Request("search.aspx")

        ' Splitting on the function header and subtracting one counts its occurrences, which must
        ' be exactly one.
        Assert.Equal(1, html.Split(New String() {"function __DropDownListSearch_findOption("}, StringSplitOptions.None).Length - 1)
        Assert.Contains("function __DropDownListSearch_trim(value)", html)
        ' The page's own onkeyup handler is kept and the search call goes after it, aimed at the linked list.
        Dim input As String = "onkeyup=""count(this); __DropDownListSearch_findOption(this.value, &#39;ddlCity&#39;);"" onBlur=""JavaScript: this.value=&#39;&#39;;validate();"""
        Assert.Contains(input, html)
        ' A postback brings the handlers back from view state: they are not merged again.
        Dim viewState As String = Text.RegularExpressions.Regex.Match(html, "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value
        Assert.Contains(input, host.Request("search.aspx", "__VIEWSTATE=" & Uri.EscapeDataString(viewState)))
    End Sub

    <Fact>
    Public Sub CleanStringRegex_KeepsLettersDigitsSpacesAndBasicPunctuationOnly()
        ' '#', '$', '<', '>' and '%' are removed. Letters, digits, spaces and the other
        ' punctuation shown stay.
        Assert.Equal("abc d@e.com! ""x"", it's - 1\2?", StringManager.CleanStringRegex("a#b$c <d>@e.com! ""x"", it's - 1\2?%"))
    End Sub

    <Fact>
    Public Sub DateHandling_ValidatesDatesAndCountsHours()
        ' An empty string counts as a valid date.
        Assert.True(DateHandling.IsValidDate(""))
        Assert.True(DateHandling.IsValidDate("2024-02-29"))
        Assert.False(DateHandling.IsValidDate("2023-02-29"))
        Assert.Equal(1.5, DateHandling.libHourDiff(#1/1/2024 8:00:00 AM#, #1/1/2024 9:30:00 AM#))
        ' The result is the second time minus the first, so 1 Jan 8:00 minus 2 Jan 10:00 gives −26
        ' hours.
        Assert.Equal(-26.0, DateHandling.libHourDiff(#1/2/2024 10:00:00 AM#, #1/1/2024 8:00:00 AM#))
    End Sub

End Class
