Imports System.Xml

Namespace WebDav
    ''' <summary>
    ''' The reply of the store to one WebDAV request. Response holds the multistatus XML of a
    ''' PROPFIND or PROPPATCH, and stays Nothing when the reply has no body (DELETE).
    ''' </summary>
    Public Class ExchangeStoreResponse
        Private mResponse As XmlDocument
        Private mStatusCode As Integer

        Public Sub New(ByVal statusCode As Integer, ByVal response As XmlDocument)
            mStatusCode = statusCode
            mResponse = response
        End Sub

        Public ReadOnly Property Response() As XmlDocument
            Get
                Return mResponse
            End Get
        End Property

        Public ReadOnly Property StatusCode() As Integer
            Get
                Return mStatusCode
            End Get
        End Property
    End Class
End Namespace
