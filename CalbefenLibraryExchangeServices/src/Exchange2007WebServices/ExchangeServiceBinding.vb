Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Exchange2007WebServices

    ''' <summary>
    ''' The SOAP client of the Exchange Web Services endpoint (https://host/EWS/Exchange.asmx). Set
    ''' Url, Credentials and RequestServerVersionValue before a call; every call sends the
    ''' RequestServerVersion header. Only the operations the library and its callers use are here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ExchangeServiceBinding", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseRequestType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseFolderIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseItemIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BasePathToElementType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseMessageType))>  _
    Partial Public Class ExchangeServiceBinding
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Backing store for the version header. The SoapHeader attribute on each operation names
        ''' the RequestServerVersionValue property as a string, so renaming that property without
        ''' updating those attributes detaches the header from the calls.
        ''' </summary>
        Private requestServerVersionValueField As RequestServerVersion

        ''' <summary>
        ''' Leaves Url, Credentials and the header unset. ExchangeFactory.Initialize fills in all
        ''' three on a fresh instance before it makes any call.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Property RequestServerVersionValue() As RequestServerVersion
            Get
                Return Me.requestServerVersionValueField
            End Get
            Set
                Me.requestServerVersionValueField = value
            End Set
        End Property

        ''' <summary>
        ''' With Bare parameter style, the request object is written as the whole SOAP body element
        ''' FindFolder in the messages namespace, and the FindFolderResponse body element is read
        ''' back as the result. The first attribute argument is the SOAPAction URI sent with the
        ''' request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestServerVersionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/exchange/services/2006/messages/FindFolder", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function FindFolder(<System.Xml.Serialization.XmlElementAttribute("FindFolder", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ByVal FindFolder1 As FindFolderType) As <System.Xml.Serialization.XmlElementAttribute("FindFolderResponse", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> FindFolderResponseType
            ' Invoke finds this operation's SOAP metadata by the method name passed as a string,
            ' so that string must stay equal to the method's own name. The object array holds the
            ' single request element.
            Dim results() As Object = Me.Invoke("FindFolder", New Object() {FindFolder1})
            ' Element 0 of Invoke's result array is the return value. The other operations below
            ' follow this same pattern.
            Return CType(results(0),FindFolderResponseType)
        End Function

        ''' <summary>
        ''' Same shape as FindFolder, for reading folders by id. The GetFolder element is sent and
        ''' the GetFolderResponse element is returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestServerVersionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/exchange/services/2006/messages/GetFolder", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetFolder(<System.Xml.Serialization.XmlElementAttribute("GetFolder", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ByVal GetFolder1 As GetFolderType) As <System.Xml.Serialization.XmlElementAttribute("GetFolderResponse", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> GetFolderResponseType
            Dim results() As Object = Me.Invoke("GetFolder", New Object() {GetFolder1})
            Return CType(results(0),GetFolderResponseType)
        End Function

        ''' <summary>
        ''' ExchangeFactory.AddItemIds calls this once per page of an indexed view. Each call is a
        ''' separate round trip carrying the header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestServerVersionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/exchange/services/2006/messages/FindItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function FindItem(<System.Xml.Serialization.XmlElementAttribute("FindItem", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ByVal FindItem1 As FindItemType) As <System.Xml.Serialization.XmlElementAttribute("FindItemResponse", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> FindItemResponseType
            Dim results() As Object = Me.Invoke("FindItem", New Object() {FindItem1})
            Return CType(results(0),FindItemResponseType)
        End Function

        ''' <summary>
        ''' ExchangeFactory.GetItemDetail sends one item id per request and reads only the first
        ''' response message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestServerVersionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/exchange/services/2006/messages/GetItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetItem(<System.Xml.Serialization.XmlElementAttribute("GetItem", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ByVal GetItem1 As GetItemType) As <System.Xml.Serialization.XmlElementAttribute("GetItemResponse", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> GetItemResponseType
            Dim results() As Object = Me.Invoke("GetItem", New Object() {GetItem1})
            Return CType(results(0),GetItemResponseType)
        End Function

        ''' <summary>
        ''' ExchangeFactory.SendItem uses this with SendAndSaveCopy, so a single CreateItem both
        ''' sends the message and stores the copy.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestServerVersionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/exchange/services/2006/messages/CreateItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateItem(<System.Xml.Serialization.XmlElementAttribute("CreateItem", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ByVal CreateItem1 As CreateItemType) As <System.Xml.Serialization.XmlElementAttribute("CreateItemResponse", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> CreateItemResponseType
            Dim results() As Object = Me.Invoke("CreateItem", New Object() {CreateItem1})
            Return CType(results(0),CreateItemResponseType)
        End Function

        ''' <summary>
        ''' Sends an UpdateItem body and returns the UpdateItemResponse, following the same Invoke
        ''' pattern as the other operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestServerVersionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/exchange/services/2006/messages/UpdateItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateItem(<System.Xml.Serialization.XmlElementAttribute("UpdateItem", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ByVal UpdateItem1 As UpdateItemType) As <System.Xml.Serialization.XmlElementAttribute("UpdateItemResponse", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> UpdateItemResponseType
            Dim results() As Object = Me.Invoke("UpdateItem", New Object() {UpdateItem1})
            Return CType(results(0),UpdateItemResponseType)
        End Function

        ''' <summary>
        ''' Sends a DeleteItem body and returns the DeleteItemResponse, following the same Invoke
        ''' pattern.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestServerVersionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/exchange/services/2006/messages/DeleteItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteItem(<System.Xml.Serialization.XmlElementAttribute("DeleteItem", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ByVal DeleteItem1 As DeleteItemType) As <System.Xml.Serialization.XmlElementAttribute("DeleteItemResponse", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> DeleteItemResponseType
            Dim results() As Object = Me.Invoke("DeleteItem", New Object() {DeleteItem1})
            Return CType(results(0),DeleteItemResponseType)
        End Function

        ''' <summary>
        ''' ExchangeFactory.ResolveMailbox inspects the first response message itself before calling
        ''' CheckResponse. That way the no-results error code yields Nothing instead of an
        ''' exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestServerVersionValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/exchange/services/2006/messages/ResolveNames", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function ResolveNames(<System.Xml.Serialization.XmlElementAttribute("ResolveNames", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ByVal ResolveNames1 As ResolveNamesType) As <System.Xml.Serialization.XmlElementAttribute("ResolveNamesResponse", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")> ResolveNamesResponseType
            Dim results() As Object = Me.Invoke("ResolveNames", New Object() {ResolveNames1})
            Return CType(results(0),ResolveNamesResponseType)
        End Function
    End Class

    ''' <summary>
    ''' The SOAP header that names the schema version a request is written against.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
    Partial Public Class RequestServerVersion
        Inherits System.Web.Services.Protocols.SoapHeader

        ''' <summary>
        ''' Holds the version written into the header. The constructor replaces its zero default,
        ''' Exchange2007, with Exchange2007_SP1.
        ''' </summary>
        Private versionField As ExchangeVersionType

        Public Sub New()
            MyBase.New
            ' Because of this line, the bare New RequestServerVersion in
            ' ExchangeFactory.Initialize already requests Exchange2007_SP1 without any further
            ' setting.
            Me.versionField = ExchangeVersionType.Exchange2007_SP1
        End Sub

        ''' <summary>
        ''' Serialized as an attribute of the header element rather than as a child element, for
        ''' example RequestServerVersion with Version="Exchange2007_SP1" in the types namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Version() As ExchangeVersionType
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' No XmlEnum attributes are present, so each member name is written verbatim as the attribute
    ''' text. Renaming a member changes what is sent on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ExchangeVersionType

        ''' <summary>
        ''' First member, so its value is 0. A RequestServerVersion would carry this value only if
        ''' its constructor did not overwrite the field.
        ''' </summary>
        Exchange2007

        ''' <summary>
        ''' The value every header created through the default constructor carries, and therefore
        ''' the value every request made through ExchangeFactory sends.
        ''' </summary>
        Exchange2007_SP1
    End Enum
End Namespace
