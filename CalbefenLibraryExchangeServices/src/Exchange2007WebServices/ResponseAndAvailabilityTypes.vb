' Declares XML-serializable data classes for an Exchange Web Services exchange: response shapes
' for availability queries and for the item, folder, attachment, subscription and sync operations,
' plus request-side option and mailbox records. The classes hold no logic of their own, and
' XmlSerializer drives both directions. It takes element names from the attributes and uses the
' XmlInclude lists to map derived types. Each optional value-type property is paired with an
' ignored Specified flag that decides whether it is written, and a parallel choice array picks
' element names where several share one CLR type. A reply is read from the SOAP body into a
' BaseResponseMessageType subclass, whose ResponseMessages wrapper holds the per-request messages
' in document order.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Exchange2007WebServices
    
    ''' <summary>
    ''' Carries the two halves of an availability answer: the free/busy results and the meeting-time
    ''' suggestions. It is bound to the messages namespace, so its child elements are qualified with
    ''' that namespace rather than the types namespace. Either half may be Nothing when the reply
    ''' omits it.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUserAvailabilityResponseType
        
        ''' <summary>
        ''' Stays Nothing when the wrapper element is absent, while an empty wrapper yields a
        ''' zero-length array, so callers must check both before indexing.
        ''' </summary>
        Private freeBusyResponseArrayField() As FreeBusyResponseType
        
        Private suggestionsResponseField As SuggestionsResponseType
        
        ''' <summary>
        ''' Serialized as a FreeBusyResponseArray wrapper whose children are each named
        ''' FreeBusyResponse. IsNullable false means a Nothing entry is skipped on write rather than
        ''' emitted as an xsi:nil element, so an entry's position on the wire can differ from its
        ''' index in the array.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("FreeBusyResponse", IsNullable:=false)>  _
        Public Property FreeBusyResponseArray() As FreeBusyResponseType()
            Get
                Return Me.freeBusyResponseArrayField
            End Get
            Set
                Me.freeBusyResponseArrayField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Maps to a child element of the same name, which is left out on write when the value is
        ''' Nothing and leaves the property Nothing when absent on read.
        ''' </summary>
        Public Property SuggestionsResponse() As SuggestionsResponseType
            Get
                Return Me.suggestionsResponseField
            End Get
            Set
                Me.suggestionsResponseField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds only an Id, and that Id travels as an XML attribute on the element rather than as a
    ''' child element.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TimeZoneDefinitionType
        
        Private idField As String
        
        ''' <summary>
        ''' Attribute form: when Id is Nothing the attribute is dropped entirely, so an unset Id and
        ''' a missing attribute look the same after a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds an ordered, mixed list of per-operation response messages. Four element names
    ''' (Unsubscribe, DeleteFolder, SendItem and DeleteItem) all map to the base
    ''' ResponseMessageType, and several more share FolderInfo-, ItemInfo- or
    ''' AttachmentInfoResponseMessageType. Because of this, the runtime type alone cannot tell the
    ''' serializer which element name to use, and the parallel ItemsElementName array settles it.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ArrayOfResponseMessagesType
        
        ''' <summary>
        ''' Each entry is one response element in document order, and its runtime type must be the
        ''' type listed on Items for the name chosen at the same position.
        ''' </summary>
        Private itemsField() As ResponseMessageType
        
        ''' <summary>
        ''' Parallel to itemsField: position i names the element for itemsField(i), so both arrays
        ''' must stay the same length and change in step.
        ''' </summary>
        Private itemsElementNameField() As ItemsChoiceType3
        
        ''' <summary>
        ''' On read, the serializer fills Items with the decoded messages and ItemsElementName with
        ''' the element names at matching positions. On write, it takes the name from
        ''' ItemsElementName(i) and checks it against the type of Items(i). Example: Items = {a
        ''' ResponseMessageType, an ItemInfoResponseMessageType} with names
        ''' DeleteItemResponseMessage and GetItemResponseMessage writes those two elements in that
        ''' order. Reordering only one of the two arrays fails that type check, and serialization
        ''' stops with an error.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SendNotificationResponseMessage", GetType(SendNotificationResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("ExpandDLResponseMessage", GetType(ExpandDLResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("UpdateItemResponseMessage", GetType(UpdateItemResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("UpdateFolderResponseMessage", GetType(FolderInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("UnsubscribeResponseMessage", GetType(ResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("SyncFolderItemsResponseMessage", GetType(SyncFolderItemsResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("DeleteAttachmentResponseMessage", GetType(DeleteAttachmentResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("CreateManagedFolderResponseMessage", GetType(FolderInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("CreateItemResponseMessage", GetType(ItemInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("DeleteFolderResponseMessage", GetType(ResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("SubscribeResponseMessage", GetType(SubscribeResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("SendItemResponseMessage", GetType(ResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("ResolveNamesResponseMessage", GetType(ResolveNamesResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MoveItemResponseMessage", GetType(ItemInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MoveFolderResponseMessage", GetType(FolderInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("GetItemResponseMessage", GetType(ItemInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("GetFolderResponseMessage", GetType(FolderInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("GetEventsResponseMessage", GetType(GetEventsResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("GetAttachmentResponseMessage", GetType(AttachmentInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("FindItemResponseMessage", GetType(FindItemResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("FindFolderResponseMessage", GetType(FindFolderResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("DeleteItemResponseMessage", GetType(ResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("ConvertIdResponseMessage", GetType(ConvertIdResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("SyncFolderHierarchyResponseMessage", GetType(SyncFolderHierarchyResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("CreateFolderResponseMessage", GetType(FolderInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("CreateAttachmentResponseMessage", GetType(AttachmentInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("CopyItemResponseMessage", GetType(ItemInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("CopyFolderResponseMessage", GetType(FolderInfoResponseMessageType)),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")>  _
        Public Property Items() As ResponseMessageType()
            Get
                Return Me.itemsField
            End Get
            Set
                ' Stores the caller's array reference directly with no copy, so later edits to
                ' that array change what gets serialized.
                Me.itemsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this array from being written as elements of its own; it serves only as
        ''' the choice identifier named on Items. Its ItemsChoiceType3 values must correspond to the
        ''' element names listed there.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.Xml.Serialization.XmlElementAttribute("ItemsElementName")>  _
        Public Property ItemsElementName() As ItemsChoiceType3()
            Get
                Return Me.itemsElementNameField
            End Get
            Set
                ' Stored by reference like Items; after replacing Items with a longer array, a new
                ' names array of matching length is needed or the extra entries have no name.
                Me.itemsElementNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Common root for the per-operation response classes below. The XmlInclude list lets the
    ''' serializer accept each listed subclass wherever this base type is declared, writing an
    ''' xsi:type marker and restoring the subclass on read. A new subclass left off this list cannot
    ''' be serialized in a base-typed slot.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetFolderResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FindItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ConvertIdResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FindFolderResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteFolderResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateFolderResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateFolderResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveFolderResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyFolderResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SendItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateAttachmentResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteAttachmentResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetAttachmentResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResolveNamesResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExpandDLResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateManagedFolderResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscribeResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UnsubscribeResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetEventsResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SendNotificationResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SyncFolderHierarchyResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SyncFolderItemsResponseType)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BaseResponseMessageType
        
        ''' <summary>
        ''' The only state shared by every subclass: the wrapper holding all response messages of
        ''' one reply. It stays Nothing when the reply carried no ResponseMessages element.
        ''' </summary>
        Private responseMessagesField As ArrayOfResponseMessagesType
        
        ''' <summary>
        ''' Since the subclasses add nothing, callers reach the per-message results through this
        ''' property whatever the operation was.
        ''' </summary>
        Public Property ResponseMessages() As ArrayOfResponseMessagesType
            Get
                Return Me.responseMessagesField
            End Get
            Set
                Me.responseMessagesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Like each response class after it, this one adds no members and exists so the reply element
    ''' binds to a distinct CLR type, with the messages read through the inherited ResponseMessages.
    ''' Nothing in the types limits which message names its ResponseMessages holds; any name listed
    ''' on ArrayOfResponseMessagesType.Items is accepted.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ConvertIdResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SyncFolderItemsResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SyncFolderHierarchyResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendNotificationResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetEventsResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UnsubscribeResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SubscribeResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateManagedFolderResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExpandDLResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ResolveNamesResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FindItemResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteItemResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CopyItemResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MoveItemResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetItemResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateItemResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateItemResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAttachmentResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteAttachmentResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateAttachmentResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendItemResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CopyFolderResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MoveFolderResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateFolderResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFolderResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateFolderResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteFolderResponseType
        Inherits BaseResponseMessageType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FindFolderResponseType
        Inherits BaseResponseMessageType
    End Class
    
    ''' <summary>
    ''' Options that shape the meeting-time suggestions part of an availability request. The
    ''' Integer, enum and Date options cannot be Nothing, so each has a companion Specified flag.
    ''' The serializer writes such an element only when its flag is True and sets the flag True
    ''' whenever it reads the element. GlobalObjectId has no flag and is simply left out when
    ''' Nothing.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SuggestionsViewOptionsType
        
        ''' <summary>
        ''' Sent only when GoodThresholdSpecified is True. Example: setting GoodThreshold = 25 while
        ''' leaving the flag False writes no GoodThreshold element, so the 25 never reaches the
        ''' server.
        ''' </summary>
        Private goodThresholdField As Integer
        
        ''' <summary>
        ''' The flag is independent of the value: assigning GoodThreshold does not set it, and a
        ''' value of 0 with the flag True is still written as 0.
        ''' </summary>
        Private goodThresholdFieldSpecified As Boolean
        
        Private maximumResultsByDayField As Integer
        
        ''' <summary>
        ''' Like every Specified field here it starts as False, so a freshly created options object
        ''' writes none of its value-type options until their flags are set.
        ''' </summary>
        Private maximumResultsByDayFieldSpecified As Boolean
        
        Private maximumNonWorkHourResultsByDayField As Integer
        
        Private maximumNonWorkHourResultsByDayFieldSpecified As Boolean
        
        ''' <summary>
        ''' Written as a plain count of minutes only when its flag is set; nothing here bounds it,
        ''' so a zero or negative value passes through unchanged.
        ''' </summary>
        Private meetingDurationInMinutesField As Integer
        
        Private meetingDurationInMinutesFieldSpecified As Boolean
        
        ''' <summary>
        ''' An enum has no Nothing state, so without the flag its default value would be
        ''' indistinguishable from not set; the flag carries that difference.
        ''' </summary>
        Private minimumSuggestionQualityField As SuggestionQuality
        
        Private minimumSuggestionQualityFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no Specified companion, unlike the value-type options around it.
        ''' </summary>
        Private detailedSuggestionsWindowField As Duration
        
        ''' <summary>
        ''' A Date defaults to its minimum value, which is still a valid Date, so only
        ''' currentMeetingTimeFieldSpecified tells the serializer whether a meeting time was
        ''' supplied.
        ''' </summary>
        Private currentMeetingTimeField As Date
        
        Private currentMeetingTimeFieldSpecified As Boolean
        
        Private globalObjectIdField As String
        
        Public Property GoodThreshold() As Integer
            Get
                Return Me.goodThresholdField
            End Get
            Set
                Me.goodThresholdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire. The serializer links it to GoodThreshold
        ''' purely by the MemberSpecified name pattern, so renaming either property silently breaks
        ''' the pairing and the value is then always written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property GoodThresholdSpecified() As Boolean
            Get
                Return Me.goodThresholdFieldSpecified
            End Get
            Set
                Me.goodThresholdFieldSpecified = value
            End Set
        End Property
        
        Public Property MaximumResultsByDay() As Integer
            Get
                Return Me.maximumResultsByDayField
            End Get
            Set
                Me.maximumResultsByDayField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MaximumResultsByDaySpecified() As Boolean
            Get
                Return Me.maximumResultsByDayFieldSpecified
            End Get
            Set
                Me.maximumResultsByDayFieldSpecified = value
            End Set
        End Property
        
        Public Property MaximumNonWorkHourResultsByDay() As Integer
            Get
                Return Me.maximumNonWorkHourResultsByDayField
            End Get
            Set
                Me.maximumNonWorkHourResultsByDayField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MaximumNonWorkHourResultsByDaySpecified() As Boolean
            Get
                Return Me.maximumNonWorkHourResultsByDayFieldSpecified
            End Get
            Set
                Me.maximumNonWorkHourResultsByDayFieldSpecified = value
            End Set
        End Property
        
        Public Property MeetingDurationInMinutes() As Integer
            Get
                Return Me.meetingDurationInMinutesField
            End Get
            Set
                Me.meetingDurationInMinutesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MeetingDurationInMinutesSpecified() As Boolean
            Get
                Return Me.meetingDurationInMinutesFieldSpecified
            End Get
            Set
                Me.meetingDurationInMinutesFieldSpecified = value
            End Set
        End Property
        
        Public Property MinimumSuggestionQuality() As SuggestionQuality
            Get
                Return Me.minimumSuggestionQualityField
            End Get
            Set
                Me.minimumSuggestionQualityField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MinimumSuggestionQualitySpecified() As Boolean
            Get
                Return Me.minimumSuggestionQualityFieldSpecified
            End Get
            Set
                Me.minimumSuggestionQualityFieldSpecified = value
            End Set
        End Property
        
        Public Property DetailedSuggestionsWindow() As Duration
            Get
                Return Me.detailedSuggestionsWindowField
            End Get
            Set
                Me.detailedSuggestionsWindowField = value
            End Set
        End Property
        
        Public Property CurrentMeetingTime() As Date
            Get
                Return Me.currentMeetingTimeField
            End Get
            Set
                Me.currentMeetingTimeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Set this together with CurrentMeetingTime; leaving it False drops the time on write even
        ''' when one was assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CurrentMeetingTimeSpecified() As Boolean
            Get
                Return Me.currentMeetingTimeFieldSpecified
            End Get
            Set
                Me.currentMeetingTimeFieldSpecified = value
            End Set
        End Property
        
        Public Property GlobalObjectId() As String
            Get
                Return Me.globalObjectIdField
            End Get
            Set
                Me.globalObjectIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Options for the free/busy part of an availability request: a time window with no flag, plus
    ''' an optional merge interval and view kind. The merge interval and view kind are each gated by
    ''' their Specified flag in the same way as the suggestion options.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FreeBusyViewOptionsType
        
        Private timeWindowField As Duration
        
        ''' <summary>
        ''' Interval length in minutes, which the code neither rounds nor bounds. Example: 30 with
        ''' its flag True writes 30, while 30 with the flag False writes nothing.
        ''' </summary>
        Private mergedFreeBusyIntervalInMinutesField As Integer
        
        Private mergedFreeBusyIntervalInMinutesFieldSpecified As Boolean
        
        ''' <summary>
        ''' The enum default cannot mean not set, so leave requestedViewFieldSpecified False to omit
        ''' the element.
        ''' </summary>
        Private requestedViewField As FreeBusyViewType
        
        Private requestedViewFieldSpecified As Boolean
        
        Public Property TimeWindow() As Duration
            Get
                Return Me.timeWindowField
            End Get
            Set
                Me.timeWindowField = value
            End Set
        End Property
        
        Public Property MergedFreeBusyIntervalInMinutes() As Integer
            Get
                Return Me.mergedFreeBusyIntervalInMinutesField
            End Get
            Set
                Me.mergedFreeBusyIntervalInMinutesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MergedFreeBusyIntervalInMinutesSpecified() As Boolean
            Get
                Return Me.mergedFreeBusyIntervalInMinutesFieldSpecified
            End Get
            Set
                Me.mergedFreeBusyIntervalInMinutesFieldSpecified = value
            End Set
        End Property
        
        Public Property RequestedView() As FreeBusyViewType
            Get
                Return Me.requestedViewField
            End Get
            Set
                Me.requestedViewField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because the flag is a separate property, copying RequestedView from another options
        ''' object without also copying this flag drops the value on write.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RequestedViewSpecified() As Boolean
            Get
                Return Me.requestedViewFieldSpecified
            End Get
            Set
                Me.requestedViewFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' An address record of three strings, each written as a child element only when it is not
    ''' Nothing. The class stores the strings as given and checks none of their formats.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EmailAddress
        
        Private nameField As String
        
        Private addressField As String
        
        Private routingTypeField As String
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Address() As String
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        Public Property RoutingType() As String
            Get
                Return Me.routingTypeField
            End Get
            Set
                Me.routingTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes one mailbox in an availability request: its address, its attendee type, and an
    ''' optional ExcludeConflicts switch.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MailboxData
        
        ''' <summary>
        ''' A nested EmailAddress; when Nothing, no Email element is written for this mailbox.
        ''' </summary>
        Private emailField As EmailAddress
        
        ''' <summary>
        ''' A value-type enum with no Specified flag, so it is always written, and its default value
        ''' is sent if the caller never assigns one.
        ''' </summary>
        Private attendeeTypeField As MeetingAttendeeType
        
        ''' <summary>
        ''' The value is sent only when excludeConflictsFieldSpecified is True; otherwise the
        ''' element is omitted, which is not the same as sending False.
        ''' </summary>
        Private excludeConflictsField As Boolean
        
        Private excludeConflictsFieldSpecified As Boolean
        
        Public Property Email() As EmailAddress
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
            End Set
        End Property
        
        Public Property AttendeeType() As MeetingAttendeeType
            Get
                Return Me.attendeeTypeField
            End Get
            Set
                Me.attendeeTypeField = value
            End Set
        End Property
        
        Public Property ExcludeConflicts() As Boolean
            Get
                Return Me.excludeConflictsField
            End Get
            Set
                Me.excludeConflictsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ExcludeConflictsSpecified() As Boolean
            Get
                Return Me.excludeConflictsFieldSpecified
            End Get
            Set
                Me.excludeConflictsFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Abstract base for subscription requests. MustInherit means only subclasses such as the pull
    ''' and push types named in XmlInclude can be created, and the serializer uses that list to
    ''' write an xsi:type naming which one a base-typed slot holds. All three members here are
    ''' shared by those subclasses.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PullSubscriptionRequestType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PushSubscriptionRequestType)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public MustInherit Class BaseSubscriptionRequestType
        
        ''' <summary>
        ''' A mixed array of folder ids, where the runtime type of each entry picks the element name
        ''' it is written under.
        ''' </summary>
        Private folderIdsField() As BaseFolderIdType
        
        Private eventTypesField() As NotificationEventTypeType
        
        ''' <summary>
        ''' Stored and sent as given: the class neither parses nor checks it, and a value of Nothing
        ''' leaves the element out.
        ''' </summary>
        Private watermarkField As String
        
        ''' <summary>
        ''' A DistinguishedFolderIdType entry is written as DistinguishedFolderId and a FolderIdType
        ''' entry as FolderId, in array order. Example: {DistinguishedFolderIdType, FolderIdType,
        ''' DistinguishedFolderIdType} writes DistinguishedFolderId, FolderId,
        ''' DistinguishedFolderId. An entry of any other BaseFolderIdType subclass has no mapped
        ''' name and makes serialization fail, while Nothing entries are skipped.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FolderId", GetType(FolderIdType), IsNullable:=false)>  _
        Public Property FolderIds() As BaseFolderIdType()
            Get
                Return Me.folderIdsField
            End Get
            Set
                Me.folderIdsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written as a wrapper of EventType children, one per array entry. Nothing here removes
        ''' duplicates, so a repeated value is written as a repeated element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("EventType", IsNullable:=false)>  _
        Public Property EventTypes() As NotificationEventTypeType()
            Get
                Return Me.eventTypesField
            End Get
            Set
                Me.eventTypesField = value
            End Set
        End Property
        
        Public Property Watermark() As String
            Get
                Return Me.watermarkField
            End Get
            Set
                Me.watermarkField = value
            End Set
        End Property
    End Class
    
End Namespace
