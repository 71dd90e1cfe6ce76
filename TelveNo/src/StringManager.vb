Option Explicit On
Option Strict On

Imports System.Text.RegularExpressions

''' <summary>
''' Collection of procedures to manage Strings.
''' </summary>
Public Class StringManager

    ''' <summary>
    ''' Returns a string with the specified characters removed.
    ''' </summary>
    ''' <param name="inputText">The string to be cleaned.</param>
    ''' <returns>String</returns>
    ''' <remarks>Only basic characters are allowed such as letters, numbers, punctuation and white spaces.</remarks>
    Public Shared Function CleanStringRegex(ByVal inputText As String) As String
        Dim regularExpression As String
        Dim options As RegexOptions
        ' Keeps word characters, whitespace, backslash, . ! ? " ' , - and @; anything else is
        ' removed, so "a#b$c" becomes "abc".
        regularExpression = "[^\\\.!?""',\-\w\s@]"
        options = RegexOptions.IgnoreCase
        Return ReplaceRegex(inputText, regularExpression, options)
    End Function

    Private Shared Function ReplaceRegex(ByVal inputText As String, ByVal regularExpression As String, ByVal options As RegexOptions) As String
        Dim regex As Regex = New Regex(regularExpression, options)
        ' Every match is deleted rather than replaced. A Nothing input makes Regex.Replace throw
        ' ArgumentNullException.
        Return regex.Replace(inputText, "")
    End Function

End Class
