' Declares the data classes that XmlSerializer writes to and reads from XML in the service's types
' namespace: subscription requests, response shapes, sort and grouping rules, item and folder
' change descriptions, and paging views. Each class only holds data, with each property reading
' and writing one private field, so all behavior comes from the serialization attributes. For
' polymorphic members, the element name comes from the runtime type of the value. Base classes
' list their subtypes with XmlInclude, and Boolean companions ending in Specified decide whether
' optional value-type members are written. Members serialize in declaration order, with base-class
' members first, so reordering properties changes the XML produced.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Exchange2007WebServices
    
    ''' <summary>
    ''' Adds a timeout to the members inherited from BaseSubscriptionRequestType, and those base
    ''' members are written before Timeout. The class attributes shared by every type here do three
    ''' things: they allow binary serialization of fields alongside XmlSerializer's use of public
    ''' properties, they place the XML type in the types namespace, and they make the debugger step
    ''' over the accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class PullSubscriptionRequestType
        Inherits BaseSubscriptionRequestType
        
        ''' <summary>
        ''' Integer defaults to 0 and has no Specified companion, so Timeout is written on every
        ''' serialization and an unset instance sends 0.
        ''' </summary>
        Private timeoutField As Integer
        
        ''' <summary>
        ''' Serialized as a child element named Timeout. The setter applies no range check, so any
        ''' Integer, including a negative one, reaches the XML as given.
        ''' </summary>
        Public Property Timeout() As Integer
            Get
                Return Me.timeoutField
            End Get
            Set
                Me.timeoutField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds a status frequency and a URL to the inherited subscription members, and writes them in
    ''' that order after those members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class PushSubscriptionRequestType
        Inherits BaseSubscriptionRequestType
        
        ''' <summary>
        ''' Like Timeout, this is always written and sends 0 when never set.
        ''' </summary>
        Private statusFrequencyField As Integer
        
        ''' <summary>
        ''' Binary serialization records field names, so renaming this field stops previously
        ''' serialized instances from being read back.
        ''' </summary>
        Private uRLField As String
        
        Public Property StatusFrequency() As Integer
            Get
                Return Me.statusFrequencyField
            End Get
            Set
                Me.statusFrequencyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing value omits the URL element entirely, because XmlSerializer skips null
        ''' reference members that are not marked nullable. An empty string still writes an empty
        ''' element.
        ''' </summary>
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Chooses which extra parts of an attachment come back: MIME content, body type and additional
    ''' property paths. Both value-type options are made optional through their Specified
    ''' companions, and the property list is optional by being Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class AttachmentResponseShapeType
        
        ''' <summary>
        ''' Written only when includeMimeContentFieldSpecified is True; the value alone never
        ''' decides whether the element appears.
        ''' </summary>
        Private includeMimeContentField As Boolean
        
        ''' <summary>
        ''' XmlSerializer reads this through IncludeMimeContentSpecified by naming convention. When
        ''' reading, it becomes True if the element is present, so a caller can tell an explicit
        ''' false from an absent element.
        ''' </summary>
        Private includeMimeContentFieldSpecified As Boolean
        
        Private bodyTypeField As BodyTypeResponseType
        
        Private bodyTypeFieldSpecified As Boolean
        
        Private additionalPropertiesField() As BasePathToElementType
        
        ''' <summary>
        ''' Example: setting this to True while IncludeMimeContentSpecified stays False produces no
        ''' IncludeMimeContent element. Setting both to True gives
        ''' &lt;IncludeMimeContent&gt;true&lt;/IncludeMimeContent&gt;.
        ''' </summary>
        Public Property IncludeMimeContent() As Boolean
            Get
                Return Me.includeMimeContentField
            End Get
            Set
                Me.includeMimeContentField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML, while the serializer still consults it
        ''' through the member-plus-Specified naming pattern. Renaming either property breaks that
        ''' pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludeMimeContentSpecified() As Boolean
            Get
                Return Me.includeMimeContentFieldSpecified
            End Get
            Set
                Me.includeMimeContentFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same rule as IncludeMimeContent: the element is written only while
        ''' BodyTypeSpecified is True, so the enum's default member is never sent unless asked for.
        ''' </summary>
        Public Property BodyType() As BodyTypeResponseType
            Get
                Return Me.bodyTypeField
            End Get
            Set
                Me.bodyTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Must be set to True alongside BodyType for the chosen body type to reach the output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BodyTypeSpecified() As Boolean
            Get
                Return Me.bodyTypeFieldSpecified
            End Get
            Set
                Me.bodyTypeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written as an AdditionalProperties wrapper with one child per path, each named by the
        ''' item's runtime type: PathToUnindexedFieldType as FieldURI, PathToExtendedFieldType as
        ''' ExtendedFieldURI and PathToIndexedFieldType as IndexedFieldURI. The Path entry gives no
        ''' type, so it applies to items whose type is exactly BasePathToElementType. The order of
        ''' these attributes does not affect output, but the order of the array's elements does.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("IndexedFieldURI", GetType(PathToIndexedFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Path", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ExtendedFieldURI", GetType(PathToExtendedFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FieldURI", GetType(PathToUnindexedFieldType), IsNullable:=false)>  _
        Public Property AdditionalProperties() As BasePathToElementType()
            Get
                ' Returns the stored array itself, so changing its elements after this call
                ' changes what will be serialized. A Nothing array omits the AdditionalProperties
                ' element.
                Return Me.additionalPropertiesField
            End Get
            Set
                Me.additionalPropertiesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Pairs one property path with a sort direction, writing the path as a child element and the
    ''' direction as an Order attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class FieldOrderType
        
        ''' <summary>
        ''' Holds one of three path kinds. The XML element name is picked from its runtime type, and
        ''' a Nothing value writes no path element.
        ''' </summary>
        Private itemField As BasePathToElementType
        
        Private orderField As SortDirectionType
        
        ''' <summary>
        ''' Example: assigning a PathToExtendedFieldType writes an ExtendedFieldURI element, and
        ''' reading an IndexedFieldURI element yields a PathToIndexedFieldType. An instance of a
        ''' type not listed here cannot be serialized through this property.
        ''' </summary>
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
        
        ''' <summary>
        ''' This value-type attribute has no Specified companion, so the Order attribute is always
        ''' written. When never set, it carries the enum's default member.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Order() As SortDirectionType
            Get
                Return Me.orderField
            End Get
            Set
                Me.orderField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Pairs a property path with an aggregate choice, laid out like FieldOrderType: the path is an
    ''' element and Aggregate is an attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class AggregateOnType
        
        Private itemField As BasePathToElementType
        
        ''' <summary>
        ''' Always written as an attribute, since there is no Specified companion.
        ''' </summary>
        Private aggregateField As AggregateType
        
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
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Aggregate() As AggregateType
            Get
                Return Me.aggregateField
            End Get
            Set
                Me.aggregateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Common base for both grouping forms. MustInherit means only GroupByType or
    ''' DistinguishedGroupByType can be created. The XmlInclude entries let a member declared as
    ''' this base carry either subtype, written with an xsi:type marker.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupByType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DistinguishedGroupByType))>  _
    Public MustInherit Class BaseGroupByType
        
        ''' <summary>
        ''' Sort direction shared by the groups, written as an Order attribute on whichever subtype
        ''' is serialized.
        ''' </summary>
        Private orderField As SortDirectionType
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Order() As SortDirectionType
            Get
                Return Me.orderField
            End Get
            Set
                Me.orderField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Groups by one of a fixed set of standard groupings instead of by an arbitrary property path.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class DistinguishedGroupByType
        Inherits BaseGroupByType
        
        Private standardGroupByField As StandardGroupByType
        
        ''' <summary>
        ''' This enum element is always written, because it is a value type without a Specified
        ''' companion.
        ''' </summary>
        Public Property StandardGroupBy() As StandardGroupByType
            Get
                Return Me.standardGroupByField
            End Get
            Set
                Me.standardGroupByField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Groups by an arbitrary property path and names, through AggregateOn, the aggregate applied
    ''' within each group.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class GroupByType
        Inherits BaseGroupByType
        
        Private itemField As BasePathToElementType
        
        ''' <summary>
        ''' Reuses AggregateOnType, so the grouping path and the aggregate's own path are separate
        ''' values and may differ.
        ''' </summary>
        Private aggregateOnField As AggregateOnType
        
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
        
        ''' <summary>
        ''' Written as an AggregateOn child after the grouping path element; Nothing omits it.
        ''' </summary>
        Public Property AggregateOn() As AggregateOnType
            Get
                Return Me.aggregateOnField
            End Get
            Set
                Me.aggregateOnField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes every update to one item: which item, given in one of three id forms, and an
    ''' ordered list of field changes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class ItemChangeType
        
        ''' <summary>
        ''' The element name follows the runtime id type; for example, an OccurrenceItemIdType value
        ''' writes OccurrenceItemId.
        ''' </summary>
        Private itemField As BaseItemIdType
        
        Private updatesField() As ItemChangeDescriptionType
        
        <System.Xml.Serialization.XmlElementAttribute("ItemId", GetType(ItemIdType)),  _
         System.Xml.Serialization.XmlElementAttribute("OccurrenceItemId", GetType(OccurrenceItemIdType)),  _
         System.Xml.Serialization.XmlElementAttribute("RecurringMasterItemId", GetType(RecurringMasterItemIdType))>  _
        Public Property Item() As BaseItemIdType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Wrapped in an Updates element whose children are named by the runtime type of each
        ''' entry. Example: an array of a SetItemFieldType and a DeleteItemFieldType writes an
        ''' Updates element holding SetItemField then DeleteItemField, keeping the array's order. A
        ''' plain ItemChangeDescriptionType entry matches none of the listed types and cannot be
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("AppendToItemField", GetType(AppendToItemFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("DeleteItemField", GetType(DeleteItemFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("SetItemField", GetType(SetItemFieldType), IsNullable:=false)>  _
        Public Property Updates() As ItemChangeDescriptionType()
            Get
                Return Me.updatesField
            End Get
            Set
                Me.updatesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A change that appends content to a field of an item: the inherited Item names the field
    ''' path, and Item1 carries an item holding the content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class AppendToItemFieldType
        Inherits ItemChangeDescriptionType
        
        ''' <summary>
        ''' Declared as ItemType but may hold any of the subtypes listed on Item1.
        ''' </summary>
        Private item1Field As ItemType
        
        ''' <summary>
        ''' The child element's name follows Item1's runtime type; for example, a MessageType value
        ''' writes Message and a TaskType value writes Task. When reading, the element name selects
        ''' the type created. This element comes after the inherited path element, because
        ''' base-class members serialize first.
        ''' </summary>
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
        Public Property Item1() As ItemType
            Get
                Return Me.item1Field
            End Get
            Set
                Me.item1Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Intermediate base for item changes with no members of its own. Its XmlInclude list lets a
    ''' member declared as this type carry a set, delete or append change.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SetItemFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteItemFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AppendToItemFieldType))>  _
    Public Class ItemChangeDescriptionType
        Inherits ChangeDescriptionType
    End Class
    
    ''' <summary>
    ''' Root of all change descriptions, holding the field path that every item and folder change
    ''' targets. Its XmlInclude list names both intermediate bases and all six concrete changes, so
    ''' the serializer recognizes them when reading or writing through this base type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FolderChangeDescriptionType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ItemChangeDescriptionType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AppendToFolderFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AppendToItemFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteItemFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SetItemFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SetFolderFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteFolderFieldType))>  _
    Public MustInherit Class ChangeDescriptionType
        
        ''' <summary>
        ''' Path of the field being changed; it is the only member that the delete changes carry.
        ''' </summary>
        Private itemField As BasePathToElementType
        
        ''' <summary>
        ''' Same three path kinds and naming as in FieldOrderType. It is written before any member a
        ''' subclass adds.
        ''' </summary>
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
    End Class
    
    ''' <summary>
    ''' Intermediate base for folder changes, parallel to ItemChangeDescriptionType, with no members
    ''' of its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SetFolderFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteFolderFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AppendToFolderFieldType))>  _
    Public Class FolderChangeDescriptionType
        Inherits ChangeDescriptionType
    End Class
    
    ''' <summary>
    ''' Folder counterpart of AppendToItemFieldType: Item1 holds a folder object carrying the
    ''' content to append to the field named by the inherited path.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class AppendToFolderFieldType
        Inherits FolderChangeDescriptionType
        
        Private item1Field As BaseFolderType
        
        ''' <summary>
        ''' The element name follows Item1's runtime type; for example, CalendarFolderType writes
        ''' CalendarFolder and SearchFolderType writes SearchFolder.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("CalendarFolder", GetType(CalendarFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("ContactsFolder", GetType(ContactsFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("Folder", GetType(FolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("SearchFolder", GetType(SearchFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("TasksFolder", GetType(TasksFolderType))>  _
        Public Property Item1() As BaseFolderType
            Get
                Return Me.item1Field
            End Get
            Set
                Me.item1Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Deletes the field named by the inherited path. Having no members of its own, it serializes
    ''' as a DeleteFolderField element holding only that path.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class DeleteFolderFieldType
        Inherits FolderChangeDescriptionType
    End Class
    
    ''' <summary>
    ''' Sets the field named by the inherited path to the value carried in the folder object in
    ''' Item1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class SetFolderFieldType
        Inherits FolderChangeDescriptionType
        
        ''' <summary>
        ''' A Nothing value omits the folder element, leaving only the path.
        ''' </summary>
        Private item1Field As BaseFolderType
        
        <System.Xml.Serialization.XmlElementAttribute("CalendarFolder", GetType(CalendarFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("ContactsFolder", GetType(ContactsFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("Folder", GetType(FolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("SearchFolder", GetType(SearchFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("TasksFolder", GetType(TasksFolderType))>  _
        Public Property Item1() As BaseFolderType
            Get
                Return Me.item1Field
            End Get
            Set
                Me.item1Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Item counterpart of DeleteFolderFieldType: only the inherited path is written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class DeleteItemFieldType
        Inherits ItemChangeDescriptionType
    End Class
    
    ''' <summary>
    ''' Sets the field named by the inherited path to the value held in the item object in Item1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class SetItemFieldType
        Inherits ItemChangeDescriptionType
        
        Private item1Field As ItemType
        
        ''' <summary>
        ''' Same eleven item element choices as AppendToItemFieldType, picked by runtime type; for
        ''' example, a CalendarItemType value writes CalendarItem after the path element.
        ''' </summary>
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
        Public Property Item1() As ItemType
            Get
                Return Me.item1Field
            End Get
            Set
                Me.item1Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Chooses which item properties a response returns: a base shape, optional MIME and body-type
    ''' choices, and extra property paths. Laid out like AttachmentResponseShapeType, with BaseShape
    ''' added in front.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class ItemResponseShapeType
        
        ''' <summary>
        ''' Value type without a Specified companion, so BaseShape is always written first. When
        ''' never set, it is written as the enum's default member.
        ''' </summary>
        Private baseShapeField As DefaultShapeNamesType
        
        Private includeMimeContentField As Boolean
        
        ''' <summary>
        ''' The serializer sets this to True when IncludeMimeContent was present in XML being read.
        ''' Callers must set it to True for the value to be written.
        ''' </summary>
        Private includeMimeContentFieldSpecified As Boolean
        
        Private bodyTypeField As BodyTypeResponseType
        
        ''' <summary>
        ''' Works the same way for BodyType: BodyType is written only while this flag is True.
        ''' </summary>
        Private bodyTypeFieldSpecified As Boolean
        
        Private additionalPropertiesField() As BasePathToElementType
        
        Public Property BaseShape() As DefaultShapeNamesType
            Get
                Return Me.baseShapeField
            End Get
            Set
                Me.baseShapeField = value
            End Set
        End Property
        
        Public Property IncludeMimeContent() As Boolean
            Get
                Return Me.includeMimeContentField
            End Get
            Set
                Me.includeMimeContentField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludeMimeContentSpecified() As Boolean
            Get
                Return Me.includeMimeContentFieldSpecified
            End Get
            Set
                Me.includeMimeContentFieldSpecified = value
            End Set
        End Property
        
        Public Property BodyType() As BodyTypeResponseType
            Get
                Return Me.bodyTypeField
            End Get
            Set
                Me.bodyTypeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BodyTypeSpecified() As Boolean
            Get
                Return Me.bodyTypeFieldSpecified
            End Get
            Set
                Me.bodyTypeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same four element choices as in AttachmentResponseShapeType, listed in another order.
        ''' The XML depends only on each item's type and on the array's order.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("ExtendedFieldURI", GetType(PathToExtendedFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FieldURI", GetType(PathToUnindexedFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("IndexedFieldURI", GetType(PathToIndexedFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Path", IsNullable:=false)>  _
        Public Property AdditionalProperties() As BasePathToElementType()
            Get
                Return Me.additionalPropertiesField
            End Get
            Set
                Me.additionalPropertiesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Folder counterpart of ItemChangeType: one folder, given in either id form, and its ordered
    ''' list of folder field changes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class FolderChangeType
        
        Private itemField As BaseFolderIdType
        
        Private updatesField() As FolderChangeDescriptionType
        
        ''' <summary>
        ''' A DistinguishedFolderIdType value writes DistinguishedFolderId, and a FolderIdType value
        ''' writes FolderId.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType)),  _
         System.Xml.Serialization.XmlElementAttribute("FolderId", GetType(FolderIdType))>  _
        Public Property Item() As BaseFolderIdType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Children of the Updates wrapper are named by change type, and a plain
        ''' FolderChangeDescriptionType entry matches none of them. Nothing omits the wrapper, while
        ''' an empty array writes an empty Updates element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("AppendToFolderField", GetType(AppendToFolderFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("DeleteFolderField", GetType(DeleteFolderFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("SetFolderField", GetType(SetFolderFieldType), IsNullable:=false)>  _
        Public Property Updates() As FolderChangeDescriptionType()
            Get
                Return Me.updatesField
            End Get
            Set
                Me.updatesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Base for the four paging views. The XmlInclude entries let a member declared as this type
    ''' carry any of them, marked with xsi:type. Its only member, an optional cap on the number of
    ''' entries, is shared by every view.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IndexedPageViewType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FractionalPageViewType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContactsViewType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CalendarViewType))>  _
    Public MustInherit Class BasePagingType
        
        ''' <summary>
        ''' Written as a MaxEntriesReturned attribute only while maxEntriesReturnedFieldSpecified is
        ''' True.
        ''' </summary>
        Private maxEntriesReturnedField As Integer
        
        Private maxEntriesReturnedFieldSpecified As Boolean
        
        ''' <summary>
        ''' Example: MaxEntriesReturned = 50 with MaxEntriesReturnedSpecified = False writes no
        ''' attribute; setting the flag to True writes MaxEntriesReturned="50". No range check is
        ''' made here.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property MaxEntriesReturned() As Integer
            Get
                Return Me.maxEntriesReturnedField
            End Get
            Set
                Me.maxEntriesReturnedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer sets this to True when the attribute is present in XML being read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MaxEntriesReturnedSpecified() As Boolean
            Get
                Return Me.maxEntriesReturnedFieldSpecified
            End Get
            Set
                Me.maxEntriesReturnedFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Paging view bounded by two name strings, both written as attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class ContactsViewType
        Inherits BasePagingType
        
        Private initialNameField As String
        
        Private finalNameField As String
        
        ''' <summary>
        ''' Nothing omits the attribute, so either bound can be left open independently of the
        ''' other.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property InitialName() As String
            Get
                Return Me.initialNameField
            End Get
            Set
                Me.initialNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property FinalName() As String
            Get
                Return Me.finalNameField
            End Get
            Set
                Me.finalNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Paging view bounded by a start and an end date, both written as attributes alongside the
    ''' inherited MaxEntriesReturned attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class CalendarViewType
        Inherits BasePagingType
        
        ''' <summary>
        ''' Date is a value type without a Specified companion, so both date attributes are always
        ''' written, and an unset one carries the Date default value. The setters do not compare the
        ''' two dates.
        ''' </summary>
        Private startDateField As Date
        
        Private endDateField As Date
        
        ''' <summary>
        ''' Written in XML date-time form. The Kind of the assigned Date affects whether a time-zone
        ''' offset appears.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property StartDate() As Date
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property EndDate() As Date
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Paging view located by two integers, both always written as attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class FractionalPageViewType
        Inherits BasePagingType
        
        ''' <summary>
        ''' Example: Numerator = 1 and Denominator = 4 write Numerator="1" Denominator="4". An unset
        ''' pair writes both as 0, and nothing here checks one value against the other.
        ''' </summary>
        Private numeratorField As Integer
        
        Private denominatorField As Integer
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Numerator() As Integer
            Get
                Return Me.numeratorField
            End Get
            Set
                Me.numeratorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Denominator() As Integer
            Get
                Return Me.denominatorField
            End Get
            Set
                Me.denominatorField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Paging view located by an integer offset from a base point, both always written as
    ''' attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class IndexedPageViewType
        Inherits BasePagingType
        
        Private offsetField As Integer
        
        ''' <summary>
        ''' Enum attribute with no Specified companion, so the enum's default member is sent when
        ''' never set.
        ''' </summary>
        Private basePointField As IndexBasePointType
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Offset() As Integer
            Get
                Return Me.offsetField
            End Get
            Set
                Me.offsetField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property BasePoint() As IndexBasePointType
            Get
                Return Me.basePointField
            End Get
            Set
                Me.basePointField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps one folder id so it can appear as its own element, named by the id's runtime type as
    ''' in FolderChangeType.Item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class TargetFolderIdType
        
        Private itemField As BaseFolderIdType
        
        <System.Xml.Serialization.XmlElementAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType)),  _
         System.Xml.Serialization.XmlElementAttribute("FolderId", GetType(FolderIdType))>  _
        Public Property Item() As BaseFolderIdType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Chooses which folder properties a response returns: a base shape plus optional extra
    ''' property paths, with no MIME or body options.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class FolderResponseShapeType
        
        Private baseShapeField As DefaultShapeNamesType
        
        ''' <summary>
        ''' Nothing omits AdditionalProperties, leaving only BaseShape in the output.
        ''' </summary>
        Private additionalPropertiesField() As BasePathToElementType
        
        Public Property BaseShape() As DefaultShapeNamesType
            Get
                Return Me.baseShapeField
            End Get
            Set
                Me.baseShapeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Children are named by item type as in ItemResponseShapeType, and Path covers items whose
        ''' type is exactly the base path type.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("ExtendedFieldURI", GetType(PathToExtendedFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("FieldURI", GetType(PathToUnindexedFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("IndexedFieldURI", GetType(PathToIndexedFieldType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Path", IsNullable:=false)>  _
        Public Property AdditionalProperties() As BasePathToElementType()
            Get
                Return Me.additionalPropertiesField
            End Get
            Set
                Me.additionalPropertiesField = value
            End Set
        End Property
    End Class
End Namespace
