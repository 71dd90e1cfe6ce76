Namespace DTO
Public Class ExchangeEmail
    Private mailAddress As String
    Private mailDisplayName As String

    Public Sub New(ByVal ExchangeEmailString As String)
        'To convert this to an Email Object, we need to split the string in 2
        'The first part is the mail address (put in-between < >)
        'The second part is the display name. (Put in " ") The " " are optionnal
        Dim nStart As Integer
        Dim nEnd As Integer

        mailAddress = ""
        mailDisplayName = ""

        'First, lets find the mail address
        nStart = ExchangeEmailString.LastIndexOf("<") + 1
        nEnd = ExchangeEmailString.LastIndexOf(">")
        If nEnd < nStart Then nEnd = ExchangeEmailString.Length
        mailAddress = ExchangeEmailString.Substring(nStart, nEnd - nStart)

        'Lets see if we have a display Name
        ExchangeEmailString = ExchangeEmailString.Substring(0, Math.Max(nStart - 1, 0)).Trim
        If ExchangeEmailString.Length > 0 Then
            'We probably have something
            nStart = ExchangeEmailString.IndexOf("""") + 1
            nEnd = ExchangeEmailString.LastIndexOf("""")
            If nEnd < nStart Then nEnd = ExchangeEmailString.Length
            mailDisplayName = ExchangeEmailString.Substring(nStart, nEnd - nStart)
        End If
    End Sub

    Public Sub New(ByVal sMailAddress As String, ByVal sMailDisplayName As String)
        mailAddress = sMailAddress
        mailDisplayName = sMailDisplayName
    End Sub

    Public Property Address() As String
        Get
            Return mailAddress
        End Get
        Set(ByVal Value As String)
            mailAddress = Value
        End Set
    End Property

    Public Property DisplayName As String
        Get
            Return mailDisplayName
        End Get
        Set(ByVal Value As String)
            mailDisplayName = Value
        End Set
    End Property
End Class
End Namespace
