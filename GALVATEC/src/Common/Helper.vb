Imports System.Text.RegularExpressions

Namespace Common

    ''' <summary>
    ''' Text helpers shared by the web front.
    ''' </summary>
    Public Class Helper

        ''' <summary>
        ''' Plain text of a task description that may hold HTML markup: tags dropped, entities
        ''' decoded. With keepLineBreaks, line breaks (br, p and div ends, new lines) stay as new
        ''' lines; without, all white space runs become one space, for a one-line label.
        ''' Example: "&lt;b&gt;Set out&lt;/b&gt;&lt;br&gt;lot 4" gives "Set out lot 4" or
        ''' "Set out" + vbCrLf + "lot 4". Nothing gives "".
        ''' </summary>
        Public Shared Function PlainTextEx(ByVal text As String, ByVal keepLineBreaks As Boolean) As String
            If String.IsNullOrEmpty(text) Then Return ""
            Dim s As String = Regex.Replace(text, "<\s*br\s*/?\s*>|<\s*/\s*(p|div)\s*>", vbCrLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            s = System.Web.HttpUtility.HtmlDecode(s)
            If keepLineBreaks Then
                s = Regex.Replace(s, "[ \t]+", " ")
                s = Regex.Replace(s, " ?(\r\n|\r|\n) ?", vbCrLf)
            Else
                s = Regex.Replace(s, "\s+", " ")
            End If
            Return s.Trim()
        End Function

    End Class

End Namespace
