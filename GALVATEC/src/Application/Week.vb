Namespace Application
Public Class Week
    Private mGivenDate As Date

    Public Sub New(ByVal givenDate As Date)
        mGivenDate = givenDate
    End Sub

    Public Sub New()
        mGivenDate = DateTime.Now
    End Sub

    Public Function GetFirstDayOfMonth() As Date
        ' For the 17th this subtracts 16 days, giving the 1st; the time of day is kept.
        Return mGivenDate.AddDays(0 - mGivenDate.Day + 1)
    End Function

    Public Function GetLastDayOfMonth() As Date
        ' Day 0 of the next month is the last day of this month. Month 13 rolls into January of
        ' the next year. The result is at midnight.
        Return DateSerial(Year(mGivenDate), Month(mGivenDate) + 1, 0)
    End Function

    Public Function GetFirstDayOfWeek() As Date
        ' DayOfWeek counts Sunday as 0, so a Wednesday (3) steps back 2 days to Monday, keeping
        ' the time of day; a Sunday steps back 6.
        Return mGivenDate.Subtract(New TimeSpan(((mGivenDate.DayOfWeek + 6) Mod 7) * TimeSpan.TicksPerDay))
    End Function

    Public Function GetLastDayOfWeek() As Date
        Return mGivenDate.Add(New TimeSpan(((7 - mGivenDate.DayOfWeek) Mod 7) * TimeSpan.TicksPerDay))
    End Function
End Class
End Namespace
