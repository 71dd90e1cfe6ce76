Option Explicit On
Option Strict On

''' <summary>
''' Library for handling common tasks with Dates.
''' </summary>
Public Class DateHandling

    ''' <summary>
    ''' Returns the number of hours between two dates.
    ''' </summary>
    ''' <param name="Time1">The start of the period.</param>
    ''' <param name="Time2">The end of the period.</param>
    ''' <returns>Double</returns>
    Public Shared Function libHourDiff(ByVal Time1 As Date, ByVal Time2 As Date) As Double
        ' Récupére la différence en nombre d'heures entre deux dates
        Dim totalSec As Long = DateDiff(DateInterval.Second, Time1, Time2)
        ' Counts whole seconds, then divides into hours: 5400 seconds gives 1.5. The result is
        ' negative when Time2 is before Time1.
        Return totalSec / 3600
    End Function

    ''' <summary>
    ''' Returns a value indicating whether an string can be converted into Date without errors.
    ''' </summary>
    ''' <param name="TimeToValidate">A String containing the Date to validate.</param>
    ''' <returns>True if it's a valid Date; False if it's not.</returns>
    Public Shared Function IsValidDate(ByVal TimeToValidate As String) As Boolean
        Dim TestDate As Date
        ' An empty string counts as valid. Passing Nothing raises a NullReferenceException here.
        If TimeToValidate.Equals("") Then Return True
        Try
            ' CDate parses using the current culture, so the same text can pass on one server and
            ' fail on another.
            TestDate = CDate(TimeToValidate)
            Return True
        Catch Er As Exception
            Return False
        End Try
    End Function

End Class
