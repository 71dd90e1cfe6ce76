Imports System.Globalization
Imports System.Threading
Imports GALVATEC.Application
Imports Xunit

''' <summary>The time, date and legacy helpers that GALVATEC's jobs rest on (no database).</summary>
Public Class ApplicationTests

    Public Sub New()
        ' Fixes the culture, so "7:45 PM" and the date strings the asserts expect do not depend on
        ' the machine.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    End Sub

    <Theory>
    <InlineData("7:45 pm", "7:45 PM")>
    <InlineData("7;45p", "7:45 PM")>
    <InlineData("7:45p.m.", "7:45 PM")>
    <InlineData("24:00", "12:00 AM")>
    <InlineData("", "")>
    <InlineData("later", "")>
    Public Sub ParseTimeAndSpecTimeGiveShortTime(ByVal text As String, ByVal expected As String)
        ' Both parsers must agree on every input: "24:00" wraps to 12:00 AM, and empty or
        ' unparsable text gives "".
        Assert.Equal(expected, DateTimeRule.ParseTime(text))
        Assert.Equal(expected, SpecDateTime.SpecTime(text))
    End Sub

    <Fact>
    Public Sub InvoiceAgeCountsDaysAndBucketsThemByThirty()
        ' Counts the days from the date to today: ten days ago gives 10.
        Assert.Equal(10, Legacy.IntInvoiceAge(Date.Today.AddDays(-10)))
        ' A zero balance gives Paid whatever the age; otherwise the buckets run 10 → Current, 45 →
        ' 30 Days, 75 → 60 Days, 100 → 90 Days and 130 → Over 90 Days.
        Assert.Equal("Paid", Legacy.StrInvoiceAge(Date.Today.AddDays(-200), 0D))
        Assert.Equal("Current", Legacy.StrInvoiceAge(Date.Today.AddDays(-10), 50D))
        Assert.Equal("30 Days", Legacy.StrInvoiceAge(Date.Today.AddDays(-45), 50D))
        Assert.Equal("60 Days", Legacy.StrInvoiceAge(Date.Today.AddDays(-75), 50D))
        Assert.Equal("90 Days", Legacy.StrInvoiceAge(Date.Today.AddDays(-100), 50D))
        Assert.Equal("Over 90 Days", Legacy.StrInvoiceAge(Date.Today.AddDays(-130), 50D))
    End Sub

    <Fact>
    Public Sub UnitsAndWildcards()
        ' " HRS " becomes "hr", while an unrecognised unit comes back untouched, spaces included.
        Assert.Equal("hr", Legacy.FormatUnit(" HRS "))
        Assert.Equal(" Box ", Legacy.FormatUnit(" Box "))
        ' Nothing becomes the bare wildcard, and other text is kept; AddWildCard appends it, so ""
        ' also gives the bare wildcard.
        Assert.Equal("%", Legacy.ReplaceWildcard(Nothing, "%"))
        Assert.Equal("ab", Legacy.ReplaceWildcard("ab", "%"))
        Assert.Equal("Smi%", Legacy.AddWildCard("Smi", "%"))
        Assert.Equal("%", Legacy.AddWildCard("", "%"))
    End Sub

    <Theory>
    <InlineData(15)>
    <InlineData(19)>
    Public Sub WeekRunsMondayToSundayAndHoldsTheGivenDay(ByVal day As Integer)
        ' 13 May 2024 is a Monday: a Wednesday (15) and the Sunday itself (19) both map to 13–19
        ' May. Week and month starts keep the time of day, while month ends fall at midnight. The
        ' December case checks the last month of the year.
        Dim given As New Date(2024, 5, day, 10, 30, 0)
        Dim w As New Week(given)
        Assert.Equal(New Date(2024, 5, 13, 10, 30, 0), w.GetFirstDayOfWeek())
        Assert.Equal(New Date(2024, 5, 19, 10, 30, 0), w.GetLastDayOfWeek())
        Assert.Equal(New Date(2024, 5, 1, 10, 30, 0), w.GetFirstDayOfMonth())
        Assert.Equal(New Date(2024, 5, 31), w.GetLastDayOfMonth())
        Assert.Equal(New Date(2024, 12, 31), New Week(New Date(2024, 12, 9)).GetLastDayOfMonth())
    End Sub

End Class
