Namespace Application
Public Module DateTimeRule
    ''' <summary>
    ''' Parse TimeString into short time format h:mm tt 
    ''' </summary>
    ''' <param name="timeStr">String representing time in am or pm.</param>
    ''' <returns>String of time in am/pm in short format h:mm tt </returns>
    Public Function ParseTime(ByVal timeStr As String) As String
        Dim dtShortDate As Date
        Dim curDateFormat As String = Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern
        If String.IsNullOrEmpty(timeStr) Then
            ParseTime = ""
            Exit Function
        End If
        Try
            ' The base date is written in the current short-date pattern so Parse reads it back in
            ' the same culture and only the time part varies.
            Dim refDate As DateTime = New Date(1899, 12, 30)
            dtShortDate = DateTime.Parse(refDate.ToString(curDateFormat) + " " + timeStr)
        Catch ex As Exception
            ' DateTime.Parse rejects "24:00", so it is mapped to midnight. This is checked only
            ' after the first parse fails.
            If timeStr = "24:00" Then
                ParseTime = "12:00 AM"
                Exit Function
            End If
            Try
                Dim refDate As DateTime = New Date(1899, 12, 30)
                ' A second attempt after repairs; any remaining failure returns "".
                dtShortDate = DateTime.Parse(refDate.ToString(curDateFormat) + " " + Healer(timeStr))
            Catch exc As Exception
                ParseTime = ""
                Exit Function
            End Try
        End Try
        ' The AM/PM text comes from the current culture.
        Return dtShortDate.ToString("h:mm tt")
    End Function

    ''' <summary>
    ''' fixes minor errors in the string.
    ''' </summary>
    ''' <remarks>used to catch and fix common time errors</remarks>
    Private Function Healer(ByVal timeStr As String) As String
        ' A semicolon typed in place of a colon is accepted; for example, "7;45" becomes "7:45".
        If timeStr.Contains(";") Then
            timeStr = timeStr.Replace(";", ":")
        End If
        ' Matches a digit or space followed by p, a or a comma, case-insensitively for the letter.
        ' Every occurrence of the first match gets an "m". For example, "7:45p" becomes "7:45pm".
        ' A lowercase "mm" from input such as "5pm" collapses back to "5pm", and "7:45p.m." becomes
        ' "7:45pm".
        Dim rPM As New System.Text.RegularExpressions.Regex("[\d\s](?i)[p,a]")
        If rPM.IsMatch(timeStr) Then
            Dim m As System.Text.RegularExpressions.Match = rPM.Match(timeStr)
            Dim tKey As String = m.Value
            timeStr = timeStr.Replace(tKey, tKey & "m")
            timeStr = timeStr.Replace("mm", "m").Replace("m.m.", "m")
            Return timeStr
        Else
            Return timeStr
        End If
    End Function
End Module
End Namespace
