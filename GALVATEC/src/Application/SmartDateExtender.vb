' Normalizes CSLA SmartDate values so that times sit on one fixed base day with seconds dropped,
' and dates sit at midnight. The Date and SmartDate overloads convert their input to text and pass
' it to the string overloads, so parsing follows the current culture.
Imports Csla
Namespace Application
Module SmartDateExtender
    Public Function SmartDateTimeFormatter(ByVal value As String) As SmartDate
        Dim sd As New SmartDate(value)
        ' Keeps only hour and minute, so "14:37:50" becomes 02:37 PM on the base day.
        Dim t As New Date(1899, 12, 30, sd.Date.Hour, sd.Date.Minute, 0)
        Return New SmartDate(t) With {.FormatString = "hh:mm tt"}
    End Function

    Public Function SmartDateTimeFormatter(ByVal value As SmartDate, ByVal fmt As String) As SmartDate
        ' Round-trips through Text, which is formatted with the value's own FormatString, so a
        ' format without hours or minutes loses them.
        Dim sd As New SmartDate(value.Text)
        Dim t As New Date(1899, 12, 30, sd.Date.Hour, sd.Date.Minute, 0)
        Return New SmartDate(t) With {.FormatString = fmt}

    End Function

    Public Function SmartDateTimeFormatter(ByVal value As String, ByVal skipEmpty As Boolean) As SmartDate
        Dim sd As New SmartDate(value)
        sd.FormatString = "hh:mm tt"
        ' When skipEmpty is False or the text is empty, the value is returned as parsed with only
        ' its format set, without being moved to the base day.
        If (skipEmpty = True) AndAlso (sd.IsEmpty = False) Then
            Return SmartDateTimeFormatter(sd)
        Else
            Return sd
        End If
    End Function

    Public Function SmartDateTimeFormatter(ByVal value As String, ByVal fmt As String, ByVal skipEmpty As Boolean) As SmartDate
        Dim sd As New SmartDate(value)
        sd.FormatString = fmt
        If (skipEmpty = True) AndAlso (sd.IsEmpty = False) Then
            Return SmartDateTimeFormatter(sd, fmt)
        Else
            Return sd
        End If
    End Function

    Public Function SmartDateTimeFormatter(ByVal value As Date) As SmartDate
        Return SmartDateTimeFormatter(value.ToString)
    End Function

    Public Function SmartDateTimeFormatter(ByVal value As SmartDate) As SmartDate
        Return SmartDateTimeFormatter(value.Text)
    End Function

    Public Function SmartDateDateFormatter(ByVal value As String) As SmartDate
        Dim sd As New SmartDate(value)
        Dim t As New Date(sd.Date.Year, sd.Date.Month, sd.Date.Day, 0, 0, 0)
        sd = New SmartDate(t)
        Return sd
    End Function

    Public Function SmartDateDateFormatter(ByVal value As SmartDate) As SmartDate
        Return SmartDateDateFormatter(value.Text)
    End Function

    Public Function SmartDateTimeNullValue() As SmartDate
        Dim t As New Date(1, 1, 1, 0, 0, 0)
        Return New SmartDate(t) With {.FormatString = "hh:mm"}
    End Function
End Module
End Namespace
