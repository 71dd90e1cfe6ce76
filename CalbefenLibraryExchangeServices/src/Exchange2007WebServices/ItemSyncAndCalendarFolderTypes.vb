' Serializable data classes that XmlSerializer writes to and reads from XML in the types namespace
' (one class uses the messages namespace): task recurrence, internet headers, response objects,
' extended-property paths, effective rights, distribution lists, sync changes and calendar
' permissions. Every property only stores and returns a private field, so all behaviour comes from
' the attributes. Element-name choices pick the concrete class from the element name on read and
' from the runtime type on write. XmlInclude lists let base-typed members carry subclasses, and
' value-type members with a Specified partner are written only when that flag is True.
Namespace Exchange2007WebServices

    ''' <summary>
    ''' Holds one recurrence pattern and one range, and at most one element of each appears in the
    ''' XML, named after the runtime type of the assigned object. DebuggerStepThrough makes the
    ''' debugger step over these accessors, here and on every class below.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225")>  _
    Public Class TaskRecurrenceType
        
        ''' <summary>
        ''' Typed as the pattern base class, but only the ten subclasses listed on Item map to an
        ''' element name; an object of any other type makes serialization fail.
        ''' </summary>
        Private itemField As RecurrencePatternBaseType
        
        Private item1Field As RecurrenceRangeBaseType
        
        ''' <summary>
        ''' On read the element name picks the class; for example, a DailyRegeneration element
        ''' yields a DailyRegeneratingPatternType. On write the mapping runs backwards from the
        ''' object's type. A null value writes no pattern element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("YearlyRegeneration", GetType(YearlyRegeneratingPatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("MonthlyRegeneration", GetType(MonthlyRegeneratingPatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("DailyRegeneration", GetType(DailyRegeneratingPatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("WeeklyRegeneration", GetType(WeeklyRegeneratingPatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("WeeklyRecurrence", GetType(WeeklyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("RelativeYearlyRecurrence", GetType(RelativeYearlyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("RelativeMonthlyRecurrence", GetType(RelativeMonthlyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("AbsoluteYearlyRecurrence", GetType(AbsoluteYearlyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("AbsoluteMonthlyRecurrence", GetType(AbsoluteMonthlyRecurrencePatternType)),  _
         System.Xml.Serialization.XmlElementAttribute("DailyRecurrence", GetType(DailyRecurrencePatternType))>  _
        Public Property Item() As RecurrencePatternBaseType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Chooses EndDateRecurrence, NumberedRecurrence or NoEndRecurrence from the runtime type
        ''' of the value, the same way Item does; null omits the range.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("EndDateRecurrence", GetType(EndDateRecurrenceRangeType)),  _
         System.Xml.Serialization.XmlElementAttribute("NumberedRecurrence", GetType(NumberedRecurrenceRangeType)),  _
         System.Xml.Serialization.XmlElementAttribute("NoEndRecurrence", GetType(NoEndRecurrenceRangeType))>  _
        Public Property Item1() As RecurrenceRangeBaseType
            Get
                Return Me.item1Field
            End Get
            Set
                Me.item1Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One header as a name attribute plus text content. For example, HeaderName "X-Tag" with Value
    ''' "abc" becomes an element carrying HeaderName="X-Tag" with abc as its text. The element's own
    ''' name comes from whichever member holds this object.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InternetHeaderType
        
        Private headerNameField As String
        
        Private valueField As String
        
        ''' <summary>
        ''' A null name leaves the attribute off.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property HeaderName() As String
            Get
                Return Me.headerNameField
            End Get
            Set
                Me.headerNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlText makes Value the element's character content instead of a child element; a null
        ''' value gives an element with no text.
        ''' </summary>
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
    
    ''' <summary>
    ''' Adds no members and differs from SmartResponseType only in its XML type name, so it carries
    ''' NewBodyContent and the inherited members unchanged.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Public Class CancelCalendarItemType
        Inherits SmartResponseType
    End Class
    
    ''' <summary>
    ''' The XmlInclude list registers the four subclasses, so a member typed as SmartResponseType
    ''' can hold any of them. The serializer marks such an element with an xsi:type naming the
    ''' subclass, and on read it uses that marker to build the right class.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ForwardItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelCalendarItemType)),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyAllToItemType))>  _
    Public Class SmartResponseType
        Inherits SmartResponseBaseType
        
        ''' <summary>
        ''' Body content added to the response; null leaves the NewBodyContent element out. With no
        ''' attribute, the element takes the property's name.
        ''' </summary>
        Private newBodyContentField As BodyType
        
        Public Property NewBodyContent() As BodyType
            Get
                Return Me.newBodyContentField
            End Get
            Set
                Me.newBodyContentField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds nothing to ResponseObjectType. Its own XmlInclude list names all five response classes,
    ''' including SmartResponseType, so members typed at this level can also carry any of them.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CancelCalendarItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyAllToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SmartResponseType)),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReplyToItemType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ForwardItemType))>  _
    Public Class SmartResponseBaseType
        Inherits ResponseObjectType
    End Class
    
    ''' <summary>
    ''' Like the two reply types below, this adds no members, and only its type name sets it apart
    ''' in the XML.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ForwardItemType
        Inherits SmartResponseType
    End Class
    
    ''' <summary>
    ''' Carries NewBodyContent and the inherited members only; its type name is what tells it apart.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReplyAllToItemType
        Inherits SmartResponseType
    End Class
    
    ''' <summary>
    ''' Same shape as ReplyAllToItemType; only the type name differs.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReplyToItemType
        Inherits SmartResponseType
    End Class
    
    ''' <summary>
    ''' Adds nothing to WellKnownResponseObjectType and is told apart only by its XML type name, the
    ''' same as TentativelyAcceptItemType.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeclineItemType
        Inherits WellKnownResponseObjectType
    End Class
    
    ''' <summary>
    ''' Declares its own NewBodyContent rather than inheriting it, because it descends from
    ''' PostReplyItemBaseType, not SmartResponseType. Code that handles both kinds must read the
    ''' property from each class separately.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PostReplyItemType
        Inherits PostReplyItemBaseType
        
        Private newBodyContentField As BodyType
        
        Public Property NewBodyContent() As BodyType
            Get
                Return Me.newBodyContentField
            End Get
            Set
                Me.newBodyContentField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The XmlInclude for PostReplyItemType lets a member typed at this level hold the reply
    ''' subclass, which is written with an xsi:type marker.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PostReplyItemType)),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PostReplyItemBaseType
        Inherits ResponseObjectType
    End Class
    
    ''' <summary>
    ''' Carries only the members of ResponseObjectType; its type name alone distinguishes it.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RemoveItemType
        Inherits ResponseObjectType
    End Class
    
    ''' <summary>
    ''' Adds nothing to ReferenceItemResponseType, which registers it through XmlInclude so a member
    ''' typed at that base level can hold it.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SuppressReadReceiptType
        Inherits ReferenceItemResponseType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SuppressReadReceiptType)),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReferenceItemResponseType
        Inherits ResponseObjectType
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TentativelyAcceptItemType
        Inherits WellKnownResponseObjectType
    End Class
    
    ''' <summary>
    ''' Pairs a path naming one property with either a single value or a list of values.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExtendedPropertyType
        
        ''' <summary>
        ''' Null omits the ExtendedFieldURI element.
        ''' </summary>
        Private extendedFieldURIField As PathToExtendedFieldType
        
        ''' <summary>
        ''' Typed as Object because it holds either a String or a NonEmptyArrayOfPropertyValuesType.
        ''' Assigning any other type compiles but fails when serialized.
        ''' </summary>
        Private itemField As Object
        
        Public Property ExtendedFieldURI() As PathToExtendedFieldType
            Get
                Return Me.extendedFieldURIField
            End Get
            Set
                Me.extendedFieldURIField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A String writes one Value element and the wrapper type writes a Values element; for
        ''' example, assigning "42" yields a Value element with text 42. Reading a Values element
        ''' gives back a NonEmptyArrayOfPropertyValuesType, so callers must test the runtime type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Value", GetType(String)),  _
         System.Xml.Serialization.XmlElementAttribute("Values", GetType(NonEmptyArrayOfPropertyValuesType))>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Identifies a property purely through XML attributes. String attributes are dropped when
    ''' null, while the two value-type attributes with Specified partners appear only when those
    ''' flags are True.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PathToExtendedFieldType
        Inherits BasePathToElementType
        
        ''' <summary>
        ''' An enum can't be null, so distinguishedPropertySetIdFieldSpecified alone decides whether
        ''' this attribute appears.
        ''' </summary>
        Private distinguishedPropertySetIdField As DistinguishedPropertySetType
        
        Private distinguishedPropertySetIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' This and the two string fields after it are written only when not null.
        ''' </summary>
        Private propertySetIdField As String
        
        Private propertyTagField As String
        
        Private propertyNameField As String
        
        ''' <summary>
        ''' Defaults to 0, which can't be told apart from an explicit 0 without
        ''' propertyIdFieldSpecified.
        ''' </summary>
        Private propertyIdField As Integer
        
        Private propertyIdFieldSpecified As Boolean
        
        Private propertyTypeField As MapiPropertyTypeType
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property DistinguishedPropertySetId() As DistinguishedPropertySetType
            Get
                Return Me.distinguishedPropertySetIdField
            End Get
            Set
                Me.distinguishedPropertySetIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer checks it before writing
        ''' DistinguishedPropertySetId and sets it to True on read when the attribute is present, so
        ''' setting the id without this flag drops it from the output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DistinguishedPropertySetIdSpecified() As Boolean
            Get
                Return Me.distinguishedPropertySetIdFieldSpecified
            End Get
            Set
                Me.distinguishedPropertySetIdFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PropertySetId() As String
            Get
                Return Me.propertySetIdField
            End Get
            Set
                Me.propertySetIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PropertyTag() As String
            Get
                Return Me.propertyTagField
            End Get
            Set
                Me.propertyTagField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PropertyName() As String
            Get
                Return Me.propertyNameField
            End Get
            Set
                Me.propertyNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PropertyId() As Integer
            Get
                Return Me.propertyIdField
            End Get
            Set
                Me.propertyIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' For example, PropertyId = 5 with this flag still False writes no PropertyId attribute.
        ''' After deserializing, False means the attribute was absent, not that the id is 0.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PropertyIdSpecified() As Boolean
            Get
                Return Me.propertyIdFieldSpecified
            End Get
            Set
                Me.propertyIdFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Has no Specified partner, so PropertyType is written on every serialization and holds
        ''' the enum's zero value when never set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property PropertyType() As MapiPropertyTypeType
            Get
                Return Me.propertyTypeField
            End Get
            Set
                Me.propertyTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' MustInherit with no members, so it can't be instantiated. Its four XmlInclude entries let a
    ''' base-typed member hold any of the four path kinds, each written with an xsi:type marker.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PathToUnindexedFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PathToIndexedFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PathToExceptionFieldType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PathToExtendedFieldType))>  _
    Public MustInherit Class BasePathToElementType
    End Class
    
    ''' <summary>
    ''' FieldURI is an enum attribute with no Specified partner, so it is always written, as it is
    ''' on the unindexed path below.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PathToExceptionFieldType
        Inherits BasePathToElementType
        
        Private fieldURIField As ExceptionPropertyURIType
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property FieldURI() As ExceptionPropertyURIType
            Get
                Return Me.fieldURIField
            End Get
            Set
                Me.fieldURIField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Points at one entry of a keyed field: FieldURI picks the field and FieldIndex the key, both
    ''' as attributes. FieldURI is always written; FieldIndex is written only when not null.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PathToIndexedFieldType
        Inherits BasePathToElementType
        
        Private fieldURIField As DictionaryURIType
        
        ''' <summary>
        ''' Kept as a plain string, so any key passes through to the XML unchanged.
        ''' </summary>
        Private fieldIndexField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property FieldURI() As DictionaryURIType
            Get
                Return Me.fieldURIField
            End Get
            Set
                Me.fieldURIField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property FieldIndex() As String
            Get
                Return Me.fieldIndexField
            End Get
            Set
                Me.fieldIndexField = value
            End Set
        End Property
    End Class
    
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PathToUnindexedFieldType
        Inherits BasePathToElementType
        
        ''' <summary>
        ''' Names a single field through an enum attribute that always appears, defaulting to the
        ''' enum's zero value.
        ''' </summary>
        Private fieldURIField As UnindexedFieldURIType
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property FieldURI() As UnindexedFieldURIType
            Get
                Return Me.fieldURIField
            End Get
            Set
                Me.fieldURIField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Nothing here enforces at least one entry; a null or empty array writes no Value elements.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class NonEmptyArrayOfPropertyValuesType
        
        Private itemsField() As String
        
        ''' <summary>
        ''' XmlElement on an array flattens it: each string becomes its own Value element directly
        ''' inside the containing element, with no extra wrapper. For example, {"a","b"} gives two
        ''' Value children.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Value")>  _
        Public Property Items() As String()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Six flags with no Specified partners, so every flag is always written, and any element
    ''' missing on read leaves that flag False.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EffectiveRightsType
        
        ''' <summary>
        ''' A value type with no null state, so an unset right serializes as False, not as an absent
        ''' element.
        ''' </summary>
        Private createAssociatedField As Boolean
        
        Private createContentsField As Boolean
        
        Private createHierarchyField As Boolean
        
        Private deleteField As Boolean
        
        Private modifyField As Boolean
        
        Private readField As Boolean
        
        Public Property CreateAssociated() As Boolean
            Get
                Return Me.createAssociatedField
            End Get
            Set
                Me.createAssociatedField = value
            End Set
        End Property
        
        Public Property CreateContents() As Boolean
            Get
                Return Me.createContentsField
            End Get
            Set
                Me.createContentsField = value
            End Set
        End Property
        
        Public Property CreateHierarchy() As Boolean
            Get
                Return Me.createHierarchyField
            End Get
            Set
                Me.createHierarchyField = value
            End Set
        End Property
        
        Public Property Delete() As Boolean
            Get
                Return Me.deleteField
            End Get
            Set
                Me.deleteField = value
            End Set
        End Property
        
        Public Property Modify() As Boolean
            Get
                Return Me.modifyField
            End Get
            Set
                Me.modifyField = value
            End Set
        End Property
        
        Public Property Read() As Boolean
            Get
                Return Me.readField
            End Get
            Set
                Me.readField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds names and a contact source to the members inherited from ItemType.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DistributionListType
        Inherits ItemType
        
        ''' <summary>
        ''' DisplayName and FileAs omit their elements when null.
        ''' </summary>
        Private displayNameField As String
        
        Private fileAsField As String
        
        ''' <summary>
        ''' The enum is written only when contactSourceFieldSpecified is True.
        ''' </summary>
        Private contactSourceField As ContactSourceType
        
        Private contactSourceFieldSpecified As Boolean
        
        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set
                Me.displayNameField = value
            End Set
        End Property
        
        Public Property FileAs() As String
            Get
                Return Me.fileAsField
            End Get
            Set
                Me.fileAsField = value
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
        
        ''' <summary>
        ''' Must be True for ContactSource to be written; the serializer sets it when it reads the
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ContactSourceSpecified() As Boolean
            Get
                Return Me.contactSourceFieldSpecified
            End Get
            Set
                Me.contactSourceFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Names a removed item only by ItemId; a null id writes the element with no ItemId child.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SyncFolderItemsDeleteType
        
        Private itemIdField As ItemIdType
        
        Public Property ItemId() As ItemIdType
            Get
                Return Me.itemIdField
            End Get
            Set
                Me.itemIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reports a read-state change for one item.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SyncFolderItemsReadFlagType
        
        Private itemIdField As ItemIdType
        
        ''' <summary>
        ''' Has no Specified partner, so IsRead is always written, and on read a missing element is
        ''' indistinguishable from False.
        ''' </summary>
        Private isReadField As Boolean
        
        Public Property ItemId() As ItemIdType
            Get
                Return Me.itemIdField
            End Get
            Set
                Me.itemIdField = value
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
    End Class
    
    ''' <summary>
    ''' Unlike the other classes here, this maps to the messages namespace, and its own members are
    ''' written under that namespace.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/messages"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SyncFolderHierarchyResponseMessageType
        Inherits ResponseMessageType
        
        ''' <summary>
        ''' Kept as an opaque string; nothing here parses or checks it.
        ''' </summary>
        Private syncStateField As String
        
        Private includesLastFolderInRangeField As Boolean
        
        Private includesLastFolderInRangeFieldSpecified As Boolean
        
        Private changesField As SyncFolderHierarchyChangesType
        
        Public Property SyncState() As String
            Get
                Return Me.syncStateField
            End Get
            Set
                Me.syncStateField = value
            End Set
        End Property
        
        Public Property IncludesLastFolderInRange() As Boolean
            Get
                Return Me.includesLastFolderInRangeField
            End Get
            Set
                Me.includesLastFolderInRangeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IncludesLastFolderInRange is written only when this is True. After reading, False means
        ''' the element was missing rather than that its value was False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IncludesLastFolderInRangeSpecified() As Boolean
            Get
                Return Me.includesLastFolderInRangeFieldSpecified
            End Get
            Set
                Me.includesLastFolderInRangeFieldSpecified = value
            End Set
        End Property
        
        Public Property Changes() As SyncFolderHierarchyChangesType
            Get
                Return Me.changesField
            End Get
            Set
                Me.changesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds Create, Update and Delete entries in one ordered list.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SyncFolderHierarchyChangesType
        
        Private itemsField() As Object
        
        ''' <summary>
        ''' Parallel array: entry i names the element used for Items(i).
        ''' </summary>
        Private itemsElementNameField() As ItemsChoiceType1
        
        ''' <summary>
        ''' Create and Update both map to SyncFolderHierarchyCreateOrUpdateType, so the runtime type
        ''' can't pick the element name; XmlChoiceIdentifier makes the serializer take it from
        ''' ItemsElementName instead. For example, Items {f1, f2, d1} with ItemsElementName {Update,
        ''' Create, Delete} writes Update, Create and Delete elements in that order. Both arrays
        ''' must have the same length, and a Delete name must sit beside a
        ''' SyncFolderHierarchyDeleteType.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Create", GetType(SyncFolderHierarchyCreateOrUpdateType)),  _
         System.Xml.Serialization.XmlElementAttribute("Update", GetType(SyncFolderHierarchyCreateOrUpdateType)),  _
         System.Xml.Serialization.XmlElementAttribute("Delete", GetType(SyncFolderHierarchyDeleteType)),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")>  _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Filled by the serializer on read and never written as an element itself. Each
        ''' ItemsChoiceType1 value has to correspond to one of the three element names on Items.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ItemsElementName"),  _
         System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ItemsElementName() As ItemsChoiceType1()
            Get
                Return Me.itemsElementNameField
            End Get
            Set
                Me.itemsElementNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Used for both Create and Update entries; the difference lives only in the element name
    ''' chosen by the parent list.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SyncFolderHierarchyCreateOrUpdateType
        
        Private itemField As BaseFolderType
        
        ''' <summary>
        ''' The folder's runtime type picks its element. For example, a CalendarFolderType is
        ''' written as CalendarFolder, and a plain FolderType is written as Folder.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("TasksFolder", GetType(TasksFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("SearchFolder", GetType(SearchFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("CalendarFolder", GetType(CalendarFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("ContactsFolder", GetType(ContactsFolderType)),  _
         System.Xml.Serialization.XmlElementAttribute("Folder", GetType(FolderType))>  _
        Public Property Item() As BaseFolderType
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds a calendar permission set to the members of BaseFolderType; a null PermissionSet is
    ''' omitted.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CalendarFolderType
        Inherits BaseFolderType
        
        Private permissionSetField As CalendarPermissionSetType
        
        Public Property PermissionSet() As CalendarPermissionSetType
            Get
                Return Me.permissionSetField
            End Get
            Set
                Me.permissionSetField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Both arrays are wrapped. CalendarPermissions becomes a CalendarPermissions element holding
    ''' one CalendarPermission child per entry, and UnknownEntries becomes an UnknownEntries element
    ''' holding UnknownEntry strings.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CalendarPermissionSetType
        
        Private calendarPermissionsField() As CalendarPermissionType
        
        Private unknownEntriesField() As String
        
        ''' <summary>
        ''' A null array omits the wrapper entirely, while an empty array writes an empty wrapper.
        ''' IsNullable False means entries never get an xsi:nil marker.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("CalendarPermission", IsNullable:=False)>  _
        Public Property CalendarPermissions() As CalendarPermissionType()
            Get
                Return Me.calendarPermissionsField
            End Get
            Set
                Me.calendarPermissionsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Entries are plain strings carried through as text; nothing here interprets them.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("UnknownEntry", IsNullable:=False)>  _
        Public Property UnknownEntries() As String()
            Get
                Return Me.unknownEntriesField
            End Get
            Set
                Me.unknownEntriesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Extends BasePermissionType with calendar read access and a permission level.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CalendarPermissionType
        Inherits BasePermissionType
        
        ''' <summary>
        ''' Written only when readItemsFieldSpecified is True.
        ''' </summary>
        Private readItemsField As CalendarPermissionReadAccessType
        
        Private readItemsFieldSpecified As Boolean
        
        Private calendarPermissionLevelField As CalendarPermissionLevelType
        
        Public Property ReadItems() As CalendarPermissionReadAccessType
            Get
                Return Me.readItemsField
            End Get
            Set
                Me.readItemsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' ReadItems is written only when this is True. CalendarPermissionLevel has no such flag
        ''' and is always written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReadItemsSpecified() As Boolean
            Get
                Return Me.readItemsFieldSpecified
            End Get
            Set
                Me.readItemsFieldSpecified = value
            End Set
        End Property
        
        Public Property CalendarPermissionLevel() As CalendarPermissionLevelType
            Get
                Return Me.calendarPermissionLevelField
            End Get
            Set
                Me.calendarPermissionLevelField = value
            End Set
        End Property
    End Class
    
End Namespace
