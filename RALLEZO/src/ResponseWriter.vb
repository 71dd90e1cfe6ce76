' Collects a JSON reply either as key/value pairs set through the default property or as one
' object given to SetReply. Write clears the response and writes the serialized reply into it. A
' CommonConverter is registered and the length limit lifted at construction. IsNotAuthenticated
' writes its own timeout reply.
Imports System.Web.Script.Serialization
Imports System.Web
Public Class ResponseWriter
    Private json As New JavaScriptSerializer
    Private reply As New Dictionary(Of String, Object)
    Private replyobj As Object = Nothing

    Default Public Property Item(ByVal key As String) As Object
        Get
            ' Reading a key that was never set throws.
            Return reply(key)
        End Get
        Set(ByVal value As Object)
            reply(key) = value
        End Set
    End Property
    Sub New()
        Me.RegisterConverter(New CommonConverter)
        Me.json.MaxJsonLength = Int32.MaxValue
    End Sub
    Public ReadOnly Property Serializer() As JavaScriptSerializer
        Get
            Return Me.json
        End Get
    End Property
    Public Sub SetSuccessful(ByVal valid As Boolean)
        Me.reply("valid") = valid
    End Sub
    Public Sub SetReply(ByVal replyval As Object)
        Me.replyobj = replyval
    End Sub
    Public Sub RegisterConverter(ByVal converter As JavaScriptConverter)
        Me.json.RegisterConverters(New JavaScriptConverter() {converter})
    End Sub
    Public Sub Write()
        Me.Write(HttpContext.Current)
    End Sub
    Public Sub Write(ByVal context As HttpContext)
        context.Response.Clear()
        Dim result As String
        ' Once a reply object is set, it takes precedence, and the key/value pairs are not sent.
        If (Me.replyobj Is Nothing) Then
            result = json.Serialize(Me.reply)
        Else
            result = json.Serialize(Me.replyobj)
        End If
        context.Response.Write(result)
    End Sub
    Public Function IsNotAuthenticated() As Boolean
        If Not HttpContext.Current.User.Identity.IsAuthenticated Then
            Me("success") = False
            Me("msg") = "Session Timeout"
            Me("expired") = True
            ' After writing, the method returns True, so callers can stop at once.
            HttpContext.Current.Response.StatusCode = 408
            HttpContext.Current.Response.StatusDescription = "Session expired, please login again"
            Me.Write()
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub Clear()
        ' A fresh serializer drops every registered converter, CommonConverter included, and its
        ' default length limit applies again; a reply object set earlier stays.
        Me.json = New JavaScriptSerializer
        Me.reply = New Dictionary(Of String, Object)
    End Sub
End Class
