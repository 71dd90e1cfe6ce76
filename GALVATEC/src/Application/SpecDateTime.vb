Namespace Application
''' <summary>
''' Shared helpers only; no instance state.
''' </summary>
Public Class SpecDateTime
    ''' <summary>
    ''' Parse TimeString into short time format h:mm tt 
    ''' time string eg 745p, 745pm, 745p.m., 7:45P, 7:45p.m., 745 pm
    ''' 7;45 pm, 
    ''' </summary>
    ''' <param name="timeStr">
    ''' String representing time in am or pm. This string is parsed 
    ''' into a time in am/pm for return.
    ''' </param>
    ''' <returns>String of time in am/pm in short format h:mm tt </returns>
    ''' <remarks></remarks>
    Shared Function SpecTime(ByVal timeStr As String) As String
        Dim dtShortDate As Date
        Dim curDateFormat As String = Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern
        If String.IsNullOrEmpty(timeStr) Then
            SpecTime = ""
            Exit Function
        End If
        Try
            Dim refDate As DateTime = New Date(1899, 12, 30)
            ' Parsing the time against a fixed base date in the current culture's short-date
            ' pattern isolates the time part.
            dtShortDate = DateTime.Parse(refDate.ToString(curDateFormat) + " " + timeStr)
        Catch ex As Exception
            ' "24:00" fails DateTime.Parse and is returned as midnight, checked only after the
            ' first parse fails.
            If timeStr = "24:00" Then
                SpecTime = "12:00 AM"
                Exit Function
            End If
            Try

                Dim refDate As DateTime = New Date(1899, 12, 30)
                ' A retry with the repaired string; if this also fails, the result is "".
                dtShortDate = DateTime.Parse(refDate.ToString(curDateFormat) + " " + Healer(timeStr))
            Catch exc As Exception
                SpecTime = ""
                Exit Function
            End Try
        End Try
        ' For example, "745p" or "7;45 pm" come back as "7:45 PM" after repair, with designators
        ' from the current culture.
        Return dtShortDate.ToString("h:mm tt")
    End Function
    Shared Function SpecDate(ByVal dateStr As String) As String
        ' not currently implemented
        Return ""
    End Function
    ''' <summary>
    ''' fixes minor errors in the string.
    ''' </summary>
    ''' <param name="timeStr"></param>
    ''' <returns></returns>
    ''' <remarks>used to catch and fix common time errors</remarks>
    Private Shared Function Healer(ByVal timeStr As String) As String
        ' first pass
        ' replace ';' with ':'
        ' second pass
        ' replace p.m., pm with pm and a.m., am with am
        If timeStr.Contains(";") Then
            ' Accepts a semicolon typed in place of the colon.
            timeStr = timeStr.Replace(";", ":")
        End If
        ' A digit or space followed by p, a or a comma; the letter is matched case-insensitively.
        Dim rPM As New System.Text.RegularExpressions.Regex("[\d\s](?i)[p,a]")
        If rPM.IsMatch(timeStr) Then
            Dim m As System.Text.RegularExpressions.Match = rPM.Match(timeStr)
            Dim tKey As String = m.Value
            ' Every occurrence of the first matched pair gets an "m"; for example, "745p" becomes
            ' "745pm".
            timeStr = timeStr.Replace(tKey, tKey & "m")
            ' Collapses the doubled lowercase "m" left when the input already had one, so "5pm"
            ' stays "5pm" and "7:45p.m." becomes "7:45pm".
            timeStr = timeStr.Replace("mm", "m").Replace("m.m.", "m")
            Return timeStr
        Else
            Return timeStr
        End If
    End Function
End Class
End Namespace
