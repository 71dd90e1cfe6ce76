Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

'The Exchange 2007 SP1 schema types (types.xsd, messages.xsd) that the other proxy files and the
'library's callers reference, with their closure, in the generated style of the other proxy files.
Namespace Exchange2007WebServices

    '''<remarks/>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(EmailAddressType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class BaseEmailAddressType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class EmailAddressType
        Inherits BaseEmailAddressType

        Private nameField As String

        Private emailAddressField As String

        Private routingTypeField As String

        Private mailboxTypeField As MailboxTypeType

        Private mailboxTypeFieldSpecified As Boolean

        Private itemIdField As ItemIdType

        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return Me.emailAddressField
            End Get
            Set
                Me.emailAddressField = value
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

        Public Property MailboxType() As MailboxTypeType
            Get
                Return Me.mailboxTypeField
            End Get
            Set
                Me.mailboxTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MailboxTypeSpecified() As Boolean
            Get
                Return Me.mailboxTypeFieldSpecified
            End Get
            Set
                Me.mailboxTypeFieldSpecified = value
            End Set
        End Property

        Public Property ItemId() As ItemIdType
            Get
                Return Me.itemIdField
            End Get
            Set
                Me.itemIdField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum MailboxTypeType

        Mailbox

        PublicDL

        PrivateDL

        Contact

        PublicFolder
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ItemIdType
        Inherits BaseItemIdType

        Private idField As String

        Private changeKeyField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ChangeKey() As String
            Get
                Return Me.changeKeyField
            End Get
            Set
                Me.changeKeyField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(RecurringMasterItemIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OccurrenceItemIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ItemIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RootItemIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RequestAttachmentIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AttachmentIdType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class BaseItemIdType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SingleRecipientType

        Private itemField As EmailAddressType

        <System.Xml.Serialization.XmlElementAttribute("Mailbox")>  _
        Public Property Item() As EmailAddressType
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum UnindexedFieldURIType

        <System.Xml.Serialization.XmlEnumAttribute("folder:FolderId")>  _
        folderFolderId

        <System.Xml.Serialization.XmlEnumAttribute("folder:ParentFolderId")>  _
        folderParentFolderId

        <System.Xml.Serialization.XmlEnumAttribute("folder:DisplayName")>  _
        folderDisplayName

        <System.Xml.Serialization.XmlEnumAttribute("folder:UnreadCount")>  _
        folderUnreadCount

        <System.Xml.Serialization.XmlEnumAttribute("folder:TotalCount")>  _
        folderTotalCount

        <System.Xml.Serialization.XmlEnumAttribute("folder:ChildFolderCount")>  _
        folderChildFolderCount

        <System.Xml.Serialization.XmlEnumAttribute("folder:FolderClass")>  _
        folderFolderClass

        <System.Xml.Serialization.XmlEnumAttribute("folder:SearchParameters")>  _
        folderSearchParameters

        <System.Xml.Serialization.XmlEnumAttribute("folder:ManagedFolderInformation")>  _
        folderManagedFolderInformation

        <System.Xml.Serialization.XmlEnumAttribute("folder:PermissionSet")>  _
        folderPermissionSet

        <System.Xml.Serialization.XmlEnumAttribute("folder:EffectiveRights")>  _
        folderEffectiveRights

        <System.Xml.Serialization.XmlEnumAttribute("item:ItemId")>  _
        itemItemId

        <System.Xml.Serialization.XmlEnumAttribute("item:ParentFolderId")>  _
        itemParentFolderId

        <System.Xml.Serialization.XmlEnumAttribute("item:ItemClass")>  _
        itemItemClass

        <System.Xml.Serialization.XmlEnumAttribute("item:MimeContent")>  _
        itemMimeContent

        <System.Xml.Serialization.XmlEnumAttribute("item:Attachments")>  _
        itemAttachments

        <System.Xml.Serialization.XmlEnumAttribute("item:Subject")>  _
        itemSubject

        <System.Xml.Serialization.XmlEnumAttribute("item:DateTimeReceived")>  _
        itemDateTimeReceived

        <System.Xml.Serialization.XmlEnumAttribute("item:Size")>  _
        itemSize

        <System.Xml.Serialization.XmlEnumAttribute("item:Categories")>  _
        itemCategories

        <System.Xml.Serialization.XmlEnumAttribute("item:HasAttachments")>  _
        itemHasAttachments

        <System.Xml.Serialization.XmlEnumAttribute("item:Importance")>  _
        itemImportance

        <System.Xml.Serialization.XmlEnumAttribute("item:InReplyTo")>  _
        itemInReplyTo

        <System.Xml.Serialization.XmlEnumAttribute("item:InternetMessageHeaders")>  _
        itemInternetMessageHeaders

        <System.Xml.Serialization.XmlEnumAttribute("item:IsDraft")>  _
        itemIsDraft

        <System.Xml.Serialization.XmlEnumAttribute("item:IsFromMe")>  _
        itemIsFromMe

        <System.Xml.Serialization.XmlEnumAttribute("item:IsResend")>  _
        itemIsResend

        <System.Xml.Serialization.XmlEnumAttribute("item:IsSubmitted")>  _
        itemIsSubmitted

        <System.Xml.Serialization.XmlEnumAttribute("item:IsUnmodified")>  _
        itemIsUnmodified

        <System.Xml.Serialization.XmlEnumAttribute("item:DateTimeSent")>  _
        itemDateTimeSent

        <System.Xml.Serialization.XmlEnumAttribute("item:DateTimeCreated")>  _
        itemDateTimeCreated

        <System.Xml.Serialization.XmlEnumAttribute("item:Body")>  _
        itemBody

        <System.Xml.Serialization.XmlEnumAttribute("item:ResponseObjects")>  _
        itemResponseObjects

        <System.Xml.Serialization.XmlEnumAttribute("item:Sensitivity")>  _
        itemSensitivity

        <System.Xml.Serialization.XmlEnumAttribute("item:ReminderDueBy")>  _
        itemReminderDueBy

        <System.Xml.Serialization.XmlEnumAttribute("item:ReminderIsSet")>  _
        itemReminderIsSet

        <System.Xml.Serialization.XmlEnumAttribute("item:ReminderMinutesBeforeStart")>  _
        itemReminderMinutesBeforeStart

        <System.Xml.Serialization.XmlEnumAttribute("item:DisplayTo")>  _
        itemDisplayTo

        <System.Xml.Serialization.XmlEnumAttribute("item:DisplayCc")>  _
        itemDisplayCc

        <System.Xml.Serialization.XmlEnumAttribute("item:Culture")>  _
        itemCulture

        <System.Xml.Serialization.XmlEnumAttribute("item:EffectiveRights")>  _
        itemEffectiveRights

        <System.Xml.Serialization.XmlEnumAttribute("item:LastModifiedName")>  _
        itemLastModifiedName

        <System.Xml.Serialization.XmlEnumAttribute("item:LastModifiedTime")>  _
        itemLastModifiedTime

        <System.Xml.Serialization.XmlEnumAttribute("message:ConversationIndex")>  _
        messageConversationIndex

        <System.Xml.Serialization.XmlEnumAttribute("message:ConversationTopic")>  _
        messageConversationTopic

        <System.Xml.Serialization.XmlEnumAttribute("message:InternetMessageId")>  _
        messageInternetMessageId

        <System.Xml.Serialization.XmlEnumAttribute("message:IsRead")>  _
        messageIsRead

        <System.Xml.Serialization.XmlEnumAttribute("message:IsResponseRequested")>  _
        messageIsResponseRequested

        <System.Xml.Serialization.XmlEnumAttribute("message:IsReadReceiptRequested")>  _
        messageIsReadReceiptRequested

        <System.Xml.Serialization.XmlEnumAttribute("message:IsDeliveryReceiptRequested")>  _
        messageIsDeliveryReceiptRequested

        <System.Xml.Serialization.XmlEnumAttribute("message:ReceivedBy")>  _
        messageReceivedBy

        <System.Xml.Serialization.XmlEnumAttribute("message:ReceivedRepresenting")>  _
        messageReceivedRepresenting

        <System.Xml.Serialization.XmlEnumAttribute("message:References")>  _
        messageReferences

        <System.Xml.Serialization.XmlEnumAttribute("message:ReplyTo")>  _
        messageReplyTo

        <System.Xml.Serialization.XmlEnumAttribute("message:From")>  _
        messageFrom

        <System.Xml.Serialization.XmlEnumAttribute("message:Sender")>  _
        messageSender

        <System.Xml.Serialization.XmlEnumAttribute("message:ToRecipients")>  _
        messageToRecipients

        <System.Xml.Serialization.XmlEnumAttribute("message:CcRecipients")>  _
        messageCcRecipients

        <System.Xml.Serialization.XmlEnumAttribute("message:BccRecipients")>  _
        messageBccRecipients

        <System.Xml.Serialization.XmlEnumAttribute("meeting:AssociatedCalendarItemId")>  _
        meetingAssociatedCalendarItemId

        <System.Xml.Serialization.XmlEnumAttribute("meeting:IsDelegated")>  _
        meetingIsDelegated

        <System.Xml.Serialization.XmlEnumAttribute("meeting:IsOutOfDate")>  _
        meetingIsOutOfDate

        <System.Xml.Serialization.XmlEnumAttribute("meeting:HasBeenProcessed")>  _
        meetingHasBeenProcessed

        <System.Xml.Serialization.XmlEnumAttribute("meeting:ResponseType")>  _
        meetingResponseType

        <System.Xml.Serialization.XmlEnumAttribute("meetingRequest:MeetingRequestType")>  _
        meetingRequestMeetingRequestType

        <System.Xml.Serialization.XmlEnumAttribute("meetingRequest:IntendedFreeBusyStatus")>  _
        meetingRequestIntendedFreeBusyStatus

        <System.Xml.Serialization.XmlEnumAttribute("calendar:Start")>  _
        calendarStart

        <System.Xml.Serialization.XmlEnumAttribute("calendar:End")>  _
        calendarEnd

        <System.Xml.Serialization.XmlEnumAttribute("calendar:OriginalStart")>  _
        calendarOriginalStart

        <System.Xml.Serialization.XmlEnumAttribute("calendar:IsAllDayEvent")>  _
        calendarIsAllDayEvent

        <System.Xml.Serialization.XmlEnumAttribute("calendar:LegacyFreeBusyStatus")>  _
        calendarLegacyFreeBusyStatus

        <System.Xml.Serialization.XmlEnumAttribute("calendar:Location")>  _
        calendarLocation

        <System.Xml.Serialization.XmlEnumAttribute("calendar:When")>  _
        calendarWhen

        <System.Xml.Serialization.XmlEnumAttribute("calendar:IsMeeting")>  _
        calendarIsMeeting

        <System.Xml.Serialization.XmlEnumAttribute("calendar:IsCancelled")>  _
        calendarIsCancelled

        <System.Xml.Serialization.XmlEnumAttribute("calendar:IsRecurring")>  _
        calendarIsRecurring

        <System.Xml.Serialization.XmlEnumAttribute("calendar:MeetingRequestWasSent")>  _
        calendarMeetingRequestWasSent

        <System.Xml.Serialization.XmlEnumAttribute("calendar:IsResponseRequested")>  _
        calendarIsResponseRequested

        <System.Xml.Serialization.XmlEnumAttribute("calendar:CalendarItemType")>  _
        calendarCalendarItemType

        <System.Xml.Serialization.XmlEnumAttribute("calendar:MyResponseType")>  _
        calendarMyResponseType

        <System.Xml.Serialization.XmlEnumAttribute("calendar:Organizer")>  _
        calendarOrganizer

        <System.Xml.Serialization.XmlEnumAttribute("calendar:RequiredAttendees")>  _
        calendarRequiredAttendees

        <System.Xml.Serialization.XmlEnumAttribute("calendar:OptionalAttendees")>  _
        calendarOptionalAttendees

        <System.Xml.Serialization.XmlEnumAttribute("calendar:Resources")>  _
        calendarResources

        <System.Xml.Serialization.XmlEnumAttribute("calendar:ConflictingMeetingCount")>  _
        calendarConflictingMeetingCount

        <System.Xml.Serialization.XmlEnumAttribute("calendar:AdjacentMeetingCount")>  _
        calendarAdjacentMeetingCount

        <System.Xml.Serialization.XmlEnumAttribute("calendar:ConflictingMeetings")>  _
        calendarConflictingMeetings

        <System.Xml.Serialization.XmlEnumAttribute("calendar:AdjacentMeetings")>  _
        calendarAdjacentMeetings

        <System.Xml.Serialization.XmlEnumAttribute("calendar:Duration")>  _
        calendarDuration

        <System.Xml.Serialization.XmlEnumAttribute("calendar:TimeZone")>  _
        calendarTimeZone

        <System.Xml.Serialization.XmlEnumAttribute("calendar:AppointmentReplyTime")>  _
        calendarAppointmentReplyTime

        <System.Xml.Serialization.XmlEnumAttribute("calendar:AppointmentSequenceNumber")>  _
        calendarAppointmentSequenceNumber

        <System.Xml.Serialization.XmlEnumAttribute("calendar:AppointmentState")>  _
        calendarAppointmentState

        <System.Xml.Serialization.XmlEnumAttribute("calendar:Recurrence")>  _
        calendarRecurrence

        <System.Xml.Serialization.XmlEnumAttribute("calendar:FirstOccurrence")>  _
        calendarFirstOccurrence

        <System.Xml.Serialization.XmlEnumAttribute("calendar:LastOccurrence")>  _
        calendarLastOccurrence

        <System.Xml.Serialization.XmlEnumAttribute("calendar:ModifiedOccurrences")>  _
        calendarModifiedOccurrences

        <System.Xml.Serialization.XmlEnumAttribute("calendar:DeletedOccurrences")>  _
        calendarDeletedOccurrences

        <System.Xml.Serialization.XmlEnumAttribute("calendar:MeetingTimeZone")>  _
        calendarMeetingTimeZone

        <System.Xml.Serialization.XmlEnumAttribute("calendar:ConferenceType")>  _
        calendarConferenceType

        <System.Xml.Serialization.XmlEnumAttribute("calendar:AllowNewTimeProposal")>  _
        calendarAllowNewTimeProposal

        <System.Xml.Serialization.XmlEnumAttribute("calendar:IsOnlineMeeting")>  _
        calendarIsOnlineMeeting

        <System.Xml.Serialization.XmlEnumAttribute("calendar:MeetingWorkspaceUrl")>  _
        calendarMeetingWorkspaceUrl

        <System.Xml.Serialization.XmlEnumAttribute("calendar:NetShowUrl")>  _
        calendarNetShowUrl

        <System.Xml.Serialization.XmlEnumAttribute("calendar:UID")>  _
        calendarUID

        <System.Xml.Serialization.XmlEnumAttribute("calendar:RecurrenceId")>  _
        calendarRecurrenceId

        <System.Xml.Serialization.XmlEnumAttribute("calendar:DateTimeStamp")>  _
        calendarDateTimeStamp

        <System.Xml.Serialization.XmlEnumAttribute("task:ActualWork")>  _
        taskActualWork

        <System.Xml.Serialization.XmlEnumAttribute("task:AssignedTime")>  _
        taskAssignedTime

        <System.Xml.Serialization.XmlEnumAttribute("task:BillingInformation")>  _
        taskBillingInformation

        <System.Xml.Serialization.XmlEnumAttribute("task:ChangeCount")>  _
        taskChangeCount

        <System.Xml.Serialization.XmlEnumAttribute("task:Companies")>  _
        taskCompanies

        <System.Xml.Serialization.XmlEnumAttribute("task:CompleteDate")>  _
        taskCompleteDate

        <System.Xml.Serialization.XmlEnumAttribute("task:Contacts")>  _
        taskContacts

        <System.Xml.Serialization.XmlEnumAttribute("task:DelegationState")>  _
        taskDelegationState

        <System.Xml.Serialization.XmlEnumAttribute("task:Delegator")>  _
        taskDelegator

        <System.Xml.Serialization.XmlEnumAttribute("task:DueDate")>  _
        taskDueDate

        <System.Xml.Serialization.XmlEnumAttribute("task:IsAssignmentEditable")>  _
        taskIsAssignmentEditable

        <System.Xml.Serialization.XmlEnumAttribute("task:IsComplete")>  _
        taskIsComplete

        <System.Xml.Serialization.XmlEnumAttribute("task:IsRecurring")>  _
        taskIsRecurring

        <System.Xml.Serialization.XmlEnumAttribute("task:IsTeamTask")>  _
        taskIsTeamTask

        <System.Xml.Serialization.XmlEnumAttribute("task:Mileage")>  _
        taskMileage

        <System.Xml.Serialization.XmlEnumAttribute("task:Owner")>  _
        taskOwner

        <System.Xml.Serialization.XmlEnumAttribute("task:PercentComplete")>  _
        taskPercentComplete

        <System.Xml.Serialization.XmlEnumAttribute("task:Recurrence")>  _
        taskRecurrence

        <System.Xml.Serialization.XmlEnumAttribute("task:StartDate")>  _
        taskStartDate

        <System.Xml.Serialization.XmlEnumAttribute("task:Status")>  _
        taskStatus

        <System.Xml.Serialization.XmlEnumAttribute("task:StatusDescription")>  _
        taskStatusDescription

        <System.Xml.Serialization.XmlEnumAttribute("task:TotalWork")>  _
        taskTotalWork

        <System.Xml.Serialization.XmlEnumAttribute("contacts:AssistantName")>  _
        contactsAssistantName

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Birthday")>  _
        contactsBirthday

        <System.Xml.Serialization.XmlEnumAttribute("contacts:BusinessHomePage")>  _
        contactsBusinessHomePage

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Children")>  _
        contactsChildren

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Companies")>  _
        contactsCompanies

        <System.Xml.Serialization.XmlEnumAttribute("contacts:CompanyName")>  _
        contactsCompanyName

        <System.Xml.Serialization.XmlEnumAttribute("contacts:CompleteName")>  _
        contactsCompleteName

        <System.Xml.Serialization.XmlEnumAttribute("contacts:ContactSource")>  _
        contactsContactSource

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Culture")>  _
        contactsCulture

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Department")>  _
        contactsDepartment

        <System.Xml.Serialization.XmlEnumAttribute("contacts:DisplayName")>  _
        contactsDisplayName

        <System.Xml.Serialization.XmlEnumAttribute("contacts:EmailAddresses")>  _
        contactsEmailAddresses

        <System.Xml.Serialization.XmlEnumAttribute("contacts:FileAs")>  _
        contactsFileAs

        <System.Xml.Serialization.XmlEnumAttribute("contacts:FileAsMapping")>  _
        contactsFileAsMapping

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Generation")>  _
        contactsGeneration

        <System.Xml.Serialization.XmlEnumAttribute("contacts:GivenName")>  _
        contactsGivenName

        <System.Xml.Serialization.XmlEnumAttribute("contacts:ImAddresses")>  _
        contactsImAddresses

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Initials")>  _
        contactsInitials

        <System.Xml.Serialization.XmlEnumAttribute("contacts:JobTitle")>  _
        contactsJobTitle

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Manager")>  _
        contactsManager

        <System.Xml.Serialization.XmlEnumAttribute("contacts:MiddleName")>  _
        contactsMiddleName

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Mileage")>  _
        contactsMileage

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Nickname")>  _
        contactsNickname

        <System.Xml.Serialization.XmlEnumAttribute("contacts:OfficeLocation")>  _
        contactsOfficeLocation

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PhoneNumbers")>  _
        contactsPhoneNumbers

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PhysicalAddresses")>  _
        contactsPhysicalAddresses

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PostalAddressIndex")>  _
        contactsPostalAddressIndex

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Profession")>  _
        contactsProfession

        <System.Xml.Serialization.XmlEnumAttribute("contacts:SpouseName")>  _
        contactsSpouseName

        <System.Xml.Serialization.XmlEnumAttribute("contacts:Surname")>  _
        contactsSurname

        <System.Xml.Serialization.XmlEnumAttribute("contacts:WeddingAnniversary")>  _
        contactsWeddingAnniversary

        <System.Xml.Serialization.XmlEnumAttribute("postitem:PostedTime")>  _
        postitemPostedTime
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DictionaryURIType

        <System.Xml.Serialization.XmlEnumAttribute("item:InternetMessageHeader")>  _
        itemInternetMessageHeader

        <System.Xml.Serialization.XmlEnumAttribute("contacts:ImAddress")>  _
        contactsImAddress

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PhysicalAddress:Street")>  _
        contactsPhysicalAddressStreet

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PhysicalAddress:City")>  _
        contactsPhysicalAddressCity

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PhysicalAddress:State")>  _
        contactsPhysicalAddressState

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PhysicalAddress:CountryOrRegion")>  _
        contactsPhysicalAddressCountryOrRegion

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PhysicalAddress:PostalCode")>  _
        contactsPhysicalAddressPostalCode

        <System.Xml.Serialization.XmlEnumAttribute("contacts:PhoneNumber")>  _
        contactsPhoneNumber

        <System.Xml.Serialization.XmlEnumAttribute("contacts:EmailAddress")>  _
        contactsEmailAddress
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ExceptionPropertyURIType

        <System.Xml.Serialization.XmlEnumAttribute("attachment:Name")>  _
        attachmentName

        <System.Xml.Serialization.XmlEnumAttribute("attachment:ContentType")>  _
        attachmentContentType

        <System.Xml.Serialization.XmlEnumAttribute("attachment:Content")>  _
        attachmentContent

        <System.Xml.Serialization.XmlEnumAttribute("recurrence:Month")>  _
        recurrenceMonth

        <System.Xml.Serialization.XmlEnumAttribute("recurrence:DayOfWeekIndex")>  _
        recurrenceDayOfWeekIndex

        <System.Xml.Serialization.XmlEnumAttribute("recurrence:DaysOfWeek")>  _
        recurrenceDaysOfWeek

        <System.Xml.Serialization.XmlEnumAttribute("recurrence:DayOfMonth")>  _
        recurrenceDayOfMonth

        <System.Xml.Serialization.XmlEnumAttribute("recurrence:Interval")>  _
        recurrenceInterval

        <System.Xml.Serialization.XmlEnumAttribute("recurrence:NumberOfOccurrences")>  _
        recurrenceNumberOfOccurrences

        <System.Xml.Serialization.XmlEnumAttribute("timezone:Offset")>  _
        timezoneOffset
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DistinguishedPropertySetType

        Meeting

        Appointment

        Common

        PublicStrings

        Address

        InternetHeaders

        CalendarAssistant

        UnifiedMessaging

        Task
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum MapiPropertyTypeType

        ApplicationTime

        ApplicationTimeArray

        Binary

        BinaryArray

        [Boolean]

        CLSID

        CLSIDArray

        Currency

        CurrencyArray

        [Double]

        DoubleArray

        [Error]

        Float

        FloatArray

        [Integer]

        IntegerArray

        [Long]

        LongArray

        Null

        [Object]

        ObjectArray

        [Short]

        ShortArray

        SystemTime

        SystemTimeArray

        [String]

        StringArray
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DefaultShapeNamesType

        IdOnly

        [Default]

        AllProperties
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum BodyTypeResponseType

        Best

        HTML

        Text
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class CalendarItemType
        Inherits ItemType

        Private uIDField As String

        Private recurrenceIdField As Date

        Private recurrenceIdFieldSpecified As Boolean

        Private dateTimeStampField As Date

        Private dateTimeStampFieldSpecified As Boolean

        Private startField As Date

        Private startFieldSpecified As Boolean

        Private endField As Date

        Private endFieldSpecified As Boolean

        Private originalStartField As Date

        Private originalStartFieldSpecified As Boolean

        Private isAllDayEventField As Boolean

        Private isAllDayEventFieldSpecified As Boolean

        Private legacyFreeBusyStatusField As LegacyFreeBusyType

        Private legacyFreeBusyStatusFieldSpecified As Boolean

        Private locationField As String

        Private whenField As String

        Private isMeetingField As Boolean

        Private isMeetingFieldSpecified As Boolean

        Private isCancelledField As Boolean

        Private isCancelledFieldSpecified As Boolean

        Private isRecurringField As Boolean

        Private isRecurringFieldSpecified As Boolean

        Private meetingRequestWasSentField As Boolean

        Private meetingRequestWasSentFieldSpecified As Boolean

        Private isResponseRequestedField As Boolean

        Private isResponseRequestedFieldSpecified As Boolean

        Private calendarItemType1Field As CalendarItemTypeType

        Private calendarItemType1FieldSpecified As Boolean

        Private myResponseTypeField As ResponseTypeType

        Private myResponseTypeFieldSpecified As Boolean

        Private organizerField As SingleRecipientType

        Private requiredAttendeesField() As AttendeeType

        Private optionalAttendeesField() As AttendeeType

        Private resourcesField() As AttendeeType

        Private conflictingMeetingCountField As Integer

        Private conflictingMeetingCountFieldSpecified As Boolean

        Private adjacentMeetingCountField As Integer

        Private adjacentMeetingCountFieldSpecified As Boolean

        Private conflictingMeetingsField As NonEmptyArrayOfAllItemsType

        Private adjacentMeetingsField As NonEmptyArrayOfAllItemsType

        Private durationField As String

        Private timeZoneField As String

        Private appointmentReplyTimeField As Date

        Private appointmentReplyTimeFieldSpecified As Boolean

        Private appointmentSequenceNumberField As Integer

        Private appointmentSequenceNumberFieldSpecified As Boolean

        Private appointmentStateField As Integer

        Private appointmentStateFieldSpecified As Boolean

        Private recurrenceField As RecurrenceType

        Private firstOccurrenceField As OccurrenceInfoType

        Private lastOccurrenceField As OccurrenceInfoType

        Private modifiedOccurrencesField() As OccurrenceInfoType

        Private deletedOccurrencesField() As DeletedOccurrenceInfoType

        Private meetingTimeZoneField As TimeZoneType

        Private conferenceTypeField As Integer

        Private conferenceTypeFieldSpecified As Boolean

        Private allowNewTimeProposalField As Boolean

        Private allowNewTimeProposalFieldSpecified As Boolean

        Private isOnlineMeetingField As Boolean

        Private isOnlineMeetingFieldSpecified As Boolean

        Private meetingWorkspaceUrlField As String

        Private netShowUrlField As String

        Public Property UID() As String
            Get
                Return Me.uIDField
            End Get
            Set
                Me.uIDField = value
            End Set
        End Property

        Public Property RecurrenceId() As Date
            Get
                Return Me.recurrenceIdField
            End Get
            Set
                Me.recurrenceIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RecurrenceIdSpecified() As Boolean
            Get
                Return Me.recurrenceIdFieldSpecified
            End Get
            Set
                Me.recurrenceIdFieldSpecified = value
            End Set
        End Property

        Public Property DateTimeStamp() As Date
            Get
                Return Me.dateTimeStampField
            End Get
            Set
                Me.dateTimeStampField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DateTimeStampSpecified() As Boolean
            Get
                Return Me.dateTimeStampFieldSpecified
            End Get
            Set
                Me.dateTimeStampFieldSpecified = value
            End Set
        End Property

        Public Property Start() As Date
            Get
                Return Me.startField
            End Get
            Set
                Me.startField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StartSpecified() As Boolean
            Get
                Return Me.startFieldSpecified
            End Get
            Set
                Me.startFieldSpecified = value
            End Set
        End Property

        Public Property [End]() As Date
            Get
                Return Me.endField
            End Get
            Set
                Me.endField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property EndSpecified() As Boolean
            Get
                Return Me.endFieldSpecified
            End Get
            Set
                Me.endFieldSpecified = value
            End Set
        End Property

        Public Property OriginalStart() As Date
            Get
                Return Me.originalStartField
            End Get
            Set
                Me.originalStartField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OriginalStartSpecified() As Boolean
            Get
                Return Me.originalStartFieldSpecified
            End Get
            Set
                Me.originalStartFieldSpecified = value
            End Set
        End Property

        Public Property IsAllDayEvent() As Boolean
            Get
                Return Me.isAllDayEventField
            End Get
            Set
                Me.isAllDayEventField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsAllDayEventSpecified() As Boolean
            Get
                Return Me.isAllDayEventFieldSpecified
            End Get
            Set
                Me.isAllDayEventFieldSpecified = value
            End Set
        End Property

        Public Property LegacyFreeBusyStatus() As LegacyFreeBusyType
            Get
                Return Me.legacyFreeBusyStatusField
            End Get
            Set
                Me.legacyFreeBusyStatusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LegacyFreeBusyStatusSpecified() As Boolean
            Get
                Return Me.legacyFreeBusyStatusFieldSpecified
            End Get
            Set
                Me.legacyFreeBusyStatusFieldSpecified = value
            End Set
        End Property

        Public Property Location() As String
            Get
                Return Me.locationField
            End Get
            Set
                Me.locationField = value
            End Set
        End Property

        Public Property [When]() As String
            Get
                Return Me.whenField
            End Get
            Set
                Me.whenField = value
            End Set
        End Property

        Public Property IsMeeting() As Boolean
            Get
                Return Me.isMeetingField
            End Get
            Set
                Me.isMeetingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsMeetingSpecified() As Boolean
            Get
                Return Me.isMeetingFieldSpecified
            End Get
            Set
                Me.isMeetingFieldSpecified = value
            End Set
        End Property

        Public Property IsCancelled() As Boolean
            Get
                Return Me.isCancelledField
            End Get
            Set
                Me.isCancelledField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsCancelledSpecified() As Boolean
            Get
                Return Me.isCancelledFieldSpecified
            End Get
            Set
                Me.isCancelledFieldSpecified = value
            End Set
        End Property

        Public Property IsRecurring() As Boolean
            Get
                Return Me.isRecurringField
            End Get
            Set
                Me.isRecurringField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsRecurringSpecified() As Boolean
            Get
                Return Me.isRecurringFieldSpecified
            End Get
            Set
                Me.isRecurringFieldSpecified = value
            End Set
        End Property

        Public Property MeetingRequestWasSent() As Boolean
            Get
                Return Me.meetingRequestWasSentField
            End Get
            Set
                Me.meetingRequestWasSentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MeetingRequestWasSentSpecified() As Boolean
            Get
                Return Me.meetingRequestWasSentFieldSpecified
            End Get
            Set
                Me.meetingRequestWasSentFieldSpecified = value
            End Set
        End Property

        Public Property IsResponseRequested() As Boolean
            Get
                Return Me.isResponseRequestedField
            End Get
            Set
                Me.isResponseRequestedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsResponseRequestedSpecified() As Boolean
            Get
                Return Me.isResponseRequestedFieldSpecified
            End Get
            Set
                Me.isResponseRequestedFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("CalendarItemType")>  _
        Public Property CalendarItemType1() As CalendarItemTypeType
            Get
                Return Me.calendarItemType1Field
            End Get
            Set
                Me.calendarItemType1Field = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CalendarItemType1Specified() As Boolean
            Get
                Return Me.calendarItemType1FieldSpecified
            End Get
            Set
                Me.calendarItemType1FieldSpecified = value
            End Set
        End Property

        Public Property MyResponseType() As ResponseTypeType
            Get
                Return Me.myResponseTypeField
            End Get
            Set
                Me.myResponseTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MyResponseTypeSpecified() As Boolean
            Get
                Return Me.myResponseTypeFieldSpecified
            End Get
            Set
                Me.myResponseTypeFieldSpecified = value
            End Set
        End Property

        Public Property Organizer() As SingleRecipientType
            Get
                Return Me.organizerField
            End Get
            Set
                Me.organizerField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Attendee", IsNullable:=false)>  _
        Public Property RequiredAttendees() As AttendeeType()
            Get
                Return Me.requiredAttendeesField
            End Get
            Set
                Me.requiredAttendeesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Attendee", IsNullable:=false)>  _
        Public Property OptionalAttendees() As AttendeeType()
            Get
                Return Me.optionalAttendeesField
            End Get
            Set
                Me.optionalAttendeesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Attendee", IsNullable:=false)>  _
        Public Property Resources() As AttendeeType()
            Get
                Return Me.resourcesField
            End Get
            Set
                Me.resourcesField = value
            End Set
        End Property

        Public Property ConflictingMeetingCount() As Integer
            Get
                Return Me.conflictingMeetingCountField
            End Get
            Set
                Me.conflictingMeetingCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ConflictingMeetingCountSpecified() As Boolean
            Get
                Return Me.conflictingMeetingCountFieldSpecified
            End Get
            Set
                Me.conflictingMeetingCountFieldSpecified = value
            End Set
        End Property

        Public Property AdjacentMeetingCount() As Integer
            Get
                Return Me.adjacentMeetingCountField
            End Get
            Set
                Me.adjacentMeetingCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AdjacentMeetingCountSpecified() As Boolean
            Get
                Return Me.adjacentMeetingCountFieldSpecified
            End Get
            Set
                Me.adjacentMeetingCountFieldSpecified = value
            End Set
        End Property

        Public Property ConflictingMeetings() As NonEmptyArrayOfAllItemsType
            Get
                Return Me.conflictingMeetingsField
            End Get
            Set
                Me.conflictingMeetingsField = value
            End Set
        End Property

        Public Property AdjacentMeetings() As NonEmptyArrayOfAllItemsType
            Get
                Return Me.adjacentMeetingsField
            End Get
            Set
                Me.adjacentMeetingsField = value
            End Set
        End Property

        Public Property Duration() As String
            Get
                Return Me.durationField
            End Get
            Set
                Me.durationField = value
            End Set
        End Property

        Public Property TimeZone() As String
            Get
                Return Me.timeZoneField
            End Get
            Set
                Me.timeZoneField = value
            End Set
        End Property

        Public Property AppointmentReplyTime() As Date
            Get
                Return Me.appointmentReplyTimeField
            End Get
            Set
                Me.appointmentReplyTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AppointmentReplyTimeSpecified() As Boolean
            Get
                Return Me.appointmentReplyTimeFieldSpecified
            End Get
            Set
                Me.appointmentReplyTimeFieldSpecified = value
            End Set
        End Property

        Public Property AppointmentSequenceNumber() As Integer
            Get
                Return Me.appointmentSequenceNumberField
            End Get
            Set
                Me.appointmentSequenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AppointmentSequenceNumberSpecified() As Boolean
            Get
                Return Me.appointmentSequenceNumberFieldSpecified
            End Get
            Set
                Me.appointmentSequenceNumberFieldSpecified = value
            End Set
        End Property

        Public Property AppointmentState() As Integer
            Get
                Return Me.appointmentStateField
            End Get
            Set
                Me.appointmentStateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AppointmentStateSpecified() As Boolean
            Get
                Return Me.appointmentStateFieldSpecified
            End Get
            Set
                Me.appointmentStateFieldSpecified = value
            End Set
        End Property

        Public Property Recurrence() As RecurrenceType
            Get
                Return Me.recurrenceField
            End Get
            Set
                Me.recurrenceField = value
            End Set
        End Property

        Public Property FirstOccurrence() As OccurrenceInfoType
            Get
                Return Me.firstOccurrenceField
            End Get
            Set
                Me.firstOccurrenceField = value
            End Set
        End Property

        Public Property LastOccurrence() As OccurrenceInfoType
            Get
                Return Me.lastOccurrenceField
            End Get
            Set
                Me.lastOccurrenceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Occurrence", IsNullable:=false)>  _
        Public Property ModifiedOccurrences() As OccurrenceInfoType()
            Get
                Return Me.modifiedOccurrencesField
            End Get
            Set
                Me.modifiedOccurrencesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("DeletedOccurrence", IsNullable:=false)>  _
        Public Property DeletedOccurrences() As DeletedOccurrenceInfoType()
            Get
                Return Me.deletedOccurrencesField
            End Get
            Set
                Me.deletedOccurrencesField = value
            End Set
        End Property

        Public Property MeetingTimeZone() As TimeZoneType
            Get
                Return Me.meetingTimeZoneField
            End Get
            Set
                Me.meetingTimeZoneField = value
            End Set
        End Property

        Public Property ConferenceType() As Integer
            Get
                Return Me.conferenceTypeField
            End Get
            Set
                Me.conferenceTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ConferenceTypeSpecified() As Boolean
            Get
                Return Me.conferenceTypeFieldSpecified
            End Get
            Set
                Me.conferenceTypeFieldSpecified = value
            End Set
        End Property

        Public Property AllowNewTimeProposal() As Boolean
            Get
                Return Me.allowNewTimeProposalField
            End Get
            Set
                Me.allowNewTimeProposalField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AllowNewTimeProposalSpecified() As Boolean
            Get
                Return Me.allowNewTimeProposalFieldSpecified
            End Get
            Set
                Me.allowNewTimeProposalFieldSpecified = value
            End Set
        End Property

        Public Property IsOnlineMeeting() As Boolean
            Get
                Return Me.isOnlineMeetingField
            End Get
            Set
                Me.isOnlineMeetingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsOnlineMeetingSpecified() As Boolean
            Get
                Return Me.isOnlineMeetingFieldSpecified
            End Get
            Set
                Me.isOnlineMeetingFieldSpecified = value
            End Set
        End Property

        Public Property MeetingWorkspaceUrl() As String
            Get
                Return Me.meetingWorkspaceUrlField
            End Get
            Set
                Me.meetingWorkspaceUrlField = value
            End Set
        End Property

        Public Property NetShowUrl() As String
            Get
                Return Me.netShowUrlField
            End Get
            Set
                Me.netShowUrlField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum LegacyFreeBusyType

        Free

        Tentative

        Busy

        OOF

        NoData
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum CalendarItemTypeType

        [Single]

        Occurrence

        Exception

        RecurringMaster
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ResponseTypeType

        Unknown

        Organizer

        Tentative

        Accept

        Decline

        NoResponseReceived
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AttendeeType

        Private mailboxField As EmailAddressType

        Private responseTypeField As ResponseTypeType

        Private responseTypeFieldSpecified As Boolean

        Private lastResponseTimeField As Date

        Private lastResponseTimeFieldSpecified As Boolean

        Public Property Mailbox() As EmailAddressType
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property

        Public Property ResponseType() As ResponseTypeType
            Get
                Return Me.responseTypeField
            End Get
            Set
                Me.responseTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ResponseTypeSpecified() As Boolean
            Get
                Return Me.responseTypeFieldSpecified
            End Get
            Set
                Me.responseTypeFieldSpecified = value
            End Set
        End Property

        Public Property LastResponseTime() As Date
            Get
                Return Me.lastResponseTimeField
            End Get
            Set
                Me.lastResponseTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LastResponseTimeSpecified() As Boolean
            Get
                Return Me.lastResponseTimeFieldSpecified
            End Get
            Set
                Me.lastResponseTimeFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class NonEmptyArrayOfAllItemsType

        Private itemsField() As ItemType

        <System.Xml.Serialization.XmlElementAttribute("AcceptItem", GetType(AcceptItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("CalendarItem", GetType(CalendarItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("CancelCalendarItem", GetType(CancelCalendarItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Contact", GetType(ContactItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("DeclineItem", GetType(DeclineItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("DistributionList", GetType(DistributionListType)),  _
         System.Xml.Serialization.XmlElementAttribute("ForwardItem", GetType(ForwardItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Item", GetType(ItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingCancellation", GetType(MeetingCancellationMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingMessage", GetType(MeetingMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingRequest", GetType(MeetingRequestMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingResponse", GetType(MeetingResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("Message", GetType(MessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("PostItem", GetType(PostItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("PostReplyItem", GetType(PostReplyItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("RemoveItem", GetType(RemoveItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("ReplyAllToItem", GetType(ReplyAllToItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("ReplyToItem", GetType(ReplyToItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("SuppressReadReceipt", GetType(SuppressReadReceiptType)),  _
         System.Xml.Serialization.XmlElementAttribute("Task", GetType(TaskType)),  _
         System.Xml.Serialization.XmlElementAttribute("TentativelyAcceptItem", GetType(TentativelyAcceptItemType))>  _
        Public Property Items() As ItemType()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AcceptItemType
        Inherits WellKnownResponseObjectType
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(DeclineItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TentativelyAcceptItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AcceptItemType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class WellKnownResponseObjectType
        Inherits ResponseObjectType
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReferenceItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SuppressReadReceiptType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelCalendarItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ForwardItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyAllToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WellKnownResponseObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeclineItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TentativelyAcceptItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AcceptItemType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class ResponseObjectType
        Inherits ResponseObjectCoreType

        Private objectNameField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ObjectName() As String
            Get
                Return Me.objectNameField
            End Get
            Set
                Me.objectNameField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReferenceItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SuppressReadReceiptType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelCalendarItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ForwardItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyAllToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WellKnownResponseObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeclineItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TentativelyAcceptItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AcceptItemType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class ResponseObjectCoreType
        Inherits MessageType

        Private referenceItemIdField As ItemIdType

        Public Property ReferenceItemId() As ItemIdType
            Get
                Return Me.referenceItemIdField
            End Get
            Set
                Me.referenceItemIdField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingCancellationMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingRequestMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseObjectCoreType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReferenceItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SuppressReadReceiptType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelCalendarItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ForwardItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyAllToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WellKnownResponseObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeclineItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TentativelyAcceptItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AcceptItemType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class MessageType
        Inherits ItemType

        Private senderField As SingleRecipientType

        Private toRecipientsField() As EmailAddressType

        Private ccRecipientsField() As EmailAddressType

        Private bccRecipientsField() As EmailAddressType

        Private isReadReceiptRequestedField As Boolean

        Private isReadReceiptRequestedFieldSpecified As Boolean

        Private isDeliveryReceiptRequestedField As Boolean

        Private isDeliveryReceiptRequestedFieldSpecified As Boolean

        Private conversationIndexField() As Byte

        Private conversationTopicField As String

        Private fromField As SingleRecipientType

        Private internetMessageIdField As String

        Private isReadField As Boolean

        Private isReadFieldSpecified As Boolean

        Private isResponseRequestedField As Boolean

        Private isResponseRequestedFieldSpecified As Boolean

        Private referencesField As String

        Private replyToField() As EmailAddressType

        Private receivedByField As SingleRecipientType

        Private receivedRepresentingField As SingleRecipientType

        Public Property Sender() As SingleRecipientType
            Get
                Return Me.senderField
            End Get
            Set
                Me.senderField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Mailbox", IsNullable:=false)>  _
        Public Property ToRecipients() As EmailAddressType()
            Get
                Return Me.toRecipientsField
            End Get
            Set
                Me.toRecipientsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Mailbox", IsNullable:=false)>  _
        Public Property CcRecipients() As EmailAddressType()
            Get
                Return Me.ccRecipientsField
            End Get
            Set
                Me.ccRecipientsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Mailbox", IsNullable:=false)>  _
        Public Property BccRecipients() As EmailAddressType()
            Get
                Return Me.bccRecipientsField
            End Get
            Set
                Me.bccRecipientsField = value
            End Set
        End Property

        Public Property IsReadReceiptRequested() As Boolean
            Get
                Return Me.isReadReceiptRequestedField
            End Get
            Set
                Me.isReadReceiptRequestedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsReadReceiptRequestedSpecified() As Boolean
            Get
                Return Me.isReadReceiptRequestedFieldSpecified
            End Get
            Set
                Me.isReadReceiptRequestedFieldSpecified = value
            End Set
        End Property

        Public Property IsDeliveryReceiptRequested() As Boolean
            Get
                Return Me.isDeliveryReceiptRequestedField
            End Get
            Set
                Me.isDeliveryReceiptRequestedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsDeliveryReceiptRequestedSpecified() As Boolean
            Get
                Return Me.isDeliveryReceiptRequestedFieldSpecified
            End Get
            Set
                Me.isDeliveryReceiptRequestedFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property ConversationIndex() As Byte()
            Get
                Return Me.conversationIndexField
            End Get
            Set
                Me.conversationIndexField = value
            End Set
        End Property

        Public Property ConversationTopic() As String
            Get
                Return Me.conversationTopicField
            End Get
            Set
                Me.conversationTopicField = value
            End Set
        End Property

        Public Property From() As SingleRecipientType
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property

        Public Property InternetMessageId() As String
            Get
                Return Me.internetMessageIdField
            End Get
            Set
                Me.internetMessageIdField = value
            End Set
        End Property

        Public Property IsRead() As Boolean
            Get
                Return Me.isReadField
            End Get
            Set
                Me.isReadField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsReadSpecified() As Boolean
            Get
                Return Me.isReadFieldSpecified
            End Get
            Set
                Me.isReadFieldSpecified = value
            End Set
        End Property

        Public Property IsResponseRequested() As Boolean
            Get
                Return Me.isResponseRequestedField
            End Get
            Set
                Me.isResponseRequestedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsResponseRequestedSpecified() As Boolean
            Get
                Return Me.isResponseRequestedFieldSpecified
            End Get
            Set
                Me.isResponseRequestedFieldSpecified = value
            End Set
        End Property

        Public Property References() As String
            Get
                Return Me.referencesField
            End Get
            Set
                Me.referencesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Mailbox", IsNullable:=false)>  _
        Public Property ReplyTo() As EmailAddressType()
            Get
                Return Me.replyToField
            End Get
            Set
                Me.replyToField = value
            End Set
        End Property

        Public Property ReceivedBy() As SingleRecipientType
            Get
                Return Me.receivedByField
            End Get
            Set
                Me.receivedByField = value
            End Set
        End Property

        Public Property ReceivedRepresenting() As SingleRecipientType
            Get
                Return Me.receivedRepresentingField
            End Get
            Set
                Me.receivedRepresentingField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(PostItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TaskType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DistributionListType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContactItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CalendarItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingCancellationMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingRequestMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseObjectCoreType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReferenceItemResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SuppressReadReceiptType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelCalendarItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ForwardItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyAllToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WellKnownResponseObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeclineItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TentativelyAcceptItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AcceptItemType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ItemType

        Private mimeContentField As MimeContentType

        Private itemIdField As ItemIdType

        Private parentFolderIdField As FolderIdType

        Private itemClassField As String

        Private subjectField As String

        Private sensitivityField As SensitivityChoicesType

        Private sensitivityFieldSpecified As Boolean

        Private bodyField As BodyType

        Private attachmentsField() As AttachmentType

        Private dateTimeReceivedField As Date

        Private dateTimeReceivedFieldSpecified As Boolean

        Private sizeField As Integer

        Private sizeFieldSpecified As Boolean

        Private categoriesField() As String

        Private importanceField As ImportanceChoicesType

        Private importanceFieldSpecified As Boolean

        Private inReplyToField As String

        Private isSubmittedField As Boolean

        Private isSubmittedFieldSpecified As Boolean

        Private isDraftField As Boolean

        Private isDraftFieldSpecified As Boolean

        Private isFromMeField As Boolean

        Private isFromMeFieldSpecified As Boolean

        Private isResendField As Boolean

        Private isResendFieldSpecified As Boolean

        Private isUnmodifiedField As Boolean

        Private isUnmodifiedFieldSpecified As Boolean

        Private internetMessageHeadersField() As InternetHeaderType

        Private dateTimeSentField As Date

        Private dateTimeSentFieldSpecified As Boolean

        Private dateTimeCreatedField As Date

        Private dateTimeCreatedFieldSpecified As Boolean

        Private responseObjectsField() As ResponseObjectType

        Private reminderDueByField As Date

        Private reminderDueByFieldSpecified As Boolean

        Private reminderIsSetField As Boolean

        Private reminderIsSetFieldSpecified As Boolean

        Private reminderMinutesBeforeStartField As String

        Private displayCcField As String

        Private displayToField As String

        Private hasAttachmentsField As Boolean

        Private hasAttachmentsFieldSpecified As Boolean

        Private extendedPropertyField() As ExtendedPropertyType

        Private cultureField As String

        Private effectiveRightsField As EffectiveRightsType

        Private lastModifiedNameField As String

        Private lastModifiedTimeField As Date

        Private lastModifiedTimeFieldSpecified As Boolean

        Public Property MimeContent() As MimeContentType
            Get
                Return Me.mimeContentField
            End Get
            Set
                Me.mimeContentField = value
            End Set
        End Property

        Public Property ItemId() As ItemIdType
            Get
                Return Me.itemIdField
            End Get
            Set
                Me.itemIdField = value
            End Set
        End Property

        Public Property ParentFolderId() As FolderIdType
            Get
                Return Me.parentFolderIdField
            End Get
            Set
                Me.parentFolderIdField = value
            End Set
        End Property

        Public Property ItemClass() As String
            Get
                Return Me.itemClassField
            End Get
            Set
                Me.itemClassField = value
            End Set
        End Property

        Public Property Subject() As String
            Get
                Return Me.subjectField
            End Get
            Set
                Me.subjectField = value
            End Set
        End Property

        Public Property Sensitivity() As SensitivityChoicesType
            Get
                Return Me.sensitivityField
            End Get
            Set
                Me.sensitivityField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SensitivitySpecified() As Boolean
            Get
                Return Me.sensitivityFieldSpecified
            End Get
            Set
                Me.sensitivityFieldSpecified = value
            End Set
        End Property

        Public Property Body() As BodyType
            Get
                Return Me.bodyField
            End Get
            Set
                Me.bodyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("FileAttachment", GetType(FileAttachmentType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ItemAttachment", GetType(ItemAttachmentType), IsNullable:=false)>  _
        Public Property Attachments() As AttachmentType()
            Get
                Return Me.attachmentsField
            End Get
            Set
                Me.attachmentsField = value
            End Set
        End Property

        Public Property DateTimeReceived() As Date
            Get
                Return Me.dateTimeReceivedField
            End Get
            Set
                Me.dateTimeReceivedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DateTimeReceivedSpecified() As Boolean
            Get
                Return Me.dateTimeReceivedFieldSpecified
            End Get
            Set
                Me.dateTimeReceivedFieldSpecified = value
            End Set
        End Property

        Public Property Size() As Integer
            Get
                Return Me.sizeField
            End Get
            Set
                Me.sizeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SizeSpecified() As Boolean
            Get
                Return Me.sizeFieldSpecified
            End Get
            Set
                Me.sizeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("String", IsNullable:=false)>  _
        Public Property Categories() As String()
            Get
                Return Me.categoriesField
            End Get
            Set
                Me.categoriesField = value
            End Set
        End Property

        Public Property Importance() As ImportanceChoicesType
            Get
                Return Me.importanceField
            End Get
            Set
                Me.importanceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ImportanceSpecified() As Boolean
            Get
                Return Me.importanceFieldSpecified
            End Get
            Set
                Me.importanceFieldSpecified = value
            End Set
        End Property

        Public Property InReplyTo() As String
            Get
                Return Me.inReplyToField
            End Get
            Set
                Me.inReplyToField = value
            End Set
        End Property

        Public Property IsSubmitted() As Boolean
            Get
                Return Me.isSubmittedField
            End Get
            Set
                Me.isSubmittedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsSubmittedSpecified() As Boolean
            Get
                Return Me.isSubmittedFieldSpecified
            End Get
            Set
                Me.isSubmittedFieldSpecified = value
            End Set
        End Property

        Public Property IsDraft() As Boolean
            Get
                Return Me.isDraftField
            End Get
            Set
                Me.isDraftField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsDraftSpecified() As Boolean
            Get
                Return Me.isDraftFieldSpecified
            End Get
            Set
                Me.isDraftFieldSpecified = value
            End Set
        End Property

        Public Property IsFromMe() As Boolean
            Get
                Return Me.isFromMeField
            End Get
            Set
                Me.isFromMeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsFromMeSpecified() As Boolean
            Get
                Return Me.isFromMeFieldSpecified
            End Get
            Set
                Me.isFromMeFieldSpecified = value
            End Set
        End Property

        Public Property IsResend() As Boolean
            Get
                Return Me.isResendField
            End Get
            Set
                Me.isResendField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsResendSpecified() As Boolean
            Get
                Return Me.isResendFieldSpecified
            End Get
            Set
                Me.isResendFieldSpecified = value
            End Set
        End Property

        Public Property IsUnmodified() As Boolean
            Get
                Return Me.isUnmodifiedField
            End Get
            Set
                Me.isUnmodifiedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsUnmodifiedSpecified() As Boolean
            Get
                Return Me.isUnmodifiedFieldSpecified
            End Get
            Set
                Me.isUnmodifiedFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("InternetMessageHeader", IsNullable:=false)>  _
        Public Property InternetMessageHeaders() As InternetHeaderType()
            Get
                Return Me.internetMessageHeadersField
            End Get
            Set
                Me.internetMessageHeadersField = value
            End Set
        End Property

        Public Property DateTimeSent() As Date
            Get
                Return Me.dateTimeSentField
            End Get
            Set
                Me.dateTimeSentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DateTimeSentSpecified() As Boolean
            Get
                Return Me.dateTimeSentFieldSpecified
            End Get
            Set
                Me.dateTimeSentFieldSpecified = value
            End Set
        End Property

        Public Property DateTimeCreated() As Date
            Get
                Return Me.dateTimeCreatedField
            End Get
            Set
                Me.dateTimeCreatedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DateTimeCreatedSpecified() As Boolean
            Get
                Return Me.dateTimeCreatedFieldSpecified
            End Get
            Set
                Me.dateTimeCreatedFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("AcceptItem", GetType(AcceptItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("CancelCalendarItem", GetType(CancelCalendarItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("DeclineItem", GetType(DeclineItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ForwardItem", GetType(ForwardItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("PostReplyItem", GetType(PostReplyItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RemoveItem", GetType(RemoveItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ReplyAllToItem", GetType(ReplyAllToItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ReplyToItem", GetType(ReplyToItemType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("SuppressReadReceipt", GetType(SuppressReadReceiptType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("TentativelyAcceptItem", GetType(TentativelyAcceptItemType), IsNullable:=false)>  _
        Public Property ResponseObjects() As ResponseObjectType()
            Get
                Return Me.responseObjectsField
            End Get
            Set
                Me.responseObjectsField = value
            End Set
        End Property

        Public Property ReminderDueBy() As Date
            Get
                Return Me.reminderDueByField
            End Get
            Set
                Me.reminderDueByField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReminderDueBySpecified() As Boolean
            Get
                Return Me.reminderDueByFieldSpecified
            End Get
            Set
                Me.reminderDueByFieldSpecified = value
            End Set
        End Property

        Public Property ReminderIsSet() As Boolean
            Get
                Return Me.reminderIsSetField
            End Get
            Set
                Me.reminderIsSetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReminderIsSetSpecified() As Boolean
            Get
                Return Me.reminderIsSetFieldSpecified
            End Get
            Set
                Me.reminderIsSetFieldSpecified = value
            End Set
        End Property

        Public Property ReminderMinutesBeforeStart() As String
            Get
                Return Me.reminderMinutesBeforeStartField
            End Get
            Set
                Me.reminderMinutesBeforeStartField = value
            End Set
        End Property

        Public Property DisplayCc() As String
            Get
                Return Me.displayCcField
            End Get
            Set
                Me.displayCcField = value
            End Set
        End Property

        Public Property DisplayTo() As String
            Get
                Return Me.displayToField
            End Get
            Set
                Me.displayToField = value
            End Set
        End Property

        Public Property HasAttachments() As Boolean
            Get
                Return Me.hasAttachmentsField
            End Get
            Set
                Me.hasAttachmentsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property HasAttachmentsSpecified() As Boolean
            Get
                Return Me.hasAttachmentsFieldSpecified
            End Get
            Set
                Me.hasAttachmentsFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("ExtendedProperty")>  _
        Public Property ExtendedProperty() As ExtendedPropertyType()
            Get
                Return Me.extendedPropertyField
            End Get
            Set
                Me.extendedPropertyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="language")>  _
        Public Property Culture() As String
            Get
                Return Me.cultureField
            End Get
            Set
                Me.cultureField = value
            End Set
        End Property

        Public Property EffectiveRights() As EffectiveRightsType
            Get
                Return Me.effectiveRightsField
            End Get
            Set
                Me.effectiveRightsField = value
            End Set
        End Property

        Public Property LastModifiedName() As String
            Get
                Return Me.lastModifiedNameField
            End Get
            Set
                Me.lastModifiedNameField = value
            End Set
        End Property

        Public Property LastModifiedTime() As Date
            Get
                Return Me.lastModifiedTimeField
            End Get
            Set
                Me.lastModifiedTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LastModifiedTimeSpecified() As Boolean
            Get
                Return Me.lastModifiedTimeFieldSpecified
            End Get
            Set
                Me.lastModifiedTimeFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class MimeContentType

        Private characterSetField As String

        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property CharacterSet() As String
            Get
                Return Me.characterSetField
            End Get
            Set
                Me.characterSetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class FolderIdType
        Inherits BaseFolderIdType

        Private idField As String

        Private changeKeyField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ChangeKey() As String
            Get
                Return Me.changeKeyField
            End Get
            Set
                Me.changeKeyField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(FolderIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DistinguishedFolderIdType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class BaseFolderIdType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum SensitivityChoicesType

        Normal

        Personal

        [Private]

        Confidential
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class BodyType

        Private bodyType1Field As BodyTypeType

        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute("BodyType")>  _
        Public Property BodyType1() As BodyTypeType
            Get
                Return Me.bodyType1Field
            End Get
            Set
                Me.bodyType1Field = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum BodyTypeType

        HTML

        Text
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class FileAttachmentType
        Inherits AttachmentType

        Private contentField() As Byte

        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property Content() As Byte()
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(FileAttachmentType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ItemAttachmentType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AttachmentType

        Private attachmentIdField As AttachmentIdType

        Private nameField As String

        Private contentTypeField As String

        Private contentIdField As String

        Private contentLocationField As String

        Public Property AttachmentId() As AttachmentIdType
            Get
                Return Me.attachmentIdField
            End Get
            Set
                Me.attachmentIdField = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        Public Property ContentType() As String
            Get
                Return Me.contentTypeField
            End Get
            Set
                Me.contentTypeField = value
            End Set
        End Property

        Public Property ContentId() As String
            Get
                Return Me.contentIdField
            End Get
            Set
                Me.contentIdField = value
            End Set
        End Property

        Public Property ContentLocation() As String
            Get
                Return Me.contentLocationField
            End Get
            Set
                Me.contentLocationField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AttachmentIdType
        Inherits RequestAttachmentIdType

        Private rootItemIdField As String

        Private rootItemChangeKeyField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RootItemId() As String
            Get
                Return Me.rootItemIdField
            End Get
            Set
                Me.rootItemIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RootItemChangeKey() As String
            Get
                Return Me.rootItemChangeKeyField
            End Get
            Set
                Me.rootItemChangeKeyField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AttachmentIdType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class RequestAttachmentIdType
        Inherits BaseItemIdType

        Private idField As String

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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ItemAttachmentType
        Inherits AttachmentType

        Private itemField As ItemType

        <System.Xml.Serialization.XmlElementAttribute("CalendarItem", GetType(CalendarItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Contact", GetType(ContactItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Item", GetType(ItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingCancellation", GetType(MeetingCancellationMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingMessage", GetType(MeetingMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingRequest", GetType(MeetingRequestMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingResponse", GetType(MeetingResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("Message", GetType(MessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("PostItem", GetType(PostItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Task", GetType(TaskType))>  _
        Public Property Item() As ItemType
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ContactItemType
        Inherits ItemType

        Private fileAsField As String

        Private fileAsMappingField As FileAsMappingType

        Private fileAsMappingFieldSpecified As Boolean

        Private displayNameField As String

        Private givenNameField As String

        Private initialsField As String

        Private middleNameField As String

        Private nicknameField As String

        Private completeNameField As CompleteNameType

        Private companyNameField As String

        Private emailAddressesField() As EmailAddressDictionaryEntryType

        Private physicalAddressesField() As PhysicalAddressDictionaryEntryType

        Private phoneNumbersField() As PhoneNumberDictionaryEntryType

        Private assistantNameField As String

        Private birthdayField As Date

        Private birthdayFieldSpecified As Boolean

        Private businessHomePageField As String

        Private childrenField() As String

        Private companiesField() As String

        Private contactSourceField As ContactSourceType

        Private contactSourceFieldSpecified As Boolean

        Private departmentField As String

        Private generationField As String

        Private imAddressesField() As ImAddressDictionaryEntryType

        Private jobTitleField As String

        Private managerField As String

        Private mileageField As String

        Private officeLocationField As String

        Private postalAddressIndexField As PhysicalAddressIndexType

        Private postalAddressIndexFieldSpecified As Boolean

        Private professionField As String

        Private spouseNameField As String

        Private surnameField As String

        Private weddingAnniversaryField As Date

        Private weddingAnniversaryFieldSpecified As Boolean

        Public Property FileAs() As String
            Get
                Return Me.fileAsField
            End Get
            Set
                Me.fileAsField = value
            End Set
        End Property

        Public Property FileAsMapping() As FileAsMappingType
            Get
                Return Me.fileAsMappingField
            End Get
            Set
                Me.fileAsMappingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FileAsMappingSpecified() As Boolean
            Get
                Return Me.fileAsMappingFieldSpecified
            End Get
            Set
                Me.fileAsMappingFieldSpecified = value
            End Set
        End Property

        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set
                Me.displayNameField = value
            End Set
        End Property

        Public Property GivenName() As String
            Get
                Return Me.givenNameField
            End Get
            Set
                Me.givenNameField = value
            End Set
        End Property

        Public Property Initials() As String
            Get
                Return Me.initialsField
            End Get
            Set
                Me.initialsField = value
            End Set
        End Property

        Public Property MiddleName() As String
            Get
                Return Me.middleNameField
            End Get
            Set
                Me.middleNameField = value
            End Set
        End Property

        Public Property Nickname() As String
            Get
                Return Me.nicknameField
            End Get
            Set
                Me.nicknameField = value
            End Set
        End Property

        Public Property CompleteName() As CompleteNameType
            Get
                Return Me.completeNameField
            End Get
            Set
                Me.completeNameField = value
            End Set
        End Property

        Public Property CompanyName() As String
            Get
                Return Me.companyNameField
            End Get
            Set
                Me.companyNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Entry", IsNullable:=false)>  _
        Public Property EmailAddresses() As EmailAddressDictionaryEntryType()
            Get
                Return Me.emailAddressesField
            End Get
            Set
                Me.emailAddressesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Entry", IsNullable:=false)>  _
        Public Property PhysicalAddresses() As PhysicalAddressDictionaryEntryType()
            Get
                Return Me.physicalAddressesField
            End Get
            Set
                Me.physicalAddressesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Entry", IsNullable:=false)>  _
        Public Property PhoneNumbers() As PhoneNumberDictionaryEntryType()
            Get
                Return Me.phoneNumbersField
            End Get
            Set
                Me.phoneNumbersField = value
            End Set
        End Property

        Public Property AssistantName() As String
            Get
                Return Me.assistantNameField
            End Get
            Set
                Me.assistantNameField = value
            End Set
        End Property

        Public Property Birthday() As Date
            Get
                Return Me.birthdayField
            End Get
            Set
                Me.birthdayField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BirthdaySpecified() As Boolean
            Get
                Return Me.birthdayFieldSpecified
            End Get
            Set
                Me.birthdayFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="anyURI")>  _
        Public Property BusinessHomePage() As String
            Get
                Return Me.businessHomePageField
            End Get
            Set
                Me.businessHomePageField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("String", IsNullable:=false)>  _
        Public Property Children() As String()
            Get
                Return Me.childrenField
            End Get
            Set
                Me.childrenField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("String", IsNullable:=false)>  _
        Public Property Companies() As String()
            Get
                Return Me.companiesField
            End Get
            Set
                Me.companiesField = value
            End Set
        End Property

        Public Property ContactSource() As ContactSourceType
            Get
                Return Me.contactSourceField
            End Get
            Set
                Me.contactSourceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ContactSourceSpecified() As Boolean
            Get
                Return Me.contactSourceFieldSpecified
            End Get
            Set
                Me.contactSourceFieldSpecified = value
            End Set
        End Property

        Public Property Department() As String
            Get
                Return Me.departmentField
            End Get
            Set
                Me.departmentField = value
            End Set
        End Property

        Public Property Generation() As String
            Get
                Return Me.generationField
            End Get
            Set
                Me.generationField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Entry", IsNullable:=false)>  _
        Public Property ImAddresses() As ImAddressDictionaryEntryType()
            Get
                Return Me.imAddressesField
            End Get
            Set
                Me.imAddressesField = value
            End Set
        End Property

        Public Property JobTitle() As String
            Get
                Return Me.jobTitleField
            End Get
            Set
                Me.jobTitleField = value
            End Set
        End Property

        Public Property Manager() As String
            Get
                Return Me.managerField
            End Get
            Set
                Me.managerField = value
            End Set
        End Property

        Public Property Mileage() As String
            Get
                Return Me.mileageField
            End Get
            Set
                Me.mileageField = value
            End Set
        End Property

        Public Property OfficeLocation() As String
            Get
                Return Me.officeLocationField
            End Get
            Set
                Me.officeLocationField = value
            End Set
        End Property

        Public Property PostalAddressIndex() As PhysicalAddressIndexType
            Get
                Return Me.postalAddressIndexField
            End Get
            Set
                Me.postalAddressIndexField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PostalAddressIndexSpecified() As Boolean
            Get
                Return Me.postalAddressIndexFieldSpecified
            End Get
            Set
                Me.postalAddressIndexFieldSpecified = value
            End Set
        End Property

        Public Property Profession() As String
            Get
                Return Me.professionField
            End Get
            Set
                Me.professionField = value
            End Set
        End Property

        Public Property SpouseName() As String
            Get
                Return Me.spouseNameField
            End Get
            Set
                Me.spouseNameField = value
            End Set
        End Property

        Public Property Surname() As String
            Get
                Return Me.surnameField
            End Get
            Set
                Me.surnameField = value
            End Set
        End Property

        Public Property WeddingAnniversary() As Date
            Get
                Return Me.weddingAnniversaryField
            End Get
            Set
                Me.weddingAnniversaryField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WeddingAnniversarySpecified() As Boolean
            Get
                Return Me.weddingAnniversaryFieldSpecified
            End Get
            Set
                Me.weddingAnniversaryFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum FileAsMappingType

        None

        LastCommaFirst

        FirstSpaceLast

        Company

        LastCommaFirstCompany

        CompanyLastFirst

        LastFirst

        LastFirstCompany

        CompanyLastCommaFirst

        LastFirstSuffix

        LastSpaceFirstCompany

        CompanyLastSpaceFirst

        LastSpaceFirst
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class CompleteNameType

        Private titleField As String

        Private firstNameField As String

        Private middleNameField As String

        Private lastNameField As String

        Private suffixField As String

        Private initialsField As String

        Private fullNameField As String

        Private nicknameField As String

        Private yomiFirstNameField As String

        Private yomiLastNameField As String

        Public Property Title() As String
            Get
                Return Me.titleField
            End Get
            Set
                Me.titleField = value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property

        Public Property MiddleName() As String
            Get
                Return Me.middleNameField
            End Get
            Set
                Me.middleNameField = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property

        Public Property Suffix() As String
            Get
                Return Me.suffixField
            End Get
            Set
                Me.suffixField = value
            End Set
        End Property

        Public Property Initials() As String
            Get
                Return Me.initialsField
            End Get
            Set
                Me.initialsField = value
            End Set
        End Property

        Public Property FullName() As String
            Get
                Return Me.fullNameField
            End Get
            Set
                Me.fullNameField = value
            End Set
        End Property

        Public Property Nickname() As String
            Get
                Return Me.nicknameField
            End Get
            Set
                Me.nicknameField = value
            End Set
        End Property

        Public Property YomiFirstName() As String
            Get
                Return Me.yomiFirstNameField
            End Get
            Set
                Me.yomiFirstNameField = value
            End Set
        End Property

        Public Property YomiLastName() As String
            Get
                Return Me.yomiLastNameField
            End Get
            Set
                Me.yomiLastNameField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class EmailAddressDictionaryEntryType

        Private keyField As EmailAddressKeyType

        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Key() As EmailAddressKeyType
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum EmailAddressKeyType

        EmailAddress1

        EmailAddress2

        EmailAddress3
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class PhysicalAddressDictionaryEntryType

        Private streetField As String

        Private cityField As String

        Private stateField As String

        Private countryOrRegionField As String

        Private postalCodeField As String

        Private keyField As PhysicalAddressKeyType

        Public Property Street() As String
            Get
                Return Me.streetField
            End Get
            Set
                Me.streetField = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property

        Public Property State() As String
            Get
                Return Me.stateField
            End Get
            Set
                Me.stateField = value
            End Set
        End Property

        Public Property CountryOrRegion() As String
            Get
                Return Me.countryOrRegionField
            End Get
            Set
                Me.countryOrRegionField = value
            End Set
        End Property

        Public Property PostalCode() As String
            Get
                Return Me.postalCodeField
            End Get
            Set
                Me.postalCodeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Key() As PhysicalAddressKeyType
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum PhysicalAddressKeyType

        Business

        Home

        Other
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class PhoneNumberDictionaryEntryType

        Private keyField As PhoneNumberKeyType

        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Key() As PhoneNumberKeyType
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum PhoneNumberKeyType

        AssistantPhone

        BusinessFax

        BusinessPhone

        BusinessPhone2

        Callback

        CarPhone

        CompanyMainPhone

        HomeFax

        HomePhone

        HomePhone2

        Isdn

        MobilePhone

        OtherFax

        OtherTelephone

        Pager

        PrimaryPhone

        RadioPhone

        Telex

        TtyTddPhone
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ContactSourceType

        ActiveDirectory

        Store
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ImAddressDictionaryEntryType

        Private keyField As ImAddressKeyType

        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Key() As ImAddressKeyType
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ImAddressKeyType

        ImAddress1

        ImAddress2

        ImAddress3
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum PhysicalAddressIndexType

        None

        Business

        Home

        Other
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class MeetingCancellationMessageType
        Inherits MeetingMessageType
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingCancellationMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MeetingRequestMessageType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class MeetingMessageType
        Inherits MessageType

        Private associatedCalendarItemIdField As ItemIdType

        Private isDelegatedField As Boolean

        Private isDelegatedFieldSpecified As Boolean

        Private isOutOfDateField As Boolean

        Private isOutOfDateFieldSpecified As Boolean

        Private hasBeenProcessedField As Boolean

        Private hasBeenProcessedFieldSpecified As Boolean

        Private responseTypeField As ResponseTypeType

        Private responseTypeFieldSpecified As Boolean

        Private uIDField As String

        Private recurrenceIdField As Date

        Private recurrenceIdFieldSpecified As Boolean

        Private dateTimeStampField As Date

        Private dateTimeStampFieldSpecified As Boolean

        Public Property AssociatedCalendarItemId() As ItemIdType
            Get
                Return Me.associatedCalendarItemIdField
            End Get
            Set
                Me.associatedCalendarItemIdField = value
            End Set
        End Property

        Public Property IsDelegated() As Boolean
            Get
                Return Me.isDelegatedField
            End Get
            Set
                Me.isDelegatedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsDelegatedSpecified() As Boolean
            Get
                Return Me.isDelegatedFieldSpecified
            End Get
            Set
                Me.isDelegatedFieldSpecified = value
            End Set
        End Property

        Public Property IsOutOfDate() As Boolean
            Get
                Return Me.isOutOfDateField
            End Get
            Set
                Me.isOutOfDateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsOutOfDateSpecified() As Boolean
            Get
                Return Me.isOutOfDateFieldSpecified
            End Get
            Set
                Me.isOutOfDateFieldSpecified = value
            End Set
        End Property

        Public Property HasBeenProcessed() As Boolean
            Get
                Return Me.hasBeenProcessedField
            End Get
            Set
                Me.hasBeenProcessedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property HasBeenProcessedSpecified() As Boolean
            Get
                Return Me.hasBeenProcessedFieldSpecified
            End Get
            Set
                Me.hasBeenProcessedFieldSpecified = value
            End Set
        End Property

        Public Property ResponseType() As ResponseTypeType
            Get
                Return Me.responseTypeField
            End Get
            Set
                Me.responseTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ResponseTypeSpecified() As Boolean
            Get
                Return Me.responseTypeFieldSpecified
            End Get
            Set
                Me.responseTypeFieldSpecified = value
            End Set
        End Property

        Public Property UID() As String
            Get
                Return Me.uIDField
            End Get
            Set
                Me.uIDField = value
            End Set
        End Property

        Public Property RecurrenceId() As Date
            Get
                Return Me.recurrenceIdField
            End Get
            Set
                Me.recurrenceIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RecurrenceIdSpecified() As Boolean
            Get
                Return Me.recurrenceIdFieldSpecified
            End Get
            Set
                Me.recurrenceIdFieldSpecified = value
            End Set
        End Property

        Public Property DateTimeStamp() As Date
            Get
                Return Me.dateTimeStampField
            End Get
            Set
                Me.dateTimeStampField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DateTimeStampSpecified() As Boolean
            Get
                Return Me.dateTimeStampFieldSpecified
            End Get
            Set
                Me.dateTimeStampFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class MeetingRequestMessageType
        Inherits MeetingMessageType

        Private meetingRequestTypeField As MeetingRequestTypeType

        Private meetingRequestTypeFieldSpecified As Boolean

        Private intendedFreeBusyStatusField As LegacyFreeBusyType

        Private intendedFreeBusyStatusFieldSpecified As Boolean

        Private startField As Date

        Private startFieldSpecified As Boolean

        Private endField As Date

        Private endFieldSpecified As Boolean

        Private originalStartField As Date

        Private originalStartFieldSpecified As Boolean

        Private isAllDayEventField As Boolean

        Private isAllDayEventFieldSpecified As Boolean

        Private legacyFreeBusyStatusField As LegacyFreeBusyType

        Private legacyFreeBusyStatusFieldSpecified As Boolean

        Private locationField As String

        Private whenField As String

        Private isMeetingField As Boolean

        Private isMeetingFieldSpecified As Boolean

        Private isCancelledField As Boolean

        Private isCancelledFieldSpecified As Boolean

        Private isRecurringField As Boolean

        Private isRecurringFieldSpecified As Boolean

        Private meetingRequestWasSentField As Boolean

        Private meetingRequestWasSentFieldSpecified As Boolean

        Private calendarItemTypeField As CalendarItemTypeType

        Private calendarItemTypeFieldSpecified As Boolean

        Private myResponseTypeField As ResponseTypeType

        Private myResponseTypeFieldSpecified As Boolean

        Private organizerField As SingleRecipientType

        Private requiredAttendeesField() As AttendeeType

        Private optionalAttendeesField() As AttendeeType

        Private resourcesField() As AttendeeType

        Private conflictingMeetingCountField As Integer

        Private conflictingMeetingCountFieldSpecified As Boolean

        Private adjacentMeetingCountField As Integer

        Private adjacentMeetingCountFieldSpecified As Boolean

        Private conflictingMeetingsField As NonEmptyArrayOfAllItemsType

        Private adjacentMeetingsField As NonEmptyArrayOfAllItemsType

        Private durationField As String

        Private timeZoneField As String

        Private appointmentReplyTimeField As Date

        Private appointmentReplyTimeFieldSpecified As Boolean

        Private appointmentSequenceNumberField As Integer

        Private appointmentSequenceNumberFieldSpecified As Boolean

        Private appointmentStateField As Integer

        Private appointmentStateFieldSpecified As Boolean

        Private recurrenceField As RecurrenceType

        Private firstOccurrenceField As OccurrenceInfoType

        Private lastOccurrenceField As OccurrenceInfoType

        Private modifiedOccurrencesField() As OccurrenceInfoType

        Private deletedOccurrencesField() As DeletedOccurrenceInfoType

        Private meetingTimeZoneField As TimeZoneType

        Private conferenceTypeField As Integer

        Private conferenceTypeFieldSpecified As Boolean

        Private allowNewTimeProposalField As Boolean

        Private allowNewTimeProposalFieldSpecified As Boolean

        Private isOnlineMeetingField As Boolean

        Private isOnlineMeetingFieldSpecified As Boolean

        Private meetingWorkspaceUrlField As String

        Private netShowUrlField As String

        Public Property MeetingRequestType() As MeetingRequestTypeType
            Get
                Return Me.meetingRequestTypeField
            End Get
            Set
                Me.meetingRequestTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MeetingRequestTypeSpecified() As Boolean
            Get
                Return Me.meetingRequestTypeFieldSpecified
            End Get
            Set
                Me.meetingRequestTypeFieldSpecified = value
            End Set
        End Property

        Public Property IntendedFreeBusyStatus() As LegacyFreeBusyType
            Get
                Return Me.intendedFreeBusyStatusField
            End Get
            Set
                Me.intendedFreeBusyStatusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IntendedFreeBusyStatusSpecified() As Boolean
            Get
                Return Me.intendedFreeBusyStatusFieldSpecified
            End Get
            Set
                Me.intendedFreeBusyStatusFieldSpecified = value
            End Set
        End Property

        Public Property Start() As Date
            Get
                Return Me.startField
            End Get
            Set
                Me.startField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StartSpecified() As Boolean
            Get
                Return Me.startFieldSpecified
            End Get
            Set
                Me.startFieldSpecified = value
            End Set
        End Property

        Public Property [End]() As Date
            Get
                Return Me.endField
            End Get
            Set
                Me.endField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property EndSpecified() As Boolean
            Get
                Return Me.endFieldSpecified
            End Get
            Set
                Me.endFieldSpecified = value
            End Set
        End Property

        Public Property OriginalStart() As Date
            Get
                Return Me.originalStartField
            End Get
            Set
                Me.originalStartField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OriginalStartSpecified() As Boolean
            Get
                Return Me.originalStartFieldSpecified
            End Get
            Set
                Me.originalStartFieldSpecified = value
            End Set
        End Property

        Public Property IsAllDayEvent() As Boolean
            Get
                Return Me.isAllDayEventField
            End Get
            Set
                Me.isAllDayEventField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsAllDayEventSpecified() As Boolean
            Get
                Return Me.isAllDayEventFieldSpecified
            End Get
            Set
                Me.isAllDayEventFieldSpecified = value
            End Set
        End Property

        Public Property LegacyFreeBusyStatus() As LegacyFreeBusyType
            Get
                Return Me.legacyFreeBusyStatusField
            End Get
            Set
                Me.legacyFreeBusyStatusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LegacyFreeBusyStatusSpecified() As Boolean
            Get
                Return Me.legacyFreeBusyStatusFieldSpecified
            End Get
            Set
                Me.legacyFreeBusyStatusFieldSpecified = value
            End Set
        End Property

        Public Property Location() As String
            Get
                Return Me.locationField
            End Get
            Set
                Me.locationField = value
            End Set
        End Property

        Public Property [When]() As String
            Get
                Return Me.whenField
            End Get
            Set
                Me.whenField = value
            End Set
        End Property

        Public Property IsMeeting() As Boolean
            Get
                Return Me.isMeetingField
            End Get
            Set
                Me.isMeetingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsMeetingSpecified() As Boolean
            Get
                Return Me.isMeetingFieldSpecified
            End Get
            Set
                Me.isMeetingFieldSpecified = value
            End Set
        End Property

        Public Property IsCancelled() As Boolean
            Get
                Return Me.isCancelledField
            End Get
            Set
                Me.isCancelledField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsCancelledSpecified() As Boolean
            Get
                Return Me.isCancelledFieldSpecified
            End Get
            Set
                Me.isCancelledFieldSpecified = value
            End Set
        End Property

        Public Property IsRecurring() As Boolean
            Get
                Return Me.isRecurringField
            End Get
            Set
                Me.isRecurringField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsRecurringSpecified() As Boolean
            Get
                Return Me.isRecurringFieldSpecified
            End Get
            Set
                Me.isRecurringFieldSpecified = value
            End Set
        End Property

        Public Property MeetingRequestWasSent() As Boolean
            Get
                Return Me.meetingRequestWasSentField
            End Get
            Set
                Me.meetingRequestWasSentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MeetingRequestWasSentSpecified() As Boolean
            Get
                Return Me.meetingRequestWasSentFieldSpecified
            End Get
            Set
                Me.meetingRequestWasSentFieldSpecified = value
            End Set
        End Property

        Public Property CalendarItemType() As CalendarItemTypeType
            Get
                Return Me.calendarItemTypeField
            End Get
            Set
                Me.calendarItemTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CalendarItemTypeSpecified() As Boolean
            Get
                Return Me.calendarItemTypeFieldSpecified
            End Get
            Set
                Me.calendarItemTypeFieldSpecified = value
            End Set
        End Property

        Public Property MyResponseType() As ResponseTypeType
            Get
                Return Me.myResponseTypeField
            End Get
            Set
                Me.myResponseTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MyResponseTypeSpecified() As Boolean
            Get
                Return Me.myResponseTypeFieldSpecified
            End Get
            Set
                Me.myResponseTypeFieldSpecified = value
            End Set
        End Property

        Public Property Organizer() As SingleRecipientType
            Get
                Return Me.organizerField
            End Get
            Set
                Me.organizerField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Attendee", IsNullable:=false)>  _
        Public Property RequiredAttendees() As AttendeeType()
            Get
                Return Me.requiredAttendeesField
            End Get
            Set
                Me.requiredAttendeesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Attendee", IsNullable:=false)>  _
        Public Property OptionalAttendees() As AttendeeType()
            Get
                Return Me.optionalAttendeesField
            End Get
            Set
                Me.optionalAttendeesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Attendee", IsNullable:=false)>  _
        Public Property Resources() As AttendeeType()
            Get
                Return Me.resourcesField
            End Get
            Set
                Me.resourcesField = value
            End Set
        End Property

        Public Property ConflictingMeetingCount() As Integer
            Get
                Return Me.conflictingMeetingCountField
            End Get
            Set
                Me.conflictingMeetingCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ConflictingMeetingCountSpecified() As Boolean
            Get
                Return Me.conflictingMeetingCountFieldSpecified
            End Get
            Set
                Me.conflictingMeetingCountFieldSpecified = value
            End Set
        End Property

        Public Property AdjacentMeetingCount() As Integer
            Get
                Return Me.adjacentMeetingCountField
            End Get
            Set
                Me.adjacentMeetingCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AdjacentMeetingCountSpecified() As Boolean
            Get
                Return Me.adjacentMeetingCountFieldSpecified
            End Get
            Set
                Me.adjacentMeetingCountFieldSpecified = value
            End Set
        End Property

        Public Property ConflictingMeetings() As NonEmptyArrayOfAllItemsType
            Get
                Return Me.conflictingMeetingsField
            End Get
            Set
                Me.conflictingMeetingsField = value
            End Set
        End Property

        Public Property AdjacentMeetings() As NonEmptyArrayOfAllItemsType
            Get
                Return Me.adjacentMeetingsField
            End Get
            Set
                Me.adjacentMeetingsField = value
            End Set
        End Property

        Public Property Duration() As String
            Get
                Return Me.durationField
            End Get
            Set
                Me.durationField = value
            End Set
        End Property

        Public Property TimeZone() As String
            Get
                Return Me.timeZoneField
            End Get
            Set
                Me.timeZoneField = value
            End Set
        End Property

        Public Property AppointmentReplyTime() As Date
            Get
                Return Me.appointmentReplyTimeField
            End Get
            Set
                Me.appointmentReplyTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AppointmentReplyTimeSpecified() As Boolean
            Get
                Return Me.appointmentReplyTimeFieldSpecified
            End Get
            Set
                Me.appointmentReplyTimeFieldSpecified = value
            End Set
        End Property

        Public Property AppointmentSequenceNumber() As Integer
            Get
                Return Me.appointmentSequenceNumberField
            End Get
            Set
                Me.appointmentSequenceNumberField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AppointmentSequenceNumberSpecified() As Boolean
            Get
                Return Me.appointmentSequenceNumberFieldSpecified
            End Get
            Set
                Me.appointmentSequenceNumberFieldSpecified = value
            End Set
        End Property

        Public Property AppointmentState() As Integer
            Get
                Return Me.appointmentStateField
            End Get
            Set
                Me.appointmentStateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AppointmentStateSpecified() As Boolean
            Get
                Return Me.appointmentStateFieldSpecified
            End Get
            Set
                Me.appointmentStateFieldSpecified = value
            End Set
        End Property

        Public Property Recurrence() As RecurrenceType
            Get
                Return Me.recurrenceField
            End Get
            Set
                Me.recurrenceField = value
            End Set
        End Property

        Public Property FirstOccurrence() As OccurrenceInfoType
            Get
                Return Me.firstOccurrenceField
            End Get
            Set
                Me.firstOccurrenceField = value
            End Set
        End Property

        Public Property LastOccurrence() As OccurrenceInfoType
            Get
                Return Me.lastOccurrenceField
            End Get
            Set
                Me.lastOccurrenceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Occurrence", IsNullable:=false)>  _
        Public Property ModifiedOccurrences() As OccurrenceInfoType()
            Get
                Return Me.modifiedOccurrencesField
            End Get
            Set
                Me.modifiedOccurrencesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("DeletedOccurrence", IsNullable:=false)>  _
        Public Property DeletedOccurrences() As DeletedOccurrenceInfoType()
            Get
                Return Me.deletedOccurrencesField
            End Get
            Set
                Me.deletedOccurrencesField = value
            End Set
        End Property

        Public Property MeetingTimeZone() As TimeZoneType
            Get
                Return Me.meetingTimeZoneField
            End Get
            Set
                Me.meetingTimeZoneField = value
            End Set
        End Property

        Public Property ConferenceType() As Integer
            Get
                Return Me.conferenceTypeField
            End Get
            Set
                Me.conferenceTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ConferenceTypeSpecified() As Boolean
            Get
                Return Me.conferenceTypeFieldSpecified
            End Get
            Set
                Me.conferenceTypeFieldSpecified = value
            End Set
        End Property

        Public Property AllowNewTimeProposal() As Boolean
            Get
                Return Me.allowNewTimeProposalField
            End Get
            Set
                Me.allowNewTimeProposalField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AllowNewTimeProposalSpecified() As Boolean
            Get
                Return Me.allowNewTimeProposalFieldSpecified
            End Get
            Set
                Me.allowNewTimeProposalFieldSpecified = value
            End Set
        End Property

        Public Property IsOnlineMeeting() As Boolean
            Get
                Return Me.isOnlineMeetingField
            End Get
            Set
                Me.isOnlineMeetingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsOnlineMeetingSpecified() As Boolean
            Get
                Return Me.isOnlineMeetingFieldSpecified
            End Get
            Set
                Me.isOnlineMeetingFieldSpecified = value
            End Set
        End Property

        Public Property MeetingWorkspaceUrl() As String
            Get
                Return Me.meetingWorkspaceUrlField
            End Get
            Set
                Me.meetingWorkspaceUrlField = value
            End Set
        End Property

        Public Property NetShowUrl() As String
            Get
                Return Me.netShowUrlField
            End Get
            Set
                Me.netShowUrlField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum MeetingRequestTypeType

        None

        FullUpdate

        InformationalUpdate

        NewMeetingRequest

        Outdated

        SilentUpdate

        PrincipalWantsCopy
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class RecurrenceType

        Private itemField As RecurrencePatternBaseType

        Private item1Field As RecurrenceRangeBaseType

        <System.Xml.Serialization.XmlElementAttribute("AbsoluteMonthlyRecurrence", GetType(AbsoluteMonthlyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("AbsoluteYearlyRecurrence", GetType(AbsoluteYearlyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("DailyRecurrence", GetType(DailyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("RelativeMonthlyRecurrence", GetType(RelativeMonthlyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("RelativeYearlyRecurrence", GetType(RelativeYearlyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("WeeklyRecurrence", GetType(WeeklyRecurrencePatternType))>  _
        Public Property Item() As RecurrencePatternBaseType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("EndDateRecurrence", GetType(EndDateRecurrenceRangeType)),  _
         System.Xml.Serialization.XmlElementAttribute("NoEndRecurrence", GetType(NoEndRecurrenceRangeType)),  _
         System.Xml.Serialization.XmlElementAttribute("NumberedRecurrence", GetType(NumberedRecurrenceRangeType))>  _
        Public Property Item1() As RecurrenceRangeBaseType
            Get
                Return Me.item1Field
            End Get
            Set
                Me.item1Field = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AbsoluteMonthlyRecurrencePatternType
        Inherits IntervalRecurrencePatternBaseType

        Private dayOfMonthField As Integer

        Public Property DayOfMonth() As Integer
            Get
                Return Me.dayOfMonthField
            End Get
            Set
                Me.dayOfMonthField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(DailyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WeeklyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AbsoluteMonthlyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RelativeMonthlyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RegeneratingPatternBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(YearlyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MonthlyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WeeklyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DailyRegeneratingPatternType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class IntervalRecurrencePatternBaseType
        Inherits RecurrencePatternBaseType

        Private intervalField As Integer

        Public Property Interval() As Integer
            Get
                Return Me.intervalField
            End Get
            Set
                Me.intervalField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AbsoluteYearlyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RelativeYearlyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IntervalRecurrencePatternBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DailyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WeeklyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AbsoluteMonthlyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RelativeMonthlyRecurrencePatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RegeneratingPatternBaseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(YearlyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MonthlyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WeeklyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DailyRegeneratingPatternType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class RecurrencePatternBaseType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AbsoluteYearlyRecurrencePatternType
        Inherits RecurrencePatternBaseType

        Private dayOfMonthField As Integer

        Private monthField As MonthNamesType

        Public Property DayOfMonth() As Integer
            Get
                Return Me.dayOfMonthField
            End Get
            Set
                Me.dayOfMonthField = value
            End Set
        End Property

        Public Property Month() As MonthNamesType
            Get
                Return Me.monthField
            End Get
            Set
                Me.monthField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum MonthNamesType

        January

        February

        March

        April

        May

        June

        July

        August

        September

        October

        November

        December
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class DailyRecurrencePatternType
        Inherits IntervalRecurrencePatternBaseType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class RelativeMonthlyRecurrencePatternType
        Inherits IntervalRecurrencePatternBaseType

        Private daysOfWeekField As DayOfWeekType

        Private dayOfWeekIndexField As DayOfWeekIndexType

        Public Property DaysOfWeek() As DayOfWeekType
            Get
                Return Me.daysOfWeekField
            End Get
            Set
                Me.daysOfWeekField = value
            End Set
        End Property

        Public Property DayOfWeekIndex() As DayOfWeekIndexType
            Get
                Return Me.dayOfWeekIndexField
            End Get
            Set
                Me.dayOfWeekIndexField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DayOfWeekType

        Sunday

        Monday

        Tuesday

        Wednesday

        Thursday

        Friday

        Saturday

        Day

        Weekday

        WeekendDay
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DayOfWeekIndexType

        First

        Second

        Third

        Fourth

        Last
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class RelativeYearlyRecurrencePatternType
        Inherits RecurrencePatternBaseType

        Private daysOfWeekField As DayOfWeekType

        Private dayOfWeekIndexField As DayOfWeekIndexType

        Private monthField As MonthNamesType

        Public Property DaysOfWeek() As DayOfWeekType
            Get
                Return Me.daysOfWeekField
            End Get
            Set
                Me.daysOfWeekField = value
            End Set
        End Property

        Public Property DayOfWeekIndex() As DayOfWeekIndexType
            Get
                Return Me.dayOfWeekIndexField
            End Get
            Set
                Me.dayOfWeekIndexField = value
            End Set
        End Property

        Public Property Month() As MonthNamesType
            Get
                Return Me.monthField
            End Get
            Set
                Me.monthField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class WeeklyRecurrencePatternType
        Inherits IntervalRecurrencePatternBaseType

        Private daysOfWeekField As String

        Public Property DaysOfWeek() As String
            Get
                Return Me.daysOfWeekField
            End Get
            Set
                Me.daysOfWeekField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class EndDateRecurrenceRangeType
        Inherits RecurrenceRangeBaseType

        Private endDateField As Date

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property EndDate() As Date
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberedRecurrenceRangeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(EndDateRecurrenceRangeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NoEndRecurrenceRangeType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class RecurrenceRangeBaseType

        Private startDateField As Date

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property StartDate() As Date
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class NoEndRecurrenceRangeType
        Inherits RecurrenceRangeBaseType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class NumberedRecurrenceRangeType
        Inherits RecurrenceRangeBaseType

        Private numberOfOccurrencesField As Integer

        Public Property NumberOfOccurrences() As Integer
            Get
                Return Me.numberOfOccurrencesField
            End Get
            Set
                Me.numberOfOccurrencesField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class OccurrenceInfoType

        Private itemIdField As ItemIdType

        Private startField As Date

        Private endField As Date

        Private originalStartField As Date

        Public Property ItemId() As ItemIdType
            Get
                Return Me.itemIdField
            End Get
            Set
                Me.itemIdField = value
            End Set
        End Property

        Public Property Start() As Date
            Get
                Return Me.startField
            End Get
            Set
                Me.startField = value
            End Set
        End Property

        Public Property [End]() As Date
            Get
                Return Me.endField
            End Get
            Set
                Me.endField = value
            End Set
        End Property

        Public Property OriginalStart() As Date
            Get
                Return Me.originalStartField
            End Get
            Set
                Me.originalStartField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class DeletedOccurrenceInfoType

        Private startField As Date

        Public Property Start() As Date
            Get
                Return Me.startField
            End Get
            Set
                Me.startField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class TimeZoneType

        Private baseOffsetField As String

        Private standardField As TimeChangeType

        Private daylightField As TimeChangeType

        Private timeZoneNameField As String

        <System.Xml.Serialization.XmlElementAttribute(DataType:="duration")>  _
        Public Property BaseOffset() As String
            Get
                Return Me.baseOffsetField
            End Get
            Set
                Me.baseOffsetField = value
            End Set
        End Property

        Public Property Standard() As TimeChangeType
            Get
                Return Me.standardField
            End Get
            Set
                Me.standardField = value
            End Set
        End Property

        Public Property Daylight() As TimeChangeType
            Get
                Return Me.daylightField
            End Get
            Set
                Me.daylightField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TimeZoneName() As String
            Get
                Return Me.timeZoneNameField
            End Get
            Set
                Me.timeZoneNameField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class TimeChangeType

        Private offsetField As String

        Private itemField As Object

        Private timeField As Date

        Private timeZoneNameField As String

        <System.Xml.Serialization.XmlElementAttribute(DataType:="duration")>  _
        Public Property Offset() As String
            Get
                Return Me.offsetField
            End Get
            Set
                Me.offsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("AbsoluteDate", GetType(Date), DataType:="date"),  _
         System.Xml.Serialization.XmlElementAttribute("RelativeYearlyRecurrence", GetType(RelativeYearlyRecurrencePatternType))>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="time")>  _
        Public Property Time() As Date
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TimeZoneName() As String
            Get
                Return Me.timeZoneNameField
            End Get
            Set
                Me.timeZoneNameField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class MeetingResponseMessageType
        Inherits MeetingMessageType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class PostItemType
        Inherits ItemType

        Private conversationIndexField() As Byte

        Private conversationTopicField As String

        Private fromField As SingleRecipientType

        Private internetMessageIdField As String

        Private isReadField As Boolean

        Private isReadFieldSpecified As Boolean

        Private postedTimeField As Date

        Private postedTimeFieldSpecified As Boolean

        Private referencesField As String

        Private senderField As SingleRecipientType

        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property ConversationIndex() As Byte()
            Get
                Return Me.conversationIndexField
            End Get
            Set
                Me.conversationIndexField = value
            End Set
        End Property

        Public Property ConversationTopic() As String
            Get
                Return Me.conversationTopicField
            End Get
            Set
                Me.conversationTopicField = value
            End Set
        End Property

        Public Property From() As SingleRecipientType
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property

        Public Property InternetMessageId() As String
            Get
                Return Me.internetMessageIdField
            End Get
            Set
                Me.internetMessageIdField = value
            End Set
        End Property

        Public Property IsRead() As Boolean
            Get
                Return Me.isReadField
            End Get
            Set
                Me.isReadField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsReadSpecified() As Boolean
            Get
                Return Me.isReadFieldSpecified
            End Get
            Set
                Me.isReadFieldSpecified = value
            End Set
        End Property

        Public Property PostedTime() As Date
            Get
                Return Me.postedTimeField
            End Get
            Set
                Me.postedTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PostedTimeSpecified() As Boolean
            Get
                Return Me.postedTimeFieldSpecified
            End Get
            Set
                Me.postedTimeFieldSpecified = value
            End Set
        End Property

        Public Property References() As String
            Get
                Return Me.referencesField
            End Get
            Set
                Me.referencesField = value
            End Set
        End Property

        Public Property Sender() As SingleRecipientType
            Get
                Return Me.senderField
            End Get
            Set
                Me.senderField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class TaskType
        Inherits ItemType

        Private actualWorkField As Integer

        Private actualWorkFieldSpecified As Boolean

        Private assignedTimeField As Date

        Private assignedTimeFieldSpecified As Boolean

        Private billingInformationField As String

        Private changeCountField As Integer

        Private changeCountFieldSpecified As Boolean

        Private companiesField() As String

        Private completeDateField As Date

        Private completeDateFieldSpecified As Boolean

        Private contactsField() As String

        Private delegationStateField As TaskDelegateStateType

        Private delegationStateFieldSpecified As Boolean

        Private delegatorField As String

        Private dueDateField As Date

        Private dueDateFieldSpecified As Boolean

        Private isAssignmentEditableField As Integer

        Private isAssignmentEditableFieldSpecified As Boolean

        Private isCompleteField As Boolean

        Private isCompleteFieldSpecified As Boolean

        Private isRecurringField As Boolean

        Private isRecurringFieldSpecified As Boolean

        Private isTeamTaskField As Boolean

        Private isTeamTaskFieldSpecified As Boolean

        Private mileageField As String

        Private ownerField As String

        Private percentCompleteField As Double

        Private percentCompleteFieldSpecified As Boolean

        Private recurrenceField As TaskRecurrenceType

        Private startDateField As Date

        Private startDateFieldSpecified As Boolean

        Private statusField As TaskStatusType

        Private statusFieldSpecified As Boolean

        Private statusDescriptionField As String

        Private totalWorkField As Integer

        Private totalWorkFieldSpecified As Boolean

        Public Property ActualWork() As Integer
            Get
                Return Me.actualWorkField
            End Get
            Set
                Me.actualWorkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ActualWorkSpecified() As Boolean
            Get
                Return Me.actualWorkFieldSpecified
            End Get
            Set
                Me.actualWorkFieldSpecified = value
            End Set
        End Property

        Public Property AssignedTime() As Date
            Get
                Return Me.assignedTimeField
            End Get
            Set
                Me.assignedTimeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AssignedTimeSpecified() As Boolean
            Get
                Return Me.assignedTimeFieldSpecified
            End Get
            Set
                Me.assignedTimeFieldSpecified = value
            End Set
        End Property

        Public Property BillingInformation() As String
            Get
                Return Me.billingInformationField
            End Get
            Set
                Me.billingInformationField = value
            End Set
        End Property

        Public Property ChangeCount() As Integer
            Get
                Return Me.changeCountField
            End Get
            Set
                Me.changeCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ChangeCountSpecified() As Boolean
            Get
                Return Me.changeCountFieldSpecified
            End Get
            Set
                Me.changeCountFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("String", IsNullable:=false)>  _
        Public Property Companies() As String()
            Get
                Return Me.companiesField
            End Get
            Set
                Me.companiesField = value
            End Set
        End Property

        Public Property CompleteDate() As Date
            Get
                Return Me.completeDateField
            End Get
            Set
                Me.completeDateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CompleteDateSpecified() As Boolean
            Get
                Return Me.completeDateFieldSpecified
            End Get
            Set
                Me.completeDateFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("String", IsNullable:=false)>  _
        Public Property Contacts() As String()
            Get
                Return Me.contactsField
            End Get
            Set
                Me.contactsField = value
            End Set
        End Property

        Public Property DelegationState() As TaskDelegateStateType
            Get
                Return Me.delegationStateField
            End Get
            Set
                Me.delegationStateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DelegationStateSpecified() As Boolean
            Get
                Return Me.delegationStateFieldSpecified
            End Get
            Set
                Me.delegationStateFieldSpecified = value
            End Set
        End Property

        Public Property Delegator() As String
            Get
                Return Me.delegatorField
            End Get
            Set
                Me.delegatorField = value
            End Set
        End Property

        Public Property DueDate() As Date
            Get
                Return Me.dueDateField
            End Get
            Set
                Me.dueDateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DueDateSpecified() As Boolean
            Get
                Return Me.dueDateFieldSpecified
            End Get
            Set
                Me.dueDateFieldSpecified = value
            End Set
        End Property

        Public Property IsAssignmentEditable() As Integer
            Get
                Return Me.isAssignmentEditableField
            End Get
            Set
                Me.isAssignmentEditableField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsAssignmentEditableSpecified() As Boolean
            Get
                Return Me.isAssignmentEditableFieldSpecified
            End Get
            Set
                Me.isAssignmentEditableFieldSpecified = value
            End Set
        End Property

        Public Property IsComplete() As Boolean
            Get
                Return Me.isCompleteField
            End Get
            Set
                Me.isCompleteField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsCompleteSpecified() As Boolean
            Get
                Return Me.isCompleteFieldSpecified
            End Get
            Set
                Me.isCompleteFieldSpecified = value
            End Set
        End Property

        Public Property IsRecurring() As Boolean
            Get
                Return Me.isRecurringField
            End Get
            Set
                Me.isRecurringField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsRecurringSpecified() As Boolean
            Get
                Return Me.isRecurringFieldSpecified
            End Get
            Set
                Me.isRecurringFieldSpecified = value
            End Set
        End Property

        Public Property IsTeamTask() As Boolean
            Get
                Return Me.isTeamTaskField
            End Get
            Set
                Me.isTeamTaskField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsTeamTaskSpecified() As Boolean
            Get
                Return Me.isTeamTaskFieldSpecified
            End Get
            Set
                Me.isTeamTaskFieldSpecified = value
            End Set
        End Property

        Public Property Mileage() As String
            Get
                Return Me.mileageField
            End Get
            Set
                Me.mileageField = value
            End Set
        End Property

        Public Property Owner() As String
            Get
                Return Me.ownerField
            End Get
            Set
                Me.ownerField = value
            End Set
        End Property

        Public Property PercentComplete() As Double
            Get
                Return Me.percentCompleteField
            End Get
            Set
                Me.percentCompleteField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PercentCompleteSpecified() As Boolean
            Get
                Return Me.percentCompleteFieldSpecified
            End Get
            Set
                Me.percentCompleteFieldSpecified = value
            End Set
        End Property

        Public Property Recurrence() As TaskRecurrenceType
            Get
                Return Me.recurrenceField
            End Get
            Set
                Me.recurrenceField = value
            End Set
        End Property

        Public Property StartDate() As Date
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StartDateSpecified() As Boolean
            Get
                Return Me.startDateFieldSpecified
            End Get
            Set
                Me.startDateFieldSpecified = value
            End Set
        End Property

        Public Property Status() As TaskStatusType
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StatusSpecified() As Boolean
            Get
                Return Me.statusFieldSpecified
            End Get
            Set
                Me.statusFieldSpecified = value
            End Set
        End Property

        Public Property StatusDescription() As String
            Get
                Return Me.statusDescriptionField
            End Get
            Set
                Me.statusDescriptionField = value
            End Set
        End Property

        Public Property TotalWork() As Integer
            Get
                Return Me.totalWorkField
            End Get
            Set
                Me.totalWorkField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalWorkSpecified() As Boolean
            Get
                Return Me.totalWorkFieldSpecified
            End Get
            Set
                Me.totalWorkFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum TaskDelegateStateType

        NoMatch

        OwnNew

        Owned

        Accepted

        Declined

        Max
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class DailyRegeneratingPatternType
        Inherits RegeneratingPatternBaseType
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(YearlyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MonthlyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WeeklyRegeneratingPatternType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DailyRegeneratingPatternType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class RegeneratingPatternBaseType
        Inherits IntervalRecurrencePatternBaseType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class MonthlyRegeneratingPatternType
        Inherits RegeneratingPatternBaseType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class WeeklyRegeneratingPatternType
        Inherits RegeneratingPatternBaseType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class YearlyRegeneratingPatternType
        Inherits RegeneratingPatternBaseType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum TaskStatusType

        NotStarted

        InProgress

        Completed

        WaitingOnOthers

        Deferred
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ImportanceChoicesType

        Low

        Normal

        High
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum CalendarPermissionReadAccessType

        None

        TimeOnly

        TimeAndSubjectAndLocation

        FullDetails
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum CalendarPermissionLevelType

        None

        Owner

        PublishingEditor

        Editor

        PublishingAuthor

        Author

        NoneditingAuthor

        Reviewer

        Contributor

        FreeBusyTimeOnly

        FreeBusyTimeAndSubjectAndLocation

        Custom
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class UserIdType

        Private sIDField As String

        Private primarySmtpAddressField As String

        Private displayNameField As String

        Private distinguishedUserField As DistinguishedUserType

        Private distinguishedUserFieldSpecified As Boolean

        Public Property SID() As String
            Get
                Return Me.sIDField
            End Get
            Set
                Me.sIDField = value
            End Set
        End Property

        Public Property PrimarySmtpAddress() As String
            Get
                Return Me.primarySmtpAddressField
            End Get
            Set
                Me.primarySmtpAddressField = value
            End Set
        End Property

        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set
                Me.displayNameField = value
            End Set
        End Property

        Public Property DistinguishedUser() As DistinguishedUserType
            Get
                Return Me.distinguishedUserField
            End Get
            Set
                Me.distinguishedUserField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DistinguishedUserSpecified() As Boolean
            Get
                Return Me.distinguishedUserFieldSpecified
            End Get
            Set
                Me.distinguishedUserFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DistinguishedUserType

        [Default]

        Anonymous
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum PermissionActionType

        None

        Owned

        All
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum PermissionReadAccessType

        None

        FullDetails
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum PermissionLevelType

        None

        Owner

        PublishingEditor

        Editor

        PublishingAuthor

        Author

        NoneditingAuthor

        Reviewer

        Contributor

        Custom
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ContainmentModeType

        FullString

        Prefixed

        Substring

        PrefixOnWords

        ExactPhrase
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ContainmentComparisonType

        Exact

        IgnoreCase

        IgnoreNonSpacingCharacters

        Loose

        IgnoreCaseAndNonSpacingCharacters

        LooseAndIgnoreCase

        LooseAndIgnoreNonSpace

        LooseAndIgnoreCaseAndIgnoreNonSpace
    End Enum

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(IsLessThanOrEqualToType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsLessThanType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsGreaterThanOrEqualToType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsGreaterThanType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsNotEqualToType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsEqualToType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class TwoOperandExpressionType
        Inherits SearchExpressionType

        Private itemField As BasePathToElementType

        Private fieldURIOrConstantField As FieldURIOrConstantType

        <System.Xml.Serialization.XmlElementAttribute("ExtendedFieldURI", GetType(PathToExtendedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("FieldURI", GetType(PathToUnindexedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("IndexedFieldURI", GetType(PathToIndexedFieldType))>  _
        Public Property Item() As BasePathToElementType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property

        Public Property FieldURIOrConstant() As FieldURIOrConstantType
            Get
                Return Me.fieldURIOrConstantField
            End Get
            Set
                Me.fieldURIOrConstantField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class FieldURIOrConstantType

        Private itemField As Object

        <System.Xml.Serialization.XmlElementAttribute("Constant", GetType(ConstantValueType)),  _
         System.Xml.Serialization.XmlElementAttribute("ExtendedFieldURI", GetType(PathToExtendedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("FieldURI", GetType(PathToUnindexedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("IndexedFieldURI", GetType(PathToIndexedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("Path", GetType(BasePathToElementType))>  _
        Public Property Item() As Object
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class IsGreaterThanType
        Inherits TwoOperandExpressionType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class IsGreaterThanOrEqualToType
        Inherits TwoOperandExpressionType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class IsLessThanType
        Inherits TwoOperandExpressionType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class IsLessThanOrEqualToType
        Inherits TwoOperandExpressionType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class IsNotEqualToType
        Inherits TwoOperandExpressionType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class OrType
        Inherits MultipleOperandBooleanExpressionType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class DistinguishedFolderIdType
        Inherits BaseFolderIdType

        Private mailboxField As EmailAddressType

        Private idField As DistinguishedFolderIdNameType

        Private changeKeyField As String

        Public Property Mailbox() As EmailAddressType
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Id() As DistinguishedFolderIdNameType
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ChangeKey() As String
            Get
                Return Me.changeKeyField
            End Get
            Set
                Me.changeKeyField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DistinguishedFolderIdNameType

        calendar

        contacts

        deleteditems

        drafts

        inbox

        journal

        notes

        outbox

        sentitems

        tasks

        msgfolderroot

        publicfoldersroot

        root

        junkemail

        searchfolders

        voicemail
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum SearchFolderTraversalType

        Shallow

        Deep
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class OccurrenceItemIdType
        Inherits BaseItemIdType

        Private recurringMasterIdField As String

        Private changeKeyField As String

        Private instanceIndexField As Integer

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RecurringMasterId() As String
            Get
                Return Me.recurringMasterIdField
            End Get
            Set
                Me.recurringMasterIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ChangeKey() As String
            Get
                Return Me.changeKeyField
            End Get
            Set
                Me.changeKeyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property InstanceIndex() As Integer
            Get
                Return Me.instanceIndexField
            End Get
            Set
                Me.instanceIndexField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class RecurringMasterItemIdType
        Inherits BaseItemIdType

        Private occurrenceIdField As String

        Private changeKeyField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property OccurrenceId() As String
            Get
                Return Me.occurrenceIdField
            End Get
            Set
                Me.occurrenceIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ChangeKey() As String
            Get
                Return Me.changeKeyField
            End Get
            Set
                Me.changeKeyField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class RootItemIdType
        Inherits BaseItemIdType

        Private rootItemIdField As String

        Private rootItemChangeKeyField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RootItemId() As String
            Get
                Return Me.rootItemIdField
            End Get
            Set
                Me.rootItemIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property RootItemChangeKey() As String
            Get
                Return Me.rootItemChangeKeyField
            End Get
            Set
                Me.rootItemChangeKeyField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SyncFolderItemsCreateOrUpdateType

        Private itemField As ItemType

        <System.Xml.Serialization.XmlElementAttribute("CalendarItem", GetType(CalendarItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Contact", GetType(ContactItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("DistributionList", GetType(DistributionListType)),  _
         System.Xml.Serialization.XmlElementAttribute("Item", GetType(ItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingCancellation", GetType(MeetingCancellationMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingMessage", GetType(MeetingMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingRequest", GetType(MeetingRequestMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingResponse", GetType(MeetingResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("Message", GetType(MessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("PostItem", GetType(PostItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Task", GetType(TaskType))>  _
        Public Property Item() As ItemType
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class FindFolderParentType

        Private foldersField() As BaseFolderType

        Private indexedPagingOffsetField As Integer

        Private indexedPagingOffsetFieldSpecified As Boolean

        Private numeratorOffsetField As Integer

        Private numeratorOffsetFieldSpecified As Boolean

        Private absoluteDenominatorField As Integer

        Private absoluteDenominatorFieldSpecified As Boolean

        Private includesLastItemInRangeField As Boolean

        Private includesLastItemInRangeFieldSpecified As Boolean

        Private totalItemsInViewField As Integer

        Private totalItemsInViewFieldSpecified As Boolean

        <System.Xml.Serialization.XmlArrayItemAttribute("CalendarFolder", GetType(CalendarFolderType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ContactsFolder", GetType(ContactsFolderType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Folder", GetType(FolderType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("SearchFolder", GetType(SearchFolderType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("TasksFolder", GetType(TasksFolderType), IsNullable:=false)>  _
        Public Property Folders() As BaseFolderType()
            Get
                Return Me.foldersField
            End Get
            Set
                Me.foldersField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IndexedPagingOffset() As Integer
            Get
                Return Me.indexedPagingOffsetField
            End Get
            Set
                Me.indexedPagingOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IndexedPagingOffsetSpecified() As Boolean
            Get
                Return Me.indexedPagingOffsetFieldSpecified
            End Get
            Set
                Me.indexedPagingOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NumeratorOffset() As Integer
            Get
                Return Me.numeratorOffsetField
            End Get
            Set
                Me.numeratorOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property NumeratorOffsetSpecified() As Boolean
            Get
                Return Me.numeratorOffsetFieldSpecified
            End Get
            Set
                Me.numeratorOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AbsoluteDenominator() As Integer
            Get
                Return Me.absoluteDenominatorField
            End Get
            Set
                Me.absoluteDenominatorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AbsoluteDenominatorSpecified() As Boolean
            Get
                Return Me.absoluteDenominatorFieldSpecified
            End Get
            Set
                Me.absoluteDenominatorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IncludesLastItemInRange() As Boolean
            Get
                Return Me.includesLastItemInRangeField
            End Get
            Set
                Me.includesLastItemInRangeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludesLastItemInRangeSpecified() As Boolean
            Get
                Return Me.includesLastItemInRangeFieldSpecified
            End Get
            Set
                Me.includesLastItemInRangeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TotalItemsInView() As Integer
            Get
                Return Me.totalItemsInViewField
            End Get
            Set
                Me.totalItemsInViewField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalItemsInViewSpecified() As Boolean
            Get
                Return Me.totalItemsInViewFieldSpecified
            End Get
            Set
                Me.totalItemsInViewFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class FindItemParentType

        Private itemField As Object

        Private indexedPagingOffsetField As Integer

        Private indexedPagingOffsetFieldSpecified As Boolean

        Private numeratorOffsetField As Integer

        Private numeratorOffsetFieldSpecified As Boolean

        Private absoluteDenominatorField As Integer

        Private absoluteDenominatorFieldSpecified As Boolean

        Private includesLastItemInRangeField As Boolean

        Private includesLastItemInRangeFieldSpecified As Boolean

        Private totalItemsInViewField As Integer

        Private totalItemsInViewFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("Groups", GetType(ArrayOfGroupedItemsType)),  _
         System.Xml.Serialization.XmlElementAttribute("Items", GetType(ArrayOfRealItemsType))>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IndexedPagingOffset() As Integer
            Get
                Return Me.indexedPagingOffsetField
            End Get
            Set
                Me.indexedPagingOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IndexedPagingOffsetSpecified() As Boolean
            Get
                Return Me.indexedPagingOffsetFieldSpecified
            End Get
            Set
                Me.indexedPagingOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NumeratorOffset() As Integer
            Get
                Return Me.numeratorOffsetField
            End Get
            Set
                Me.numeratorOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property NumeratorOffsetSpecified() As Boolean
            Get
                Return Me.numeratorOffsetFieldSpecified
            End Get
            Set
                Me.numeratorOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AbsoluteDenominator() As Integer
            Get
                Return Me.absoluteDenominatorField
            End Get
            Set
                Me.absoluteDenominatorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AbsoluteDenominatorSpecified() As Boolean
            Get
                Return Me.absoluteDenominatorFieldSpecified
            End Get
            Set
                Me.absoluteDenominatorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IncludesLastItemInRange() As Boolean
            Get
                Return Me.includesLastItemInRangeField
            End Get
            Set
                Me.includesLastItemInRangeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludesLastItemInRangeSpecified() As Boolean
            Get
                Return Me.includesLastItemInRangeFieldSpecified
            End Get
            Set
                Me.includesLastItemInRangeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TotalItemsInView() As Integer
            Get
                Return Me.totalItemsInViewField
            End Get
            Set
                Me.totalItemsInViewField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalItemsInViewSpecified() As Boolean
            Get
                Return Me.totalItemsInViewFieldSpecified
            End Get
            Set
                Me.totalItemsInViewFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ArrayOfGroupedItemsType

        Private itemsField() As GroupedItemsType

        <System.Xml.Serialization.XmlElementAttribute("GroupedItems")>  _
        Public Property Items() As GroupedItemsType()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class GroupedItemsType

        Private groupIndexField As String

        Private itemsField As ArrayOfRealItemsType

        Public Property GroupIndex() As String
            Get
                Return Me.groupIndexField
            End Get
            Set
                Me.groupIndexField = value
            End Set
        End Property

        Public Property Items() As ArrayOfRealItemsType
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ArrayOfRealItemsType

        Private itemsField() As ItemType

        <System.Xml.Serialization.XmlElementAttribute("CalendarItem", GetType(CalendarItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Contact", GetType(ContactItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("DistributionList", GetType(DistributionListType)),  _
         System.Xml.Serialization.XmlElementAttribute("Item", GetType(ItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingCancellation", GetType(MeetingCancellationMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingMessage", GetType(MeetingMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingRequest", GetType(MeetingRequestMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("MeetingResponse", GetType(MeetingResponseMessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("Message", GetType(MessageType)),  _
         System.Xml.Serialization.XmlElementAttribute("PostItem", GetType(PostItemType)),  _
         System.Xml.Serialization.XmlElementAttribute("Task", GetType(TaskType))>  _
        Public Property Items() As ItemType()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum IndexBasePointType

        Beginning

        [End]
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ResolutionType

        Private mailboxField As EmailAddressType

        Private contactField As ContactItemType

        Public Property Mailbox() As EmailAddressType
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property

        Public Property Contact() As ContactItemType
            Get
                Return Me.contactField
            End Get
            Set
                Me.contactField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ArrayOfResolutionType

        Private resolutionField() As ResolutionType

        Private indexedPagingOffsetField As Integer

        Private indexedPagingOffsetFieldSpecified As Boolean

        Private numeratorOffsetField As Integer

        Private numeratorOffsetFieldSpecified As Boolean

        Private absoluteDenominatorField As Integer

        Private absoluteDenominatorFieldSpecified As Boolean

        Private includesLastItemInRangeField As Boolean

        Private includesLastItemInRangeFieldSpecified As Boolean

        Private totalItemsInViewField As Integer

        Private totalItemsInViewFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("Resolution")>  _
        Public Property Resolution() As ResolutionType()
            Get
                Return Me.resolutionField
            End Get
            Set
                Me.resolutionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IndexedPagingOffset() As Integer
            Get
                Return Me.indexedPagingOffsetField
            End Get
            Set
                Me.indexedPagingOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IndexedPagingOffsetSpecified() As Boolean
            Get
                Return Me.indexedPagingOffsetFieldSpecified
            End Get
            Set
                Me.indexedPagingOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NumeratorOffset() As Integer
            Get
                Return Me.numeratorOffsetField
            End Get
            Set
                Me.numeratorOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property NumeratorOffsetSpecified() As Boolean
            Get
                Return Me.numeratorOffsetFieldSpecified
            End Get
            Set
                Me.numeratorOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AbsoluteDenominator() As Integer
            Get
                Return Me.absoluteDenominatorField
            End Get
            Set
                Me.absoluteDenominatorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AbsoluteDenominatorSpecified() As Boolean
            Get
                Return Me.absoluteDenominatorFieldSpecified
            End Get
            Set
                Me.absoluteDenominatorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IncludesLastItemInRange() As Boolean
            Get
                Return Me.includesLastItemInRangeField
            End Get
            Set
                Me.includesLastItemInRangeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludesLastItemInRangeSpecified() As Boolean
            Get
                Return Me.includesLastItemInRangeFieldSpecified
            End Get
            Set
                Me.includesLastItemInRangeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TotalItemsInView() As Integer
            Get
                Return Me.totalItemsInViewField
            End Get
            Set
                Me.totalItemsInViewField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalItemsInViewSpecified() As Boolean
            Get
                Return Me.totalItemsInViewFieldSpecified
            End Get
            Set
                Me.totalItemsInViewFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ArrayOfDLExpansionType

        Private mailboxField() As EmailAddressType

        Private indexedPagingOffsetField As Integer

        Private indexedPagingOffsetFieldSpecified As Boolean

        Private numeratorOffsetField As Integer

        Private numeratorOffsetFieldSpecified As Boolean

        Private absoluteDenominatorField As Integer

        Private absoluteDenominatorFieldSpecified As Boolean

        Private includesLastItemInRangeField As Boolean

        Private includesLastItemInRangeFieldSpecified As Boolean

        Private totalItemsInViewField As Integer

        Private totalItemsInViewFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("Mailbox")>  _
        Public Property Mailbox() As EmailAddressType()
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IndexedPagingOffset() As Integer
            Get
                Return Me.indexedPagingOffsetField
            End Get
            Set
                Me.indexedPagingOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IndexedPagingOffsetSpecified() As Boolean
            Get
                Return Me.indexedPagingOffsetFieldSpecified
            End Get
            Set
                Me.indexedPagingOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NumeratorOffset() As Integer
            Get
                Return Me.numeratorOffsetField
            End Get
            Set
                Me.numeratorOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property NumeratorOffsetSpecified() As Boolean
            Get
                Return Me.numeratorOffsetFieldSpecified
            End Get
            Set
                Me.numeratorOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AbsoluteDenominator() As Integer
            Get
                Return Me.absoluteDenominatorField
            End Get
            Set
                Me.absoluteDenominatorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AbsoluteDenominatorSpecified() As Boolean
            Get
                Return Me.absoluteDenominatorFieldSpecified
            End Get
            Set
                Me.absoluteDenominatorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IncludesLastItemInRange() As Boolean
            Get
                Return Me.includesLastItemInRangeField
            End Get
            Set
                Me.includesLastItemInRangeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludesLastItemInRangeSpecified() As Boolean
            Get
                Return Me.includesLastItemInRangeFieldSpecified
            End Get
            Set
                Me.includesLastItemInRangeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TotalItemsInView() As Integer
            Get
                Return Me.totalItemsInViewField
            End Get
            Set
                Me.totalItemsInViewField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalItemsInViewSpecified() As Boolean
            Get
                Return Me.totalItemsInViewFieldSpecified
            End Get
            Set
                Me.totalItemsInViewFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum AggregateType

        Minimum

        Maximum
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum SortDirectionType

        Ascending

        Descending
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum StandardGroupByType

        ConversationTopic
    End Enum

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseObjectChangedEventType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MovedCopiedEventType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ModifiedEventType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class BaseNotificationEventType

        Private watermarkField As String

        Public Property Watermark() As String
            Get
                Return Me.watermarkField
            End Get
            Set
                Me.watermarkField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(MovedCopiedEventType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ModifiedEventType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class BaseObjectChangedEventType
        Inherits BaseNotificationEventType

        Private timeStampField As Date

        Private itemField As Object

        Private parentFolderIdField As FolderIdType

        Public Property TimeStamp() As Date
            Get
                Return Me.timeStampField
            End Get
            Set
                Me.timeStampField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("FolderId", GetType(FolderIdType)),  _
         System.Xml.Serialization.XmlElementAttribute("ItemId", GetType(ItemIdType))>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property

        Public Property ParentFolderId() As FolderIdType
            Get
                Return Me.parentFolderIdField
            End Get
            Set
                Me.parentFolderIdField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ModifiedEventType
        Inherits BaseObjectChangedEventType

        Private unreadCountField As Integer

        Private unreadCountFieldSpecified As Boolean

        Public Property UnreadCount() As Integer
            Get
                Return Me.unreadCountField
            End Get
            Set
                Me.unreadCountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property UnreadCountSpecified() As Boolean
            Get
                Return Me.unreadCountFieldSpecified
            End Get
            Set
                Me.unreadCountFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class MovedCopiedEventType
        Inherits BaseObjectChangedEventType

        Private item1Field As Object

        Private oldParentFolderIdField As FolderIdType

        <System.Xml.Serialization.XmlElementAttribute("OldFolderId", GetType(FolderIdType)),  _
         System.Xml.Serialization.XmlElementAttribute("OldItemId", GetType(ItemIdType))>  _
        Public Property Item1() As Object
            Get
                Return Me.item1Field
            End Get
            Set
                Me.item1Field = value
            End Set
        End Property

        Public Property OldParentFolderId() As FolderIdType
            Get
                Return Me.oldParentFolderIdField
            End Get
            Set
                Me.oldParentFolderIdField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class NotificationType

        Private subscriptionIdField As String

        Private previousWatermarkField As String

        Private moreEventsField As Boolean

        Private itemsField() As BaseNotificationEventType

        Private itemsElementNameField() As ItemsChoiceType

        Public Property SubscriptionId() As String
            Get
                Return Me.subscriptionIdField
            End Get
            Set
                Me.subscriptionIdField = value
            End Set
        End Property

        Public Property PreviousWatermark() As String
            Get
                Return Me.previousWatermarkField
            End Get
            Set
                Me.previousWatermarkField = value
            End Set
        End Property

        Public Property MoreEvents() As Boolean
            Get
                Return Me.moreEventsField
            End Get
            Set
                Me.moreEventsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("CopiedEvent", GetType(MovedCopiedEventType)),  _
         System.Xml.Serialization.XmlElementAttribute("CreatedEvent", GetType(BaseObjectChangedEventType)),  _
         System.Xml.Serialization.XmlElementAttribute("DeletedEvent", GetType(BaseObjectChangedEventType)),  _
         System.Xml.Serialization.XmlElementAttribute("ModifiedEvent", GetType(ModifiedEventType)),  _
         System.Xml.Serialization.XmlElementAttribute("MovedEvent", GetType(MovedCopiedEventType)),  _
         System.Xml.Serialization.XmlElementAttribute("NewMailEvent", GetType(BaseObjectChangedEventType)),  _
         System.Xml.Serialization.XmlElementAttribute("StatusEvent", GetType(BaseNotificationEventType)),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")>  _
        Public Property Items() As BaseNotificationEventType()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("ItemsElementName"),  _
         System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ItemsElementName() As ItemsChoiceType()
            Get
                Return Me.itemsElementNameField
            End Get
            Set
                Me.itemsElementNameField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IncludeInSchema:=false)>  _
    Public Enum ItemsChoiceType

        CopiedEvent

        CreatedEvent

        DeletedEvent

        ModifiedEvent

        MovedEvent

        NewMailEvent

        StatusEvent
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum NotificationEventTypeType

        CopiedEvent

        CreatedEvent

        DeletedEvent

        ModifiedEvent

        MovedEvent

        NewMailEvent
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SyncFolderItemsChangesType

        Private itemsField() As Object

        Private itemsElementNameField() As ItemsChoiceType2

        <System.Xml.Serialization.XmlElementAttribute("Create", GetType(SyncFolderItemsCreateOrUpdateType)),  _
         System.Xml.Serialization.XmlElementAttribute("Delete", GetType(SyncFolderItemsDeleteType)),  _
         System.Xml.Serialization.XmlElementAttribute("ReadFlagChange", GetType(SyncFolderItemsReadFlagType)),  _
         System.Xml.Serialization.XmlElementAttribute("Update", GetType(SyncFolderItemsCreateOrUpdateType)),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")>  _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("ItemsElementName"),  _
         System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ItemsElementName() As ItemsChoiceType2()
            Get
                Return Me.itemsElementNameField
            End Get
            Set
                Me.itemsElementNameField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IncludeInSchema:=false)>  _
    Public Enum ItemsChoiceType2

        Create

        Delete

        ReadFlagChange

        Update
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SyncFolderHierarchyDeleteType

        Private folderIdField As FolderIdType

        Public Property FolderId() As FolderIdType
            Get
                Return Me.folderIdField
            End Get
            Set
                Me.folderIdField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IncludeInSchema:=false)>  _
    Public Enum ItemsChoiceType1

        Create

        Delete

        Update
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class CalendarEventDetails

        Private idField As String

        Private subjectField As String

        Private locationField As String

        Private isMeetingField As Boolean

        Private isRecurringField As Boolean

        Private isExceptionField As Boolean

        Private isReminderSetField As Boolean

        Private isPrivateField As Boolean

        Public Property ID() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        Public Property Subject() As String
            Get
                Return Me.subjectField
            End Get
            Set
                Me.subjectField = value
            End Set
        End Property

        Public Property Location() As String
            Get
                Return Me.locationField
            End Get
            Set
                Me.locationField = value
            End Set
        End Property

        Public Property IsMeeting() As Boolean
            Get
                Return Me.isMeetingField
            End Get
            Set
                Me.isMeetingField = value
            End Set
        End Property

        Public Property IsRecurring() As Boolean
            Get
                Return Me.isRecurringField
            End Get
            Set
                Me.isRecurringField = value
            End Set
        End Property

        Public Property IsException() As Boolean
            Get
                Return Me.isExceptionField
            End Get
            Set
                Me.isExceptionField = value
            End Set
        End Property

        Public Property IsReminderSet() As Boolean
            Get
                Return Me.isReminderSetField
            End Get
            Set
                Me.isReminderSetField = value
            End Set
        End Property

        Public Property IsPrivate() As Boolean
            Get
                Return Me.isPrivateField
            End Get
            Set
                Me.isPrivateField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class CalendarEvent

        Private startTimeField As Date

        Private endTimeField As Date

        Private busyTypeField As LegacyFreeBusyType

        Private calendarEventDetailsField As CalendarEventDetails

        Public Property StartTime() As Date
            Get
                Return Me.startTimeField
            End Get
            Set
                Me.startTimeField = value
            End Set
        End Property

        Public Property EndTime() As Date
            Get
                Return Me.endTimeField
            End Get
            Set
                Me.endTimeField = value
            End Set
        End Property

        Public Property BusyType() As LegacyFreeBusyType
            Get
                Return Me.busyTypeField
            End Get
            Set
                Me.busyTypeField = value
            End Set
        End Property

        Public Property CalendarEventDetails() As CalendarEventDetails
            Get
                Return Me.calendarEventDetailsField
            End Get
            Set
                Me.calendarEventDetailsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class Duration

        Private startTimeField As Date

        Private endTimeField As Date

        Public Property StartTime() As Date
            Get
                Return Me.startTimeField
            End Get
            Set
                Me.startTimeField = value
            End Set
        End Property

        Public Property EndTime() As Date
            Get
                Return Me.endTimeField
            End Get
            Set
                Me.endTimeField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum FreeBusyViewType

        None

        MergedOnly

        FreeBusy

        FreeBusyMerged

        Detailed

        DetailedMerged
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class WorkingPeriod

        Private dayOfWeekField As String

        Private startTimeInMinutesField As Integer

        Private endTimeInMinutesField As Integer

        Public Property DayOfWeek() As String
            Get
                Return Me.dayOfWeekField
            End Get
            Set
                Me.dayOfWeekField = value
            End Set
        End Property

        Public Property StartTimeInMinutes() As Integer
            Get
                Return Me.startTimeInMinutesField
            End Get
            Set
                Me.startTimeInMinutesField = value
            End Set
        End Property

        Public Property EndTimeInMinutes() As Integer
            Get
                Return Me.endTimeInMinutesField
            End Get
            Set
                Me.endTimeInMinutesField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SerializableTimeZoneTime

        Private biasField As Integer

        Private timeField As String

        Private dayOrderField As Short

        Private monthField As Short

        Private dayOfWeekField As DayOfWeekType

        Private yearField As String

        Public Property Bias() As Integer
            Get
                Return Me.biasField
            End Get
            Set
                Me.biasField = value
            End Set
        End Property

        Public Property Time() As String
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property

        Public Property DayOrder() As Short
            Get
                Return Me.dayOrderField
            End Get
            Set
                Me.dayOrderField = value
            End Set
        End Property

        Public Property Month() As Short
            Get
                Return Me.monthField
            End Get
            Set
                Me.monthField = value
            End Set
        End Property

        Public Property DayOfWeek() As DayOfWeekType
            Get
                Return Me.dayOfWeekField
            End Get
            Set
                Me.dayOfWeekField = value
            End Set
        End Property

        Public Property Year() As String
            Get
                Return Me.yearField
            End Get
            Set
                Me.yearField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SerializableTimeZone

        Private biasField As Integer

        Private standardTimeField As SerializableTimeZoneTime

        Private daylightTimeField As SerializableTimeZoneTime

        Public Property Bias() As Integer
            Get
                Return Me.biasField
            End Get
            Set
                Me.biasField = value
            End Set
        End Property

        Public Property StandardTime() As SerializableTimeZoneTime
            Get
                Return Me.standardTimeField
            End Get
            Set
                Me.standardTimeField = value
            End Set
        End Property

        Public Property DaylightTime() As SerializableTimeZoneTime
            Get
                Return Me.daylightTimeField
            End Get
            Set
                Me.daylightTimeField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class WorkingHours

        Private timeZoneField As SerializableTimeZone

        Private workingPeriodArrayField() As WorkingPeriod

        Public Property TimeZone() As SerializableTimeZone
            Get
                Return Me.timeZoneField
            End Get
            Set
                Me.timeZoneField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property WorkingPeriodArray() As WorkingPeriod()
            Get
                Return Me.workingPeriodArrayField
            End Get
            Set
                Me.workingPeriodArrayField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class FreeBusyView

        Private freeBusyViewTypeField As FreeBusyViewType

        Private mergedFreeBusyField As String

        Private calendarEventArrayField() As CalendarEvent

        Private workingHoursField As WorkingHours

        Public Property FreeBusyViewType() As FreeBusyViewType
            Get
                Return Me.freeBusyViewTypeField
            End Get
            Set
                Me.freeBusyViewTypeField = value
            End Set
        End Property

        Public Property MergedFreeBusy() As String
            Get
                Return Me.mergedFreeBusyField
            End Get
            Set
                Me.mergedFreeBusyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property CalendarEventArray() As CalendarEvent()
            Get
                Return Me.calendarEventArrayField
            End Get
            Set
                Me.calendarEventArrayField = value
            End Set
        End Property

        Public Property WorkingHours() As WorkingHours
            Get
                Return Me.workingHoursField
            End Get
            Set
                Me.workingHoursField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum MeetingAttendeeType

        Organizer

        Required

        [Optional]

        Room

        Resource
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum SuggestionQuality

        Excellent

        Good

        Fair

        Poor
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class GroupAttendeeConflictData
        Inherits AttendeeConflictData

        Private numberOfMembersField As Integer

        Private numberOfMembersAvailableField As Integer

        Private numberOfMembersWithConflictField As Integer

        Private numberOfMembersWithNoDataField As Integer

        Public Property NumberOfMembers() As Integer
            Get
                Return Me.numberOfMembersField
            End Get
            Set
                Me.numberOfMembersField = value
            End Set
        End Property

        Public Property NumberOfMembersAvailable() As Integer
            Get
                Return Me.numberOfMembersAvailableField
            End Get
            Set
                Me.numberOfMembersAvailableField = value
            End Set
        End Property

        Public Property NumberOfMembersWithConflict() As Integer
            Get
                Return Me.numberOfMembersWithConflictField
            End Get
            Set
                Me.numberOfMembersWithConflictField = value
            End Set
        End Property

        Public Property NumberOfMembersWithNoData() As Integer
            Get
                Return Me.numberOfMembersWithNoDataField
            End Get
            Set
                Me.numberOfMembersWithNoDataField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupAttendeeConflictData)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IndividualAttendeeConflictData)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TooBigGroupAttendeeConflictData)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UnknownAttendeeConflictData)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class AttendeeConflictData
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class IndividualAttendeeConflictData
        Inherits AttendeeConflictData

        Private busyTypeField As LegacyFreeBusyType

        Public Property BusyType() As LegacyFreeBusyType
            Get
                Return Me.busyTypeField
            End Get
            Set
                Me.busyTypeField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class TooBigGroupAttendeeConflictData
        Inherits AttendeeConflictData
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class UnknownAttendeeConflictData
        Inherits AttendeeConflictData
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class Suggestion

        Private meetingTimeField As Date

        Private isWorkTimeField As Boolean

        Private suggestionQualityField As SuggestionQuality

        Private attendeeConflictDataArrayField() As AttendeeConflictData

        Public Property MeetingTime() As Date
            Get
                Return Me.meetingTimeField
            End Get
            Set
                Me.meetingTimeField = value
            End Set
        End Property

        Public Property IsWorkTime() As Boolean
            Get
                Return Me.isWorkTimeField
            End Get
            Set
                Me.isWorkTimeField = value
            End Set
        End Property

        Public Property SuggestionQuality() As SuggestionQuality
            Get
                Return Me.suggestionQualityField
            End Get
            Set
                Me.suggestionQualityField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute(GetType(GroupAttendeeConflictData), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute(GetType(IndividualAttendeeConflictData), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute(GetType(TooBigGroupAttendeeConflictData), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute(GetType(UnknownAttendeeConflictData), IsNullable:=false)>  _
        Public Property AttendeeConflictDataArray() As AttendeeConflictData()
            Get
                Return Me.attendeeConflictDataArrayField
            End Get
            Set
                Me.attendeeConflictDataArrayField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SuggestionDayResult

        Private dateField As Date

        Private dayQualityField As SuggestionQuality

        Private suggestionArrayField() As Suggestion

        Public Property [Date]() As Date
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property

        Public Property DayQuality() As SuggestionQuality
            Get
                Return Me.dayQualityField
            End Get
            Set
                Me.dayQualityField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property SuggestionArray() As Suggestion()
            Get
                Return Me.suggestionArrayField
            End Get
            Set
                Me.suggestionArrayField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ReplyBody

        Private messageField As String

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class UserOofSettings

        Private oofStateField As OofState

        Private externalAudienceField As ExternalAudience

        Private durationField As Duration

        Private internalReplyField As ReplyBody

        Private externalReplyField As ReplyBody

        Public Property OofState() As OofState
            Get
                Return Me.oofStateField
            End Get
            Set
                Me.oofStateField = value
            End Set
        End Property

        Public Property ExternalAudience() As ExternalAudience
            Get
                Return Me.externalAudienceField
            End Get
            Set
                Me.externalAudienceField = value
            End Set
        End Property

        Public Property Duration() As Duration
            Get
                Return Me.durationField
            End Get
            Set
                Me.durationField = value
            End Set
        End Property

        Public Property InternalReply() As ReplyBody
            Get
                Return Me.internalReplyField
            End Get
            Set
                Me.internalReplyField = value
            End Set
        End Property

        Public Property ExternalReply() As ReplyBody
            Get
                Return Me.externalReplyField
            End Get
            Set
                Me.externalReplyField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum OofState

        Disabled

        Enabled

        Scheduled
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ExternalAudience

        None

        Known

        All
    End Enum

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AlternatePublicFolderIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AlternatePublicFolderItemIdType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AlternateIdType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class AlternateIdBaseType

        Private formatField As IdFormatType

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Format() As IdFormatType
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum IdFormatType

        EwsLegacyId

        EwsId

        EntryId

        HexEntryId

        StoreId

        OwaId
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AlternateIdType
        Inherits AlternateIdBaseType

        Private idField As String

        Private mailboxField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Mailbox() As String
            Get
                Return Me.mailboxField
            End Get
            Set
                Me.mailboxField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AlternatePublicFolderItemIdType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AlternatePublicFolderIdType
        Inherits AlternateIdBaseType

        Private folderIdField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property FolderId() As String
            Get
                Return Me.folderIdField
            End Get
            Set
                Me.folderIdField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AlternatePublicFolderItemIdType
        Inherits AlternatePublicFolderIdType

        Private itemIdField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ItemId() As String
            Get
                Return Me.itemIdField
            End Get
            Set
                Me.itemIdField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class DelegateUserType

        Private userIdField As UserIdType

        Private delegatePermissionsField As DelegatePermissionsType

        Private receiveCopiesOfMeetingMessagesField As Boolean

        Private receiveCopiesOfMeetingMessagesFieldSpecified As Boolean

        Private viewPrivateItemsField As Boolean

        Private viewPrivateItemsFieldSpecified As Boolean

        Public Property UserId() As UserIdType
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property

        Public Property DelegatePermissions() As DelegatePermissionsType
            Get
                Return Me.delegatePermissionsField
            End Get
            Set
                Me.delegatePermissionsField = value
            End Set
        End Property

        Public Property ReceiveCopiesOfMeetingMessages() As Boolean
            Get
                Return Me.receiveCopiesOfMeetingMessagesField
            End Get
            Set
                Me.receiveCopiesOfMeetingMessagesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReceiveCopiesOfMeetingMessagesSpecified() As Boolean
            Get
                Return Me.receiveCopiesOfMeetingMessagesFieldSpecified
            End Get
            Set
                Me.receiveCopiesOfMeetingMessagesFieldSpecified = value
            End Set
        End Property

        Public Property ViewPrivateItems() As Boolean
            Get
                Return Me.viewPrivateItemsField
            End Get
            Set
                Me.viewPrivateItemsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ViewPrivateItemsSpecified() As Boolean
            Get
                Return Me.viewPrivateItemsFieldSpecified
            End Get
            Set
                Me.viewPrivateItemsFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class DelegatePermissionsType

        Private calendarFolderPermissionLevelField As DelegateFolderPermissionLevelType

        Private calendarFolderPermissionLevelFieldSpecified As Boolean

        Private tasksFolderPermissionLevelField As DelegateFolderPermissionLevelType

        Private tasksFolderPermissionLevelFieldSpecified As Boolean

        Private inboxFolderPermissionLevelField As DelegateFolderPermissionLevelType

        Private inboxFolderPermissionLevelFieldSpecified As Boolean

        Private contactsFolderPermissionLevelField As DelegateFolderPermissionLevelType

        Private contactsFolderPermissionLevelFieldSpecified As Boolean

        Private notesFolderPermissionLevelField As DelegateFolderPermissionLevelType

        Private notesFolderPermissionLevelFieldSpecified As Boolean

        Private journalFolderPermissionLevelField As DelegateFolderPermissionLevelType

        Private journalFolderPermissionLevelFieldSpecified As Boolean

        Public Property CalendarFolderPermissionLevel() As DelegateFolderPermissionLevelType
            Get
                Return Me.calendarFolderPermissionLevelField
            End Get
            Set
                Me.calendarFolderPermissionLevelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CalendarFolderPermissionLevelSpecified() As Boolean
            Get
                Return Me.calendarFolderPermissionLevelFieldSpecified
            End Get
            Set
                Me.calendarFolderPermissionLevelFieldSpecified = value
            End Set
        End Property

        Public Property TasksFolderPermissionLevel() As DelegateFolderPermissionLevelType
            Get
                Return Me.tasksFolderPermissionLevelField
            End Get
            Set
                Me.tasksFolderPermissionLevelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TasksFolderPermissionLevelSpecified() As Boolean
            Get
                Return Me.tasksFolderPermissionLevelFieldSpecified
            End Get
            Set
                Me.tasksFolderPermissionLevelFieldSpecified = value
            End Set
        End Property

        Public Property InboxFolderPermissionLevel() As DelegateFolderPermissionLevelType
            Get
                Return Me.inboxFolderPermissionLevelField
            End Get
            Set
                Me.inboxFolderPermissionLevelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InboxFolderPermissionLevelSpecified() As Boolean
            Get
                Return Me.inboxFolderPermissionLevelFieldSpecified
            End Get
            Set
                Me.inboxFolderPermissionLevelFieldSpecified = value
            End Set
        End Property

        Public Property ContactsFolderPermissionLevel() As DelegateFolderPermissionLevelType
            Get
                Return Me.contactsFolderPermissionLevelField
            End Get
            Set
                Me.contactsFolderPermissionLevelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ContactsFolderPermissionLevelSpecified() As Boolean
            Get
                Return Me.contactsFolderPermissionLevelFieldSpecified
            End Get
            Set
                Me.contactsFolderPermissionLevelFieldSpecified = value
            End Set
        End Property

        Public Property NotesFolderPermissionLevel() As DelegateFolderPermissionLevelType
            Get
                Return Me.notesFolderPermissionLevelField
            End Get
            Set
                Me.notesFolderPermissionLevelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property NotesFolderPermissionLevelSpecified() As Boolean
            Get
                Return Me.notesFolderPermissionLevelFieldSpecified
            End Get
            Set
                Me.notesFolderPermissionLevelFieldSpecified = value
            End Set
        End Property

        Public Property JournalFolderPermissionLevel() As DelegateFolderPermissionLevelType
            Get
                Return Me.journalFolderPermissionLevelField
            End Get
            Set
                Me.journalFolderPermissionLevelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property JournalFolderPermissionLevelSpecified() As Boolean
            Get
                Return Me.journalFolderPermissionLevelFieldSpecified
            End Get
            Set
                Me.journalFolderPermissionLevelFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DelegateFolderPermissionLevelType

        None

        Editor

        Reviewer

        Author

        Custom
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ConflictResultsType

        Private countField As Integer

        Public Property Count() As Integer
            Get
                Return Me.countField
            End Get
            Set
                Me.countField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ResponseMessageTypeMessageXml

        Private anyField() As System.Xml.XmlElement

        <System.Xml.Serialization.XmlAnyElementAttribute()>  _
        Public Property Any() As System.Xml.XmlElement()
            Get
                Return Me.anyField
            End Get
            Set
                Me.anyField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseDelegateResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateDelegateResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveDelegateResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AddDelegateResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetDelegateResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DelegateUserResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ConvertIdResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SyncFolderItemsResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SyncFolderHierarchyResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SendNotificationResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetEventsResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscribeResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExpandDLResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResolveNamesResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FindItemResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteAttachmentResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AttachmentInfoResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ItemInfoResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateItemResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FindFolderResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FolderInfoResponseMessageType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ResponseMessageType

        Private messageTextField As String

        Private responseCodeField As ResponseCodeType

        Private responseCodeFieldSpecified As Boolean

        Private descriptiveLinkKeyField As Integer

        Private descriptiveLinkKeyFieldSpecified As Boolean

        Private messageXmlField As ResponseMessageTypeMessageXml

        Private responseClassField As ResponseClassType

        Public Property MessageText() As String
            Get
                Return Me.messageTextField
            End Get
            Set
                Me.messageTextField = value
            End Set
        End Property

        Public Property ResponseCode() As ResponseCodeType
            Get
                Return Me.responseCodeField
            End Get
            Set
                Me.responseCodeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ResponseCodeSpecified() As Boolean
            Get
                Return Me.responseCodeFieldSpecified
            End Get
            Set
                Me.responseCodeFieldSpecified = value
            End Set
        End Property

        Public Property DescriptiveLinkKey() As Integer
            Get
                Return Me.descriptiveLinkKeyField
            End Get
            Set
                Me.descriptiveLinkKeyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DescriptiveLinkKeySpecified() As Boolean
            Get
                Return Me.descriptiveLinkKeyFieldSpecified
            End Get
            Set
                Me.descriptiveLinkKeyFieldSpecified = value
            End Set
        End Property

        Public Property MessageXml() As ResponseMessageTypeMessageXml
            Get
                Return Me.messageXmlField
            End Get
            Set
                Me.messageXmlField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ResponseClass() As ResponseClassType
            Get
                Return Me.responseClassField
            End Get
            Set
                Me.responseClassField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Public Enum ResponseCodeType

        NoError

        ErrorAccessDenied

        ErrorAccountDisabled

        ErrorAddDelegatesFailed

        ErrorAddressSpaceNotFound

        ErrorADOperation

        ErrorADSessionFilter

        ErrorADUnavailable

        ErrorAutoDiscoverFailed

        ErrorAffectedTaskOccurrencesRequired

        ErrorAttachmentSizeLimitExceeded

        ErrorAvailabilityConfigNotFound

        ErrorBatchProcessingStopped

        ErrorCalendarCannotMoveOrCopyOccurrence

        ErrorCalendarCannotUpdateDeletedItem

        ErrorCalendarCannotUseIdForOccurrenceId

        ErrorCalendarCannotUseIdForRecurringMasterId

        ErrorCalendarDurationIsTooLong

        ErrorCalendarEndDateIsEarlierThanStartDate

        ErrorCalendarFolderIsInvalidForCalendarView

        ErrorCalendarInvalidAttributeValue

        ErrorCalendarInvalidDayForTimeChangePattern

        ErrorCalendarInvalidDayForWeeklyRecurrence

        ErrorCalendarInvalidPropertyState

        ErrorCalendarInvalidPropertyValue

        ErrorCalendarInvalidRecurrence

        ErrorCalendarInvalidTimeZone

        ErrorCalendarIsDelegatedForAccept

        ErrorCalendarIsDelegatedForDecline

        ErrorCalendarIsDelegatedForRemove

        ErrorCalendarIsDelegatedForTentative

        ErrorCalendarIsNotOrganizer

        ErrorCalendarIsOrganizerForAccept

        ErrorCalendarIsOrganizerForDecline

        ErrorCalendarIsOrganizerForRemove

        ErrorCalendarIsOrganizerForTentative

        ErrorCalendarOccurrenceIndexIsOutOfRecurrenceRange

        ErrorCalendarOccurrenceIsDeletedFromRecurrence

        ErrorCalendarOutOfRange

        ErrorCalendarMeetingRequestIsOutOfDate

        ErrorCalendarViewRangeTooBig

        ErrorCannotCreateCalendarItemInNonCalendarFolder

        ErrorCannotCreateContactInNonContactFolder

        ErrorCannotCreatePostItemInNonMailFolder

        ErrorCannotCreateTaskInNonTaskFolder

        ErrorCannotDeleteObject

        ErrorCannotOpenFileAttachment

        ErrorCannotDeleteTaskOccurrence

        ErrorCannotSetCalendarPermissionOnNonCalendarFolder

        ErrorCannotSetNonCalendarPermissionOnCalendarFolder

        ErrorCannotSetPermissionUnknownEntries

        ErrorCannotUseFolderIdForItemId

        ErrorCannotUseItemIdForFolderId

        ErrorChangeKeyRequired

        ErrorChangeKeyRequiredForWriteOperations

        ErrorConnectionFailed

        ErrorContentConversionFailed

        ErrorCorruptData

        ErrorCreateItemAccessDenied

        ErrorCreateManagedFolderPartialCompletion

        ErrorCreateSubfolderAccessDenied

        ErrorCrossMailboxMoveCopy

        ErrorDataSizeLimitExceeded

        ErrorDataSourceOperation

        ErrorDelegateAlreadyExists

        ErrorDelegateCannotAddOwner

        ErrorDelegateMissingConfiguration

        ErrorDelegateNoUser

        ErrorDelegateValidationFailed

        ErrorDeleteDistinguishedFolder

        ErrorDeleteItemsFailed

        ErrorDistinguishedUserNotSupported

        ErrorDuplicateInputFolderNames

        ErrorDuplicateUserIdsSpecified

        ErrorEmailAddressMismatch

        ErrorEventNotFound

        ErrorExpiredSubscription

        ErrorFolderCorrupt

        ErrorFolderNotFound

        ErrorFolderPropertRequestFailed

        ErrorFolderSave

        ErrorFolderSaveFailed

        ErrorFolderSavePropertyError

        ErrorFolderExists

        ErrorFreeBusyGenerationFailed

        ErrorGetServerSecurityDescriptorFailed

        ErrorImpersonateUserDenied

        ErrorImpersonationDenied

        ErrorImpersonationFailed

        ErrorIncorrectSchemaVersion

        ErrorIncorrectUpdatePropertyCount

        ErrorIndividualMailboxLimitReached

        ErrorInsufficientResources

        ErrorInternalServerError

        ErrorInternalServerTransientError

        ErrorInvalidAccessLevel

        ErrorInvalidAttachmentId

        ErrorInvalidAttachmentSubfilter

        ErrorInvalidAttachmentSubfilterTextFilter

        ErrorInvalidAuthorizationContext

        ErrorInvalidChangeKey

        ErrorInvalidClientSecurityContext

        ErrorInvalidCompleteDate

        ErrorInvalidCrossForestCredentials

        ErrorInvalidDelegatePermission

        ErrorInvalidDelegateUserId

        ErrorInvalidExcludesRestriction

        ErrorInvalidExpressionTypeForSubFilter

        ErrorInvalidExtendedProperty

        ErrorInvalidExtendedPropertyValue

        ErrorInvalidFolderId

        ErrorInvalidFolderTypeForOperation

        ErrorInvalidFractionalPagingParameters

        ErrorInvalidFreeBusyViewType

        ErrorInvalidId

        ErrorInvalidIdEmpty

        ErrorInvalidIdMalformed

        ErrorInvalidIdMalformedEwsLegacyIdFormat

        ErrorInvalidIdMonikerTooLong

        ErrorInvalidIdNotAnItemAttachmentId

        ErrorInvalidIdReturnedByResolveNames

        ErrorInvalidIdStoreObjectIdTooLong

        ErrorInvalidIdTooManyAttachmentLevels

        ErrorInvalidIdXml

        ErrorInvalidIndexedPagingParameters

        ErrorInvalidInternetHeaderChildNodes

        ErrorInvalidItemForOperationCreateItemAttachment

        ErrorInvalidItemForOperationCreateItem

        ErrorInvalidItemForOperationAcceptItem

        ErrorInvalidItemForOperationDeclineItem

        ErrorInvalidItemForOperationCancelItem

        ErrorInvalidItemForOperationExpandDL

        ErrorInvalidItemForOperationRemoveItem

        ErrorInvalidItemForOperationSendItem

        ErrorInvalidItemForOperationTentative

        ErrorInvalidManagedFolderProperty

        ErrorInvalidManagedFolderQuota

        ErrorInvalidManagedFolderSize

        ErrorInvalidMergedFreeBusyInterval

        ErrorInvalidNameForNameResolution

        ErrorInvalidOperation

        ErrorInvalidNetworkServiceContext

        ErrorInvalidOofParameter

        ErrorInvalidPagingMaxRows

        ErrorInvalidParentFolder

        ErrorInvalidPercentCompleteValue

        ErrorInvalidPermissionSettings

        ErrorInvalidUserInfo

        ErrorInvalidPropertyAppend

        ErrorInvalidPropertyDelete

        ErrorInvalidPropertyForExists

        ErrorInvalidPropertyForOperation

        ErrorInvalidPropertyRequest

        ErrorInvalidPropertySet

        ErrorInvalidPropertyUpdateSentMessage

        ErrorInvalidProxySecurityContext

        ErrorInvalidPullSubscriptionId

        ErrorInvalidPushSubscriptionUrl

        ErrorInvalidRecipients

        ErrorInvalidRecipientSubfilter

        ErrorInvalidRecipientSubfilterComparison

        ErrorInvalidRecipientSubfilterOrder

        ErrorInvalidRecipientSubfilterTextFilter

        ErrorInvalidReferenceItem

        ErrorInvalidRequest

        ErrorInvalidRestriction

        ErrorInvalidRoutingType

        ErrorInvalidScheduledOofDuration

        ErrorInvalidSecurityDescriptor

        ErrorInvalidSendItemSaveSettings

        ErrorInvalidSerializedAccessToken

        ErrorInvalidServerVersion

        ErrorInvalidSid

        ErrorInvalidSmtpAddress

        ErrorInvalidSubfilterType

        ErrorInvalidSubfilterTypeNotAttendeeType

        ErrorInvalidSubfilterTypeNotRecipientType

        ErrorInvalidSubscription

        ErrorInvalidSubscriptionRequest

        ErrorInvalidSyncStateData

        ErrorInvalidTimeInterval

        ErrorInvalidUserOofSettings

        ErrorInvalidUserPrincipalName

        ErrorInvalidUserSid

        ErrorInvalidUserSidMissingUPN

        ErrorInvalidValueForProperty

        ErrorInvalidWatermark

        ErrorIrresolvableConflict

        ErrorItemCorrupt

        ErrorItemNotFound

        ErrorItemPropertyRequestFailed

        ErrorItemSave

        ErrorItemSavePropertyError

        ErrorLegacyMailboxFreeBusyViewTypeNotMerged

        ErrorLocalServerObjectNotFound

        ErrorLogonAsNetworkServiceFailed

        ErrorMailboxConfiguration

        ErrorMailboxDataArrayEmpty

        ErrorMailboxDataArrayTooBig

        ErrorMailboxLogonFailed

        ErrorMailboxMoveInProgress

        ErrorMailboxStoreUnavailable

        ErrorMailRecipientNotFound

        ErrorManagedFolderAlreadyExists

        ErrorManagedFolderNotFound

        ErrorManagedFoldersRootFailure

        ErrorMeetingSuggestionGenerationFailed

        ErrorMessageDispositionRequired

        ErrorMessageSizeExceeded

        ErrorMimeContentConversionFailed

        ErrorMimeContentInvalid

        ErrorMimeContentInvalidBase64String

        ErrorMissingArgument

        ErrorMissingEmailAddress

        ErrorMissingEmailAddressForManagedFolder

        ErrorMissingInformationEmailAddress

        ErrorMissingInformationReferenceItemId

        ErrorMissingItemForCreateItemAttachment

        ErrorMissingManagedFolderId

        ErrorMissingRecipients

        ErrorMissingUserIdInformation

        ErrorMoreThanOneAccessModeSpecified

        ErrorMoveCopyFailed

        ErrorMoveDistinguishedFolder

        ErrorNameResolutionMultipleResults

        ErrorNameResolutionNoMailbox

        ErrorNameResolutionNoResults

        ErrorNoCalendar

        ErrorNoDestinationCASDueToKerberosRequirements

        ErrorNoDestinationCASDueToSSLRequirements

        ErrorNoDestinationCASDueToVersionMismatch

        ErrorNoFolderClassOverride

        ErrorNoFreeBusyAccess

        ErrorNonExistentMailbox

        ErrorNonPrimarySmtpAddress

        ErrorNoPropertyTagForCustomProperties

        ErrorNoPublicFolderReplicaAvailable

        ErrorNoRespondingCASInDestinationSite

        ErrorNotDelegate

        ErrorNotEnoughMemory

        ErrorObjectTypeChanged

        ErrorOccurrenceCrossingBoundary

        ErrorOccurrenceTimeSpanTooBig

        ErrorOperationNotAllowedWithPublicFolderRoot

        ErrorParentFolderIdRequired

        ErrorParentFolderNotFound

        ErrorPasswordChangeRequired

        ErrorPasswordExpired

        ErrorPropertyUpdate

        ErrorPropertyValidationFailure

        ErrorProxiedSubscriptionCallFailure

        ErrorProxyCallFailed

        ErrorProxyGroupSidLimitExceeded

        ErrorProxyRequestNotAllowed

        ErrorProxyRequestProcessingFailed

        ErrorProxyTokenExpired

        ErrorPublicFolderRequestProcessingFailed

        ErrorPublicFolderServerNotFound

        ErrorQueryFilterTooLong

        ErrorQuotaExceeded

        ErrorReadEventsFailed

        ErrorReadReceiptNotPending

        ErrorRecurrenceEndDateTooBig

        ErrorRecurrenceHasNoOccurrence

        ErrorRemoveDelegatesFailed

        ErrorRequestAborted

        ErrorRequestStreamTooBig

        ErrorRequiredPropertyMissing

        ErrorResolveNamesInvalidFolderType

        ErrorResolveNamesOnlyOneContactsFolderAllowed

        ErrorResponseSchemaValidation

        ErrorRestrictionTooLong

        ErrorRestrictionTooComplex

        ErrorResultSetTooBig

        ErrorInvalidExchangeImpersonationHeaderData

        ErrorSavedItemFolderNotFound

        ErrorSchemaValidation

        ErrorSearchFolderNotInitialized

        ErrorSendAsDenied

        ErrorSendMeetingCancellationsRequired

        ErrorSendMeetingInvitationsOrCancellationsRequired

        ErrorSendMeetingInvitationsRequired

        ErrorSentMeetingRequestUpdate

        ErrorSentTaskRequestUpdate

        ErrorServerBusy

        ErrorServiceDiscoveryFailed

        ErrorStaleObject

        ErrorSubscriptionAccessDenied

        ErrorSubscriptionDelegateAccessNotSupported

        ErrorSubscriptionNotFound

        ErrorSyncFolderNotFound

        ErrorTimeIntervalTooBig

        ErrorTimeoutExpired

        ErrorToFolderNotFound

        ErrorTokenSerializationDenied

        ErrorUpdatePropertyMismatch

        ErrorUnableToGetUserOofSettings

        ErrorUnsupportedSubFilter

        ErrorUnsupportedCulture

        ErrorUnsupportedMapiPropertyType

        ErrorUnsupportedMimeConversion

        ErrorUnsupportedPathForQuery

        ErrorUnsupportedPathForSortGroup

        ErrorUnsupportedPropertyDefinition

        ErrorUnsupportedQueryFilter

        ErrorUnsupportedRecurrence

        ErrorUnsupportedTypeForConversion

        ErrorUpdateDelegatesFailed

        ErrorVoiceMailNotImplemented

        ErrorVirusDetected

        ErrorVirusMessageDeleted

        ErrorWebRequestInInvalidState

        ErrorWin32InteropError

        ErrorWorkingHoursSaveFailed

        ErrorWorkingHoursXmlMalformed
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ResponseClassType

        Success

        Warning

        [Error]
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ConvertIdResponseMessageType
        Inherits ResponseMessageType

        Private alternateIdField As AlternateIdBaseType

        Public Property AlternateId() As AlternateIdBaseType
            Get
                Return Me.alternateIdField
            End Get
            Set
                Me.alternateIdField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class FolderInfoResponseMessageType
        Inherits ResponseMessageType

        Private foldersField() As BaseFolderType

        <System.Xml.Serialization.XmlArrayItemAttribute("CalendarFolder", GetType(CalendarFolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ContactsFolder", GetType(ContactsFolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Folder", GetType(FolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("SearchFolder", GetType(SearchFolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("TasksFolder", GetType(TasksFolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property Folders() As BaseFolderType()
            Get
                Return Me.foldersField
            End Get
            Set
                Me.foldersField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateItemResponseMessageType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ItemInfoResponseMessageType
        Inherits ResponseMessageType

        Private itemsField As ArrayOfRealItemsType

        Public Property Items() As ArrayOfRealItemsType
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class AttachmentInfoResponseMessageType
        Inherits ResponseMessageType

        Private attachmentsField() As AttachmentType

        <System.Xml.Serialization.XmlArrayItemAttribute("FileAttachment", GetType(FileAttachmentType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ItemAttachment", GetType(ItemAttachmentType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property Attachments() As AttachmentType()
            Get
                Return Me.attachmentsField
            End Get
            Set
                Me.attachmentsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class DeleteAttachmentResponseMessageType
        Inherits ResponseMessageType

        Private rootItemIdField As RootItemIdType

        Public Property RootItemId() As RootItemIdType
            Get
                Return Me.rootItemIdField
            End Get
            Set
                Me.rootItemIdField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ExpandDLResponseMessageType
        Inherits ResponseMessageType

        Private dLExpansionField As ArrayOfDLExpansionType

        Private indexedPagingOffsetField As Integer

        Private indexedPagingOffsetFieldSpecified As Boolean

        Private numeratorOffsetField As Integer

        Private numeratorOffsetFieldSpecified As Boolean

        Private absoluteDenominatorField As Integer

        Private absoluteDenominatorFieldSpecified As Boolean

        Private includesLastItemInRangeField As Boolean

        Private includesLastItemInRangeFieldSpecified As Boolean

        Private totalItemsInViewField As Integer

        Private totalItemsInViewFieldSpecified As Boolean

        Public Property DLExpansion() As ArrayOfDLExpansionType
            Get
                Return Me.dLExpansionField
            End Get
            Set
                Me.dLExpansionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IndexedPagingOffset() As Integer
            Get
                Return Me.indexedPagingOffsetField
            End Get
            Set
                Me.indexedPagingOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IndexedPagingOffsetSpecified() As Boolean
            Get
                Return Me.indexedPagingOffsetFieldSpecified
            End Get
            Set
                Me.indexedPagingOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NumeratorOffset() As Integer
            Get
                Return Me.numeratorOffsetField
            End Get
            Set
                Me.numeratorOffsetField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property NumeratorOffsetSpecified() As Boolean
            Get
                Return Me.numeratorOffsetFieldSpecified
            End Get
            Set
                Me.numeratorOffsetFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AbsoluteDenominator() As Integer
            Get
                Return Me.absoluteDenominatorField
            End Get
            Set
                Me.absoluteDenominatorField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AbsoluteDenominatorSpecified() As Boolean
            Get
                Return Me.absoluteDenominatorFieldSpecified
            End Get
            Set
                Me.absoluteDenominatorFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property IncludesLastItemInRange() As Boolean
            Get
                Return Me.includesLastItemInRangeField
            End Get
            Set
                Me.includesLastItemInRangeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludesLastItemInRangeSpecified() As Boolean
            Get
                Return Me.includesLastItemInRangeFieldSpecified
            End Get
            Set
                Me.includesLastItemInRangeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property TotalItemsInView() As Integer
            Get
                Return Me.totalItemsInViewField
            End Get
            Set
                Me.totalItemsInViewField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalItemsInViewSpecified() As Boolean
            Get
                Return Me.totalItemsInViewFieldSpecified
            End Get
            Set
                Me.totalItemsInViewFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class FindFolderResponseMessageType
        Inherits ResponseMessageType

        Private rootFolderField As FindFolderParentType

        Public Property RootFolder() As FindFolderParentType
            Get
                Return Me.rootFolderField
            End Get
            Set
                Me.rootFolderField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class FindItemResponseMessageType
        Inherits ResponseMessageType

        Private rootFolderField As FindItemParentType

        Public Property RootFolder() As FindItemParentType
            Get
                Return Me.rootFolderField
            End Get
            Set
                Me.rootFolderField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetEventsResponseMessageType
        Inherits ResponseMessageType

        Private notificationField As NotificationType

        Public Property Notification() As NotificationType
            Get
                Return Me.notificationField
            End Get
            Set
                Me.notificationField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ResolveNamesResponseMessageType
        Inherits ResponseMessageType

        Private resolutionSetField As ArrayOfResolutionType

        Public Property ResolutionSet() As ArrayOfResolutionType
            Get
                Return Me.resolutionSetField
            End Get
            Set
                Me.resolutionSetField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class SendNotificationResponseMessageType
        Inherits ResponseMessageType

        Private notificationField As NotificationType

        Public Property Notification() As NotificationType
            Get
                Return Me.notificationField
            End Get
            Set
                Me.notificationField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class SubscribeResponseMessageType
        Inherits ResponseMessageType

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
    Partial Public Class SyncFolderItemsResponseMessageType
        Inherits ResponseMessageType

        Private syncStateField As String

        Private includesLastItemInRangeField As Boolean

        Private includesLastItemInRangeFieldSpecified As Boolean

        Private changesField As SyncFolderItemsChangesType

        Public Property SyncState() As String
            Get
                Return Me.syncStateField
            End Get
            Set
                Me.syncStateField = value
            End Set
        End Property

        Public Property IncludesLastItemInRange() As Boolean
            Get
                Return Me.includesLastItemInRangeField
            End Get
            Set
                Me.includesLastItemInRangeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludesLastItemInRangeSpecified() As Boolean
            Get
                Return Me.includesLastItemInRangeFieldSpecified
            End Get
            Set
                Me.includesLastItemInRangeFieldSpecified = value
            End Set
        End Property

        Public Property Changes() As SyncFolderItemsChangesType
            Get
                Return Me.changesField
            End Get
            Set
                Me.changesField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class UpdateItemResponseMessageType
        Inherits ItemInfoResponseMessageType

        Private conflictResultsField As ConflictResultsType

        Public Property ConflictResults() As ConflictResultsType
            Get
                Return Me.conflictResultsField
            End Get
            Set
                Me.conflictResultsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages", IncludeInSchema:=false)>  _
    Public Enum ItemsChoiceType3

        ConvertIdResponseMessage

        CopyFolderResponseMessage

        CopyItemResponseMessage

        CreateAttachmentResponseMessage

        CreateFolderResponseMessage

        CreateItemResponseMessage

        CreateManagedFolderResponseMessage

        DeleteAttachmentResponseMessage

        DeleteFolderResponseMessage

        DeleteItemResponseMessage

        ExpandDLResponseMessage

        FindFolderResponseMessage

        FindItemResponseMessage

        GetAttachmentResponseMessage

        GetEventsResponseMessage

        GetFolderResponseMessage

        GetItemResponseMessage

        MoveFolderResponseMessage

        MoveItemResponseMessage

        ResolveNamesResponseMessage

        SendItemResponseMessage

        SendNotificationResponseMessage

        SubscribeResponseMessage

        SyncFolderHierarchyResponseMessage

        SyncFolderItemsResponseMessage

        UnsubscribeResponseMessage

        UpdateFolderResponseMessage

        UpdateItemResponseMessage
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetFolderType
        Inherits BaseRequestType

        Private folderShapeField As FolderResponseShapeType

        Private folderIdsField() As BaseFolderIdType

        Public Property FolderShape() As FolderResponseShapeType
            Get
                Return Me.folderShapeField
            End Get
            Set
                Me.folderShapeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FolderId", GetType(FolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property FolderIds() As BaseFolderIdType()
            Get
                Return Me.folderIdsField
            End Get
            Set
                Me.folderIdsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class CreateFolderType
        Inherits BaseRequestType

        Private parentFolderIdField As TargetFolderIdType

        Private foldersField() As BaseFolderType

        Public Property ParentFolderId() As TargetFolderIdType
            Get
                Return Me.parentFolderIdField
            End Get
            Set
                Me.parentFolderIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("CalendarFolder", GetType(CalendarFolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ContactsFolder", GetType(ContactsFolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Folder", GetType(FolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("SearchFolder", GetType(SearchFolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("TasksFolder", GetType(TasksFolderType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property Folders() As BaseFolderType()
            Get
                Return Me.foldersField
            End Get
            Set
                Me.foldersField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class FindFolderType
        Inherits BaseRequestType

        Private folderShapeField As FolderResponseShapeType

        Private itemField As BasePagingType

        Private restrictionField As RestrictionType

        Private parentFolderIdsField() As BaseFolderIdType

        Private traversalField As FolderQueryTraversalType

        Public Property FolderShape() As FolderResponseShapeType
            Get
                Return Me.folderShapeField
            End Get
            Set
                Me.folderShapeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("FractionalPageFolderView", GetType(FractionalPageViewType)),  _
         System.Xml.Serialization.XmlElementAttribute("IndexedPageFolderView", GetType(IndexedPageViewType))>  _
        Public Property Item() As BasePagingType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property

        Public Property Restriction() As RestrictionType
            Get
                Return Me.restrictionField
            End Get
            Set
                Me.restrictionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FolderId", GetType(FolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property ParentFolderIds() As BaseFolderIdType()
            Get
                Return Me.parentFolderIdsField
            End Get
            Set
                Me.parentFolderIdsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Traversal() As FolderQueryTraversalType
            Get
                Return Me.traversalField
            End Get
            Set
                Me.traversalField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum FolderQueryTraversalType

        Shallow

        Deep

        SoftDeleted
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class DeleteFolderType
        Inherits BaseRequestType

        Private folderIdsField() As BaseFolderIdType

        Private deleteTypeField As DisposalType

        <System.Xml.Serialization.XmlArrayItemAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FolderId", GetType(FolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property FolderIds() As BaseFolderIdType()
            Get
                Return Me.folderIdsField
            End Get
            Set
                Me.folderIdsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property DeleteType() As DisposalType
            Get
                Return Me.deleteTypeField
            End Get
            Set
                Me.deleteTypeField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DisposalType

        HardDelete

        SoftDelete

        MoveToDeletedItems
    End Enum

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveFolderType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class BaseMoveCopyFolderType
        Inherits BaseRequestType

        Private toFolderIdField As TargetFolderIdType

        Private folderIdsField() As BaseFolderIdType

        Public Property ToFolderId() As TargetFolderIdType
            Get
                Return Me.toFolderIdField
            End Get
            Set
                Me.toFolderIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FolderId", GetType(FolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property FolderIds() As BaseFolderIdType()
            Get
                Return Me.folderIdsField
            End Get
            Set
                Me.folderIdsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class MoveFolderType
        Inherits BaseMoveCopyFolderType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class CopyFolderType
        Inherits BaseMoveCopyFolderType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class UpdateFolderType
        Inherits BaseRequestType

        Private folderChangesField() As FolderChangeType

        <System.Xml.Serialization.XmlArrayItemAttribute("FolderChange", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property FolderChanges() As FolderChangeType()
            Get
                Return Me.folderChangesField
            End Get
            Set
                Me.folderChangesField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetItemType
        Inherits BaseRequestType

        Private itemShapeField As ItemResponseShapeType

        Private itemIdsField() As BaseItemIdType

        Public Property ItemShape() As ItemResponseShapeType
            Get
                Return Me.itemShapeField
            End Get
            Set
                Me.itemShapeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("ItemId", GetType(ItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("OccurrenceItemId", GetType(OccurrenceItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RecurringMasterItemId", GetType(RecurringMasterItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property ItemIds() As BaseItemIdType()
            Get
                Return Me.itemIdsField
            End Get
            Set
                Me.itemIdsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class CreateItemType
        Inherits BaseRequestType

        Private savedItemFolderIdField As TargetFolderIdType

        Private itemsField As NonEmptyArrayOfAllItemsType

        Private messageDispositionField As MessageDispositionType

        Private messageDispositionFieldSpecified As Boolean

        Private sendMeetingInvitationsField As CalendarItemCreateOrDeleteOperationType

        Private sendMeetingInvitationsFieldSpecified As Boolean

        Public Property SavedItemFolderId() As TargetFolderIdType
            Get
                Return Me.savedItemFolderIdField
            End Get
            Set
                Me.savedItemFolderIdField = value
            End Set
        End Property

        Public Property Items() As NonEmptyArrayOfAllItemsType
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MessageDisposition() As MessageDispositionType
            Get
                Return Me.messageDispositionField
            End Get
            Set
                Me.messageDispositionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MessageDispositionSpecified() As Boolean
            Get
                Return Me.messageDispositionFieldSpecified
            End Get
            Set
                Me.messageDispositionFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SendMeetingInvitations() As CalendarItemCreateOrDeleteOperationType
            Get
                Return Me.sendMeetingInvitationsField
            End Get
            Set
                Me.sendMeetingInvitationsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SendMeetingInvitationsSpecified() As Boolean
            Get
                Return Me.sendMeetingInvitationsFieldSpecified
            End Get
            Set
                Me.sendMeetingInvitationsFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum MessageDispositionType

        SaveOnly

        SendOnly

        SendAndSaveCopy
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum CalendarItemCreateOrDeleteOperationType

        SendToNone

        SendOnlyToAll

        SendToAllAndSaveCopy
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class UpdateItemType
        Inherits BaseRequestType

        Private itemChangesField() As ItemChangeType

        Private conflictResolutionField As ConflictResolutionType

        Private messageDispositionField As MessageDispositionType

        Private messageDispositionFieldSpecified As Boolean

        Private sendMeetingInvitationsOrCancellationsField As CalendarItemUpdateOperationType

        Private sendMeetingInvitationsOrCancellationsFieldSpecified As Boolean

        <System.Xml.Serialization.XmlArrayItemAttribute("ItemChange", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property ItemChanges() As ItemChangeType()
            Get
                Return Me.itemChangesField
            End Get
            Set
                Me.itemChangesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ConflictResolution() As ConflictResolutionType
            Get
                Return Me.conflictResolutionField
            End Get
            Set
                Me.conflictResolutionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MessageDisposition() As MessageDispositionType
            Get
                Return Me.messageDispositionField
            End Get
            Set
                Me.messageDispositionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MessageDispositionSpecified() As Boolean
            Get
                Return Me.messageDispositionFieldSpecified
            End Get
            Set
                Me.messageDispositionFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SendMeetingInvitationsOrCancellations() As CalendarItemUpdateOperationType
            Get
                Return Me.sendMeetingInvitationsOrCancellationsField
            End Get
            Set
                Me.sendMeetingInvitationsOrCancellationsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SendMeetingInvitationsOrCancellationsSpecified() As Boolean
            Get
                Return Me.sendMeetingInvitationsOrCancellationsFieldSpecified
            End Get
            Set
                Me.sendMeetingInvitationsOrCancellationsFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ConflictResolutionType

        NeverOverwrite

        AutoResolve

        AlwaysOverwrite
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum CalendarItemUpdateOperationType

        SendToNone

        SendOnlyToAll

        SendOnlyToChanged

        SendToAllAndSaveCopy

        SendToChangedAndSaveCopy
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class DeleteItemType
        Inherits BaseRequestType

        Private itemIdsField() As BaseItemIdType

        Private deleteTypeField As DisposalType

        Private sendMeetingCancellationsField As CalendarItemCreateOrDeleteOperationType

        Private sendMeetingCancellationsFieldSpecified As Boolean

        Private affectedTaskOccurrencesField As AffectedTaskOccurrencesType

        Private affectedTaskOccurrencesFieldSpecified As Boolean

        <System.Xml.Serialization.XmlArrayItemAttribute("ItemId", GetType(ItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("OccurrenceItemId", GetType(OccurrenceItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RecurringMasterItemId", GetType(RecurringMasterItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property ItemIds() As BaseItemIdType()
            Get
                Return Me.itemIdsField
            End Get
            Set
                Me.itemIdsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property DeleteType() As DisposalType
            Get
                Return Me.deleteTypeField
            End Get
            Set
                Me.deleteTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SendMeetingCancellations() As CalendarItemCreateOrDeleteOperationType
            Get
                Return Me.sendMeetingCancellationsField
            End Get
            Set
                Me.sendMeetingCancellationsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SendMeetingCancellationsSpecified() As Boolean
            Get
                Return Me.sendMeetingCancellationsFieldSpecified
            End Get
            Set
                Me.sendMeetingCancellationsFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property AffectedTaskOccurrences() As AffectedTaskOccurrencesType
            Get
                Return Me.affectedTaskOccurrencesField
            End Get
            Set
                Me.affectedTaskOccurrencesField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AffectedTaskOccurrencesSpecified() As Boolean
            Get
                Return Me.affectedTaskOccurrencesFieldSpecified
            End Get
            Set
                Me.affectedTaskOccurrencesFieldSpecified = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum AffectedTaskOccurrencesType

        AllOccurrences

        SpecifiedOccurrenceOnly
    End Enum

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveItemType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class BaseMoveCopyItemType
        Inherits BaseRequestType

        Private toFolderIdField As TargetFolderIdType

        Private itemIdsField() As BaseItemIdType

        Public Property ToFolderId() As TargetFolderIdType
            Get
                Return Me.toFolderIdField
            End Get
            Set
                Me.toFolderIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("ItemId", GetType(ItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("OccurrenceItemId", GetType(OccurrenceItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RecurringMasterItemId", GetType(RecurringMasterItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property ItemIds() As BaseItemIdType()
            Get
                Return Me.itemIdsField
            End Get
            Set
                Me.itemIdsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class MoveItemType
        Inherits BaseMoveCopyItemType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class CopyItemType
        Inherits BaseMoveCopyItemType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class SendItemType
        Inherits BaseRequestType

        Private itemIdsField() As BaseItemIdType

        Private savedItemFolderIdField As TargetFolderIdType

        Private saveItemToFolderField As Boolean

        <System.Xml.Serialization.XmlArrayItemAttribute("ItemId", GetType(ItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("OccurrenceItemId", GetType(OccurrenceItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RecurringMasterItemId", GetType(RecurringMasterItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property ItemIds() As BaseItemIdType()
            Get
                Return Me.itemIdsField
            End Get
            Set
                Me.itemIdsField = value
            End Set
        End Property

        Public Property SavedItemFolderId() As TargetFolderIdType
            Get
                Return Me.savedItemFolderIdField
            End Get
            Set
                Me.savedItemFolderIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property SaveItemToFolder() As Boolean
            Get
                Return Me.saveItemToFolderField
            End Get
            Set
                Me.saveItemToFolderField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ItemQueryTraversalType

        Shallow

        SoftDeleted
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class CreateAttachmentType
        Inherits BaseRequestType

        Private parentItemIdField As ItemIdType

        Private attachmentsField() As AttachmentType

        Public Property ParentItemId() As ItemIdType
            Get
                Return Me.parentItemIdField
            End Get
            Set
                Me.parentItemIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("FileAttachment", GetType(FileAttachmentType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ItemAttachment", GetType(ItemAttachmentType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property Attachments() As AttachmentType()
            Get
                Return Me.attachmentsField
            End Get
            Set
                Me.attachmentsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum ResolveNamesSearchScopeType

        ActiveDirectory

        ActiveDirectoryContacts

        Contacts

        ContactsActiveDirectory
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetUserAvailabilityRequestType
        Inherits BaseRequestType

        Private timeZoneField As SerializableTimeZone

        Private mailboxDataArrayField() As MailboxData

        Private freeBusyViewOptionsField As FreeBusyViewOptionsType

        Private suggestionsViewOptionsField As SuggestionsViewOptionsType

        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
        Public Property TimeZone() As SerializableTimeZone
            Get
                Return Me.timeZoneField
            End Get
            Set
                Me.timeZoneField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property MailboxDataArray() As MailboxData()
            Get
                Return Me.mailboxDataArrayField
            End Get
            Set
                Me.mailboxDataArrayField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
        Public Property FreeBusyViewOptions() As FreeBusyViewOptionsType
            Get
                Return Me.freeBusyViewOptionsField
            End Get
            Set
                Me.freeBusyViewOptionsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
        Public Property SuggestionsViewOptions() As SuggestionsViewOptionsType
            Get
                Return Me.suggestionsViewOptionsField
            End Get
            Set
                Me.suggestionsViewOptionsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class FreeBusyResponseType

        Private responseMessageField As ResponseMessageType

        Private freeBusyViewField As FreeBusyView

        Public Property ResponseMessage() As ResponseMessageType
            Get
                Return Me.responseMessageField
            End Get
            Set
                Me.responseMessageField = value
            End Set
        End Property

        Public Property FreeBusyView() As FreeBusyView
            Get
                Return Me.freeBusyViewField
            End Get
            Set
                Me.freeBusyViewField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class SuggestionsResponseType

        Private responseMessageField As ResponseMessageType

        Private suggestionDayResultArrayField() As SuggestionDayResult

        Public Property ResponseMessage() As ResponseMessageType
            Get
                Return Me.responseMessageField
            End Get
            Set
                Me.responseMessageField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property SuggestionDayResultArray() As SuggestionDayResult()
            Get
                Return Me.suggestionDayResultArrayField
            End Get
            Set
                Me.suggestionDayResultArrayField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class ConvertIdType
        Inherits BaseRequestType

        Private sourceIdsField() As AlternateIdBaseType

        Private destinationFormatField As IdFormatType

        <System.Xml.Serialization.XmlArrayItemAttribute("AlternateId", GetType(AlternateIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("AlternatePublicFolderId", GetType(AlternatePublicFolderIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("AlternatePublicFolderItemId", GetType(AlternatePublicFolderItemIdType), [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property SourceIds() As AlternateIdBaseType()
            Get
                Return Me.sourceIdsField
            End Get
            Set
                Me.sourceIdsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property DestinationFormat() As IdFormatType
            Get
                Return Me.destinationFormatField
            End Get
            Set
                Me.destinationFormatField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class GetDelegateResponseMessageType
        Inherits BaseDelegateResponseMessageType

        Private deliverMeetingRequestsField As DeliverMeetingRequestsType

        Private deliverMeetingRequestsFieldSpecified As Boolean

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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Enum DeliverMeetingRequestsType

        DelegatesOnly

        DelegatesAndMe

        DelegatesAndSendInformationToMe
    End Enum

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateDelegateResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveDelegateResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AddDelegateResponseMessageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetDelegateResponseMessageType)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public MustInherit Class BaseDelegateResponseMessageType
        Inherits ResponseMessageType

        Private responseMessagesField() As DelegateUserResponseMessageType

        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property ResponseMessages() As DelegateUserResponseMessageType()
            Get
                Return Me.responseMessagesField
            End Get
            Set
                Me.responseMessagesField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class DelegateUserResponseMessageType
        Inherits ResponseMessageType

        Private delegateUserField As DelegateUserType

        Public Property DelegateUser() As DelegateUserType
            Get
                Return Me.delegateUserField
            End Get
            Set
                Me.delegateUserField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class AddDelegateResponseMessageType
        Inherits BaseDelegateResponseMessageType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class RemoveDelegateType
        Inherits BaseDelegateType

        Private userIdsField() As UserIdType

        <System.Xml.Serialization.XmlArrayItemAttribute("UserId", [Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types", IsNullable:=false)>  _
        Public Property UserIds() As UserIdType()
            Get
                Return Me.userIdsField
            End Get
            Set
                Me.userIdsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class RemoveDelegateResponseMessageType
        Inherits BaseDelegateResponseMessageType
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages")>  _
    Partial Public Class UpdateDelegateResponseMessageType
        Inherits BaseDelegateResponseMessageType
    End Class
End Namespace
