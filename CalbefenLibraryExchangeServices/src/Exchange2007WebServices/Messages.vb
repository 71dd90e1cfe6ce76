' Defines the request bodies for the Exchange Web Services messages namespace as plain classes
' that XmlSerializer turns into SOAP XML and back. Every request derives from the abstract
' BaseRequestType, and its XmlInclude list lets the serializer recognise each subclass when it is
' written through a base-typed reference, emitting xsi:type for it. Each property is a bare
' get/set over a private backing field, with no validation or copying. A caller fills an instance
' and passes it to the serializer. What reaches the wire is decided by the attributes alone:
' element or attribute, namespace, array wrappers, element names chosen by runtime type, and the
' Specified and DefaultValue rules that decide when a value is left out.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Exchange2007WebServices
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseMoveCopyFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseDelegateType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FindItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateDelegateType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FindFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseMoveCopyItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SendItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateAttachmentType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteAttachmentType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetAttachmentType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResolveNamesType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExpandDLType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateManagedFolderRequestType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscribeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UnsubscribeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetEventsType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SyncFolderHierarchyType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SyncFolderItemsType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetUserAvailabilityRequestType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetUserOofSettingsRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SetUserOofSettingsRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ConvertIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetDelegateType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AddDelegateType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveDelegateType))>  _
    Partial Public MustInherit Class BaseRequestType
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetDelegateType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveDelegateType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateDelegateType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AddDelegateType))>  _
    Partial Public MustInherit Class BaseDelegateType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Declared on the abstract base, so the four delegate requests share it and the serializer
        ''' writes Mailbox ahead of any subclass element. With no namespace given, the element takes
        ''' the messages namespace of the declaring type.
        ''' </summary>
        Private mailboxField As EmailAddressType
        
        ''' <summary>
        ''' A null value leaves the Mailbox element out of the request, because reference-typed
        ''' elements are not written as nil by default.
        ''' </summary>
        Public Property Mailbox() As EmailAddressType
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class UpdateDelegateType
        Inherits BaseDelegateType
        
        ''' <summary>
        ''' The getter returns this same array reference rather than a copy. Changing an entry after
        ''' assignment therefore changes what is serialized.
        ''' </summary>
        Private delegateUsersField() As DelegateUserType
        
        Private deliverMeetingRequestsField As DeliverMeetingRequestsType
        
        ''' <summary>
        ''' Paired with DeliverMeetingRequests by the XmlSerializer naming convention. While this is
        ''' False, that element is omitted whatever the enum holds, so setting the enum alone sends
        ''' nothing. After deserialization it is True only if the element was present.
        ''' </summary>
        Private deliverMeetingRequestsFieldSpecified As Boolean
        
        ''' <summary>
        ''' Written as a DelegateUsers wrapper in the messages namespace, holding DelegateUser
        ''' children in the types namespace. A null array drops the wrapper entirely, an empty array
        ''' writes an empty wrapper, and IsNullable False keeps null entries from being written as
        ''' nil elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("DelegateUser", Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property DelegateUsers() As DelegateUserType()
            Get
                Return Me.delegateUsersField
            End Get
            Set
                Me.delegateUsersField = value
            End Set
        End Property
        
        ''' <summary>
        ''' An unset field holds the enum's zero value. Even an assigned value is written only once
        ''' DeliverMeetingRequestsSpecified is also True.
        ''' </summary>
        Public Property DeliverMeetingRequests() As DeliverMeetingRequestsType
            Get
                Return Me.deliverMeetingRequestsField
            End Get
            Set
                Me.deliverMeetingRequestsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. Its only job is to steer whether
        ''' DeliverMeetingRequests is emitted.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DeliverMeetingRequestsSpecified() As Boolean
            Get
                Return Me.deliverMeetingRequestsFieldSpecified
            End Get
            Set
                Me.deliverMeetingRequestsFieldSpecified = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class AddDelegateType
        Inherits BaseDelegateType
        
        ''' <summary>
        ''' Handled as in UpdateDelegateType: the caller's array is stored and returned as is, and
        ''' each entry becomes a DelegateUser child in the types namespace.
        ''' </summary>
        Private delegateUsersField() As DelegateUserType
        
        Private deliverMeetingRequestsField As DeliverMeetingRequestsType
        
        ''' <summary>
        ''' Must be set to True together with DeliverMeetingRequests. Otherwise the add request goes
        ''' out without that element.
        ''' </summary>
        Private deliverMeetingRequestsFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlArrayItemAttribute("DelegateUser", Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property DelegateUsers() As DelegateUserType()
            Get
                Return Me.delegateUsersField
            End Get
            Set
                Me.delegateUsersField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because of the naming convention, this value and DeliverMeetingRequestsSpecified must
        ''' stay in step. Renaming either property breaks the pairing.
        ''' </summary>
        Public Property DeliverMeetingRequests() As DeliverMeetingRequestsType
            Get
                Return Me.deliverMeetingRequestsField
            End Get
            Set
                Me.deliverMeetingRequestsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DeliverMeetingRequestsSpecified() As Boolean
            Get
                Return Me.deliverMeetingRequestsFieldSpecified
            End Get
            Set
                Me.deliverMeetingRequestsFieldSpecified = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetDelegateType
        Inherits BaseDelegateType
        
        ''' <summary>
        ''' Ids of the delegates to read, written as UserId children in the types namespace. Left
        ''' null, no UserIds wrapper is sent at all.
        ''' </summary>
        Private userIdsField() As UserIdType
        
        Private includePermissionsField As Boolean
        
        <System.Xml.Serialization.XmlArrayItemAttribute("UserId", Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property UserIds() As UserIdType()
            Get
                Return Me.userIdsField
            End Get
            Set
                Me.userIdsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized as an XML attribute on the request element. As a Boolean with neither a
        ''' Specified partner nor a DefaultValue, it is always emitted, as "false" when never set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IncludePermissions() As Boolean
            Get
                Return Me.includePermissionsField
            End Get
            Set
                Me.includePermissionsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class SetUserOofSettingsRequest
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Unlike the delegate requests, this mailbox uses the EmailAddress type, and its element
        ''' sits in the types namespace. The two Mailbox members are therefore not interchangeable.
        ''' </summary>
        Private mailboxField As EmailAddress
        
        Private userOofSettingsField As UserOofSettings
        
        <System.Xml.Serialization.XmlElementAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
        Public Property Mailbox() As EmailAddress
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Also written in the types namespace. A null value omits the element, so the request then
        ''' carries only the mailbox.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
        Public Property UserOofSettings() As UserOofSettings
            Get
                Return Me.userOofSettingsField
            End Get
            Set
                Me.userOofSettingsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetUserOofSettingsRequest
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Same type and namespace as the Mailbox on SetUserOofSettingsRequest, so one EmailAddress
        ''' instance can be assigned to both requests.
        ''' </summary>
        Private mailboxField As EmailAddress
        
        <System.Xml.Serialization.XmlElementAttribute(Namespace:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
        Public Property Mailbox() As EmailAddress
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class SyncFolderItemsType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Null omits ItemShape. The serializer writes this class's elements in declaration order:
        ''' ItemShape, SyncFolderId, SyncState, Ignore, MaxChangesReturned.
        ''' </summary>
        Private itemShapeField As ItemResponseShapeType
        
        Private syncFolderIdField As TargetFolderIdType
        
        ''' <summary>
        ''' Held as a plain string with no parsing or checking here. A null value leaves the
        ''' SyncState element out.
        ''' </summary>
        Private syncStateField As String
        
        ''' <summary>
        ''' Item ids listed here are written as ItemId children in the types namespace. The getter
        ''' hands back the stored array itself.
        ''' </summary>
        Private ignoreField() As ItemIdType
        
        ''' <summary>
        ''' An Integer element with no Specified partner, so it is always written, as 0 if the
        ''' caller never assigns it. No range check is made in this class.
        ''' </summary>
        Private maxChangesReturnedField As Integer
        
        Public Property ItemShape() As ItemResponseShapeType
            Get
                Return Me.itemShapeField
            End Get
            Set
                Me.itemShapeField = value
            End Set
        End Property
        
        Public Property SyncFolderId() As TargetFolderIdType
            Get
                Return Me.syncFolderIdField
            End Get
            Set
                Me.syncFolderIdField = value
            End Set
        End Property
        
        Public Property SyncState() As String
            Get
                Return Me.syncStateField
            End Get
            Set
                Me.syncStateField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The wrapper keeps the property name Ignore, while each child is renamed ItemId. Renaming
        ''' the property changes the wrapper element name on the wire.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("ItemId", Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property Ignore() As ItemIdType()
            Get
                Return Me.ignoreField
            End Get
            Set
                Me.ignoreField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any Integer is accepted, negative values included. Whatever is stored is written
        ''' unchanged.
        ''' </summary>
        Public Property MaxChangesReturned() As Integer
            Get
                Return Me.maxChangesReturnedField
            End Get
            Set
                Me.maxChangesReturnedField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class SyncFolderHierarchyType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Null omits FolderShape. Element order follows declaration: FolderShape, SyncFolderId,
        ''' SyncState.
        ''' </summary>
        Private folderShapeField As FolderResponseShapeType
        
        ''' <summary>
        ''' Uses the same TargetFolderIdType as SyncFolderItemsType, so one folder target object can
        ''' serve either request.
        ''' </summary>
        Private syncFolderIdField As TargetFolderIdType
        
        Private syncStateField As String
        
        Public Property FolderShape() As FolderResponseShapeType
            Get
                Return Me.folderShapeField
            End Get
            Set
                Me.folderShapeField = value
            End Set
        End Property
        
        Public Property SyncFolderId() As TargetFolderIdType
            Get
                Return Me.syncFolderIdField
            End Get
            Set
                Me.syncFolderIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Plain string passed through untouched. Null omits the element.
        ''' </summary>
        Public Property SyncState() As String
            Get
                Return Me.syncStateField
            End Get
            Set
                Me.syncStateField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetEventsType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Both strings are copied to the XML as is, in the order SubscriptionId then Watermark. A
        ''' null in either drops that element only.
        ''' </summary>
        Private subscriptionIdField As String
        
        Private watermarkField As String
        
        Public Property SubscriptionId() As String
            Get
                Return Me.subscriptionIdField
            End Get
            Set
                Me.subscriptionIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No format check is made. The stored string is written verbatim.
        ''' </summary>
        Public Property Watermark() As String
            Get
                Return Me.watermarkField
            End Get
            Set
                Me.watermarkField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class UnsubscribeType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' The only member of the request. Left null, the Unsubscribe body is written with no child
        ''' elements.
        ''' </summary>
        Private subscriptionIdField As String
        
        Public Property SubscriptionId() As String
            Get
                Return Me.subscriptionIdField
            End Get
            Set
                Me.subscriptionIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class SubscribeType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Typed as the abstract base. Its runtime type decides which element name is used, as set
        ''' by the attributes on Item.
        ''' </summary>
        Private itemField As BaseSubscriptionRequestType
        
        ''' <summary>
        ''' A PullSubscriptionRequestType instance is written as PullSubscriptionRequest, and a
        ''' PushSubscriptionRequestType instance as PushSubscriptionRequest. On reading, the element
        ''' name selects the class to create. An object of any other type is not mapped to either
        ''' name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("PullSubscriptionRequest", GetType(PullSubscriptionRequestType)),  _
         System.Xml.Serialization.XmlElementAttribute("PushSubscriptionRequest", GetType(PushSubscriptionRequestType))>  _
        Public Property Item() As BaseSubscriptionRequestType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class CreateManagedFolderRequestType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Each string becomes a FolderName child in the types namespace. The array is stored and
        ''' returned without copying.
        ''' </summary>
        Private folderNamesField() As String
        
        Private mailboxField As EmailAddressType
        
        ''' <summary>
        ''' Null omits the FolderNames wrapper, and an empty array writes it with no children.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("FolderName", Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property FolderNames() As String()
            Get
                Return Me.folderNamesField
            End Get
            Set
                Me.folderNamesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Declared after FolderNames, so its element follows the folder list in the XML. Unlike
        ''' the OOF requests, it uses EmailAddressType in the messages namespace.
        ''' </summary>
        Public Property Mailbox() As EmailAddressType
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ExpandDLType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' The request's only member. Null leaves the ExpandDL body empty.
        ''' </summary>
        Private mailboxField As EmailAddressType
        
        Public Property Mailbox() As EmailAddressType
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ResolveNamesType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Mixed array of folder ids. Each entry's runtime type picks its element name, as set by
        ''' the attributes on ParentFolderIds.
        ''' </summary>
        Private parentFolderIdsField() As BaseFolderIdType
        
        ''' <summary>
        ''' Written as an element, not an attribute. Null omits it, and no trimming or checking is
        ''' done here.
        ''' </summary>
        Private unresolvedEntryField As String
        
        ''' <summary>
        ''' Serialized as an attribute with no DefaultValue, so it is always written, as "false"
        ''' unless set.
        ''' </summary>
        Private returnFullContactDataField As Boolean
        
        ''' <summary>
        ''' The initializer matches the DefaultValue on SearchScope. A new request then holds the
        ''' default, the serializer omits the attribute while it equals that default, and reading
        ''' XML without the attribute leaves this value in place. Changing one of the two without
        ''' the other breaks that agreement.
        ''' </summary>
        Private searchScopeField As ResolveNamesSearchScopeType = ResolveNamesSearchScopeType.ActiveDirectoryContacts
        
        ''' <summary>
        ''' A DistinguishedFolderIdType entry is written as DistinguishedFolderId and a FolderIdType
        ''' entry as FolderId, both in the types namespace. An entry of another type has no element
        ''' name here.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType), Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FolderId", GetType(FolderIdType), Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property ParentFolderIds() As BaseFolderIdType()
            Get
                Return Me.parentFolderIdsField
            End Get
            Set
                Me.parentFolderIdsField = value
            End Set
        End Property
        
        Public Property UnresolvedEntry() As String
            Get
                Return Me.unresolvedEntryField
            End Get
            Set
                Me.unresolvedEntryField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ReturnFullContactData() As Boolean
            Get
                Return Me.returnFullContactDataField
            End Get
            Set
                Me.returnFullContactDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because of DefaultValue, ActiveDirectoryContacts is never written explicitly. Any other
        ''' scope appears as a SearchScope attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(ResolveNamesSearchScopeType.ActiveDirectoryContacts)>  _
        Public Property SearchScope() As ResolveNamesSearchScopeType
            Get
                Return Me.searchScopeField
            End Get
            Set
                Me.searchScopeField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetAttachmentType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Null omits AttachmentShape. It is written before the AttachmentIds list because it is
        ''' declared first.
        ''' </summary>
        Private attachmentShapeField As AttachmentResponseShapeType
        
        ''' <summary>
        ''' Ids are written as AttachmentId children in the types namespace. The getter returns this
        ''' same array.
        ''' </summary>
        Private attachmentIdsField() As RequestAttachmentIdType
        
        Public Property AttachmentShape() As AttachmentResponseShapeType
            Get
                Return Me.attachmentShapeField
            End Get
            Set
                Me.attachmentShapeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayItemAttribute("AttachmentId", Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property AttachmentIds() As RequestAttachmentIdType()
            Get
                Return Me.attachmentIdsField
            End Get
            Set
                Me.attachmentIdsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class DeleteAttachmentType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' The only member of this request. Each entry becomes an AttachmentId child, and a null
        ''' array sends no AttachmentIds wrapper.
        ''' </summary>
        Private attachmentIdsField() As RequestAttachmentIdType
        
        <System.Xml.Serialization.XmlArrayItemAttribute("AttachmentId", Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property AttachmentIds() As RequestAttachmentIdType()
            Get
                Return Me.attachmentIdsField
            End Get
            Set
                Me.attachmentIdsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class FindItemType
        Inherits BaseRequestType
        
        ''' <summary>
        ''' Field order mirrors the element order written: ItemShape, the paging choice, the
        ''' grouping choice, Restriction, SortOrder, ParentFolderIds. Traversal goes onto the
        ''' request element as an attribute.
        ''' </summary>
        Private itemShapeField As ItemResponseShapeType
        
        ''' <summary>
        ''' Holds at most one paging view. Its runtime type selects the element name, per the
        ''' attributes on Item.
        ''' </summary>
        Private itemField As BasePagingType
        
        ''' <summary>
        ''' Holds at most one grouping. Its runtime type selects the element name, per the
        ''' attributes on Item1.
        ''' </summary>
        Private item1Field As BaseGroupByType
        
        Private restrictionField As RestrictionType
        
        Private sortOrderField() As FieldOrderType
        
        Private parentFolderIdsField() As BaseFolderIdType
        
        Private traversalField As ItemQueryTraversalType
        
        Public Property ItemShape() As ItemResponseShapeType
            Get
                Return Me.itemShapeField
            End Get
            Set
                Me.itemShapeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A CalendarViewType is written as CalendarView, a ContactsViewType as ContactsView, a
        ''' FractionalPageViewType as FractionalPageItemView and an IndexedPageViewType as
        ''' IndexedPageItemView. Null omits paging altogether.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("CalendarView", GetType(CalendarViewType)),  _
         System.Xml.Serialization.XmlElementAttribute("ContactsView", GetType(ContactsViewType)),  _
         System.Xml.Serialization.XmlElementAttribute("FractionalPageItemView", GetType(FractionalPageViewType)),  _
         System.Xml.Serialization.XmlElementAttribute("IndexedPageItemView", GetType(IndexedPageViewType))>  _
        Public Property Item() As BasePagingType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A DistinguishedGroupByType is written as DistinguishedGroupBy and a GroupByType as
        ''' GroupBy. Null sends no grouping element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DistinguishedGroupBy", GetType(DistinguishedGroupByType)),  _
         System.Xml.Serialization.XmlElementAttribute("GroupBy", GetType(GroupByType))>  _
        Public Property Item1() As BaseGroupByType
            Get
                Return Me.item1Field
            End Get
            Set
                Me.item1Field = value
            End Set
        End Property
        
        ''' <summary>
        ''' Stored and written as given. Null omits the Restriction element.
        ''' </summary>
        Public Property Restriction() As RestrictionType
            Get
                Return Me.restrictionField
            End Get
            Set
                Me.restrictionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Entries keep their array order as FieldOrder children in the types namespace. Reordering
        ''' the array reorders them in the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("FieldOrder", Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property SortOrder() As FieldOrderType()
            Get
                Return Me.sortOrderField
            End Get
            Set
                Me.sortOrderField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same mixed mapping as in ResolveNamesType: each entry is written as
        ''' DistinguishedFolderId or FolderId according to its runtime type.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType), Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FolderId", GetType(FolderIdType), Namespace:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property ParentFolderIds() As BaseFolderIdType()
            Get
                Return Me.parentFolderIdsField
            End Get
            Set
                Me.parentFolderIdsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' An enum attribute with no Specified partner or DefaultValue, so it is always written. If
        ''' never assigned, it carries the enum's zero value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Traversal() As ItemQueryTraversalType
            Get
                Return Me.traversalField
            End Get
            Set
                Me.traversalField = value
            End Set
        End Property
    End Class
    
End Namespace
