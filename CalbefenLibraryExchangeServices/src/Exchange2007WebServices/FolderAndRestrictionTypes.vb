Imports System.Xml.Serialization

Namespace Exchange2007WebServices
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CalendarPermissionType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PermissionType)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class BasePermissionType
        
        ''' <summary>
        ''' MustInherit, so only PermissionType or CalendarPermissionType instances exist. The
        ''' XmlInclude entries let a member typed as BasePermissionType carry either one; it is
        ''' written with xsi:type. UserId is a reference, so no Specified flag is needed: when it is
        ''' Nothing, the element is left out.
        ''' </summary>
        Private userIdField As UserIdType
        
        ''' <summary>
        ''' Holds only the value; a fresh instance starts at False here, which on its own says
        ''' nothing about whether CanCreateItems was ever set or received.
        ''' </summary>
        Private canCreateItemsField As Boolean
        
        ''' <summary>
        ''' XmlSerializer writes CanCreateItems only when this flag is True, and sets the flag to
        ''' True when it reads the element. A Boolean cannot be Nothing, so without the flag an
        ''' unset value would go out as an explicit False. Setting CanCreateItems does not set this
        ''' flag; callers must set both. Every other ...Specified field in this file follows the
        ''' same rule for its partner.
        ''' </summary>
        Private canCreateItemsFieldSpecified As Boolean
        
        ''' <summary>
        ''' Example: to send CanCreateSubFolders as an explicit False, set CanCreateSubFolders =
        ''' False and CanCreateSubFoldersSpecified = True. If the flag stays False, no element is
        ''' written even when the value is True.
        ''' </summary>
        Private canCreateSubFoldersField As Boolean
        
        ''' <summary>
        ''' After reading a response that omits CanCreateSubFolders, this flag stays False and the
        ''' value keeps its default False. Code that reads the result must test the flag to tell an
        ''' absent element from a real False.
        ''' </summary>
        Private canCreateSubFoldersFieldSpecified As Boolean
        
        ''' <summary>
        ''' On reading, the element text goes through XmlConvert Boolean rules, so "true", "false",
        ''' "1" and "0" are all accepted. On writing, the value always comes out as "true" or
        ''' "false".
        ''' </summary>
        Private isFolderOwnerField As Boolean
        
        ''' <summary>
        ''' Clearing this flag drops IsFolderOwner from the next write but leaves isFolderOwnerField
        ''' unchanged, so the old value can still be read in code.
        ''' </summary>
        Private isFolderOwnerFieldSpecified As Boolean
        
        ''' <summary>
        ''' Elements are written in property declaration order, so IsFolderVisible always comes
        ''' after IsFolderOwner and before IsFolderContact. Moving the property declarations changes
        ''' the element order in the XML.
        ''' </summary>
        Private isFolderVisibleField As Boolean
        
        ''' <summary>
        ''' Partner of IsFolderVisible; it is set to True only when the element is read or when a
        ''' caller sets it.
        ''' </summary>
        Private isFolderVisibleFieldSpecified As Boolean
        
        ''' <summary>
        ''' IsFolderContact is the last Boolean pair in the class; EditItems and DeleteItems follow
        ''' it in the element order.
        ''' </summary>
        Private isFolderContactField As Boolean
        
        ''' <summary>
        ''' Partner of IsFolderContact. Setting IsFolderContact = True while this flag is False
        ''' sends nothing for it.
        ''' </summary>
        Private isFolderContactFieldSpecified As Boolean
        
        ''' <summary>
        ''' EditItems and DeleteItems are enums and so can never be Nothing. Each one is left out of
        ''' the XML unless its Specified flag is True, whatever value it holds.
        ''' </summary>
        Private editItemsField As PermissionActionType
        
        ''' <summary>
        ''' On reading, EditItems text that matches no member of PermissionActionType makes
        ''' deserialization fail; the flag is not simply left False.
        ''' </summary>
        Private editItemsFieldSpecified As Boolean
        
        ''' <summary>
        ''' DeleteItems is the last element of BasePermissionType. In PermissionType output,
        ''' ReadItems and PermissionLevel are written after it, because base class members come
        ''' first.
        ''' </summary>
        Private deleteItemsField As PermissionActionType
        
        ''' <summary>
        ''' Partner of DeleteItems; when it is False, DeleteItems is never written, whatever it
        ''' holds.
        ''' </summary>
        Private deleteItemsFieldSpecified As Boolean
        
        '''<remarks/>
        Public Property UserId() As UserIdType
            Get
                ' Returns the stored UserIdType reference, so changes made through the returned
                ' object show up in this permission.
                Return Me.userIdField
            End Get
            Set(ByVal value As UserIdType)
                ' Any reference, including Nothing, is stored as given. Storing Nothing removes
                ' the UserId element from the next write.
                Me.userIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CanCreateItems() As Boolean
            Get
                ' Returns the stored value even when CanCreateItemsSpecified is False, so a False
                ' read here may only mean the value was never set.
                Return Me.canCreateItemsField
            End Get
            Set(ByVal value As Boolean)
                Me.canCreateItemsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CanCreateItemsSpecified() As Boolean
            Get
                ' XmlIgnore keeps this property from being written as an element of its own.
                ' XmlSerializer still pairs it with CanCreateItems through the name plus the
                ' "Specified" suffix, and that is how the flag controls output.
                Return Me.canCreateItemsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Setting False while CanCreateItems is True hides the value from the next write
                ' without clearing it.
                Me.canCreateItemsFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CanCreateSubFolders() As Boolean
            Get
                Return Me.canCreateSubFoldersField
            End Get
            Set(ByVal value As Boolean)
                ' The stored value changes, but CanCreateSubFoldersSpecified does not, so callers
                ' that want this value sent must set that flag as well.
                Me.canCreateSubFoldersField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CanCreateSubFoldersSpecified() As Boolean
            Get
                ' XmlIgnore keeps this flag out of the XML. XmlSerializer still uses it because
                ' its name is CanCreateSubFolders plus "Specified".
                Return Me.canCreateSubFoldersFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.canCreateSubFoldersFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsFolderOwner() As Boolean
            Get
                Return Me.isFolderOwnerField
            End Get
            Set(ByVal value As Boolean)
                ' A plain store with no side effect on IsFolderOwnerSpecified.
                Me.isFolderOwnerField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsFolderOwnerSpecified() As Boolean
            Get
                Return Me.isFolderOwnerFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.isFolderOwnerFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsFolderVisible() As Boolean
            Get
                Return Me.isFolderVisibleField
            End Get
            Set(ByVal value As Boolean)
                ' A plain store; IsFolderVisibleSpecified must be set separately for this value to
                ' reach the XML.
                Me.isFolderVisibleField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsFolderVisibleSpecified() As Boolean
            Get
                Return Me.isFolderVisibleFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.isFolderVisibleFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsFolderContact() As Boolean
            Get
                Return Me.isFolderContactField
            End Get
            Set(ByVal value As Boolean)
                ' A plain store; IsFolderContactSpecified must be set separately for this value to
                ' reach the XML.
                Me.isFolderContactField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsFolderContactSpecified() As Boolean
            Get
                Return Me.isFolderContactFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.isFolderContactFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EditItems() As PermissionActionType
            Get
                ' Returns whatever enum value is stored, including the default, even when
                ' EditItemsSpecified is False.
                Return Me.editItemsField
            End Get
            Set(ByVal value As PermissionActionType)
                ' Stored without any range check against the members of PermissionActionType.
                Me.editItemsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property EditItemsSpecified() As Boolean
            Get
                Return Me.editItemsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Set to True during deserialization when an EditItems element is present; callers
                ' building a request set it themselves.
                Me.editItemsFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DeleteItems() As PermissionActionType
            Get
                Return Me.deleteItemsField
            End Get
            Set(ByVal value As PermissionActionType)
                ' Stored without a range check; DeleteItemsSpecified must also be True for the
                ' value to be written.
                Me.deleteItemsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DeleteItemsSpecified() As Boolean
            Get
                Return Me.deleteItemsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Set to True during deserialization when a DeleteItems element is present.
                Me.deleteItemsFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class PermissionType
        Inherits BasePermissionType
        
        ''' <summary>
        ''' ReadItems belongs to PermissionType, not BasePermissionType, so other permission
        ''' subclasses do not carry it.
        ''' </summary>
        Private readItemsField As PermissionReadAccessType
        
        ''' <summary>
        ''' Partner of ReadItems, with the same write and read rule as the base class flags.
        ''' </summary>
        Private readItemsFieldSpecified As Boolean
        
        ''' <summary>
        ''' PermissionLevel has no Specified partner, so it is always written. An instance that
        ''' never set it sends the enum's default value.
        ''' </summary>
        Private permissionLevelField As PermissionLevelType
        
        '''<remarks/>
        Public Property ReadItems() As PermissionReadAccessType
            Get
                ' Returns the stored value even when ReadItemsSpecified is False.
                Return Me.readItemsField
            End Get
            Set(ByVal value As PermissionReadAccessType)
                ' A plain store; ReadItemsSpecified is not changed here.
                Me.readItemsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ReadItemsSpecified() As Boolean
            Get
                Return Me.readItemsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' The ReadItems element is written only while this is True, and it appears after
                ' every BasePermissionType element.
                Me.readItemsFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PermissionLevel() As PermissionLevelType
            Get
                ' Always holds some PermissionLevelType value. Because there is no flag, this
                ' value is written in every serialized PermissionType.
                Return Me.permissionLevelField
            End Get
            Set(ByVal value As PermissionLevelType)
                ' Stored without a range check. Unlike the other enum members here, it needs no
                ' partner flag to be written.
                Me.permissionLevelField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CalendarFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContactsFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TasksFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FolderType)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class BaseFolderType
        
        ''' <summary>
        ''' MustInherit. The XmlInclude list names every folder class that a BaseFolderType-typed
        ''' member may hold. A further subclass written through the base type fails unless it is
        ''' added there, because XmlSerializer only accepts derived types it was told about.
        ''' </summary>
        Private folderIdField As FolderIdType
        
        ''' <summary>
        ''' ParentFolderId uses the same FolderIdType as FolderId. Each is written as its own
        ''' element named after its property, and each is left out when Nothing.
        ''' </summary>
        Private parentFolderIdField As FolderIdType
        
        ''' <summary>
        ''' FolderClass is free text; nothing in this class checks its form before it is written.
        ''' </summary>
        Private folderClassField As String
        
        ''' <summary>
        ''' DisplayName is a String reference. When it is Nothing, the DisplayName element is left
        ''' out.
        ''' </summary>
        Private displayNameField As String
        
        ''' <summary>
        ''' When TotalCount reads 0 and TotalCountSpecified is True, the server reported zero items.
        ''' When TotalCountSpecified is False, no count was sent, and the 0 is only the Integer
        ''' default. ChildFolderCount and UnreadCount follow the same rule.
        ''' </summary>
        Private totalCountField As Integer
        
        ''' <summary>
        ''' TotalCount is an Int32. A count in the XML above 2147483647 cannot be read into it, and
        ''' deserialization fails.
        ''' </summary>
        Private totalCountFieldSpecified As Boolean
        
        ''' <summary>
        ''' Example: reading a ChildFolderCount element with the text 3 stores 3 here and sets
        ''' ChildFolderCountSpecified to True.
        ''' </summary>
        Private childFolderCountField As Integer
        
        ''' <summary>
        ''' Partner of ChildFolderCount; while it is False, ChildFolderCount is not written, even if
        ''' it is non-zero.
        ''' </summary>
        Private childFolderCountFieldSpecified As Boolean
        
        ''' <summary>
        ''' XmlElement without XmlArray means each entry becomes a sibling ExtendedProperty element
        ''' directly inside the folder, with no wrapping element around the group.
        ''' </summary>
        Private extendedPropertyField() As ExtendedPropertyType
        
        ''' <summary>
        ''' ManagedFolderInformation and EffectiveRights are references and are omitted from the XML
        ''' when Nothing.
        ''' </summary>
        Private managedFolderInformationField As ManagedFolderInformationType
        
        ''' <summary>
        ''' EffectiveRights is the last element of BaseFolderType. Members declared in a subclass,
        ''' such as PermissionSet or UnreadCount, are written after it.
        ''' </summary>
        Private effectiveRightsField As EffectiveRightsType
        
        '''<remarks/>
        Public Property FolderId() As FolderIdType
            Get
                ' Returns the stored FolderIdType reference, not a copy.
                Return Me.folderIdField
            End Get
            Set(ByVal value As FolderIdType)
                ' Nothing is accepted and removes the FolderId element from the next write.
                Me.folderIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ParentFolderId() As FolderIdType
            Get
                Return Me.parentFolderIdField
            End Get
            Set(ByVal value As FolderIdType)
                ' Nothing is accepted and removes the ParentFolderId element from the next write.
                Me.parentFolderIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FolderClass() As String
            Get
                Return Me.folderClassField
            End Get
            Set(ByVal value As String)
                ' Stored as given; no format check is made.
                Me.folderClassField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set(ByVal value As String)
                ' Stored as given. Nothing removes the element from the next write.
                Me.displayNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TotalCount() As Integer
            Get
                ' Returns the stored Integer even when TotalCountSpecified is False, so 0 here can
                ' mean unset.
                Return Me.totalCountField
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted, including negatives; nothing here rejects them.
                Me.totalCountField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TotalCountSpecified() As Boolean
            Get
                Return Me.totalCountFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Set to True during deserialization when a TotalCount element is present.
                Me.totalCountFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ChildFolderCount() As Integer
            Get
                Return Me.childFolderCountField
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted; ChildFolderCountSpecified must be True for it to be
                ' written.
                Me.childFolderCountField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ChildFolderCountSpecified() As Boolean
            Get
                Return Me.childFolderCountFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.childFolderCountFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ExtendedProperty")>  _
        Public Property ExtendedProperty() As ExtendedPropertyType()
            Get
                ' The getter returns the stored array itself, not a copy, so changing its entries
                ' changes this instance.
                Return Me.extendedPropertyField
            End Get
            Set(ByVal value As ExtendedPropertyType())
                ' Storing Nothing drops every ExtendedProperty element from the next write, and so
                ' does storing an empty array. A non-empty array is written in its own index
                ' order.
                Me.extendedPropertyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ManagedFolderInformation() As ManagedFolderInformationType
            Get
                Return Me.managedFolderInformationField
            End Get
            Set(ByVal value As ManagedFolderInformationType)
                ' Nothing is accepted and removes the ManagedFolderInformation element from the
                ' next write.
                Me.managedFolderInformationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EffectiveRights() As EffectiveRightsType
            Get
                Return Me.effectiveRightsField
            End Get
            Set(ByVal value As EffectiveRightsType)
                ' Nothing is accepted and removes the EffectiveRights element from the next write.
                Me.effectiveRightsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ManagedFolderInformationType
        
        ''' <summary>
        ''' Every Boolean and Integer member here has a Specified partner. The String members need
        ''' none and are omitted when Nothing.
        ''' </summary>
        Private canDeleteField As Boolean
        
        ''' <summary>
        ''' Partner of CanDelete. Example: CanDelete = False with this flag True writes a CanDelete
        ''' element holding false; with the flag False, nothing is written.
        ''' </summary>
        Private canDeleteFieldSpecified As Boolean
        
        Private canRenameOrMoveField As Boolean
        
        ''' <summary>
        ''' Partner of CanRenameOrMove; it is set to True on reading only when that element is
        ''' present.
        ''' </summary>
        Private canRenameOrMoveFieldSpecified As Boolean
        
        Private mustDisplayCommentField As Boolean
        
        ''' <summary>
        ''' Partner of MustDisplayComment; while it is False, the value is not sent, even if it is
        ''' True.
        ''' </summary>
        Private mustDisplayCommentFieldSpecified As Boolean
        
        Private hasQuotaField As Boolean
        
        ''' <summary>
        ''' Partner of HasQuota. HasQuota and StorageQuota each have their own flag, so nothing here
        ''' ties one to the other.
        ''' </summary>
        Private hasQuotaFieldSpecified As Boolean
        
        Private isManagedFoldersRootField As Boolean
        
        ''' <summary>
        ''' Partner of IsManagedFoldersRoot, with the same write and read rule as the other Boolean
        ''' flags.
        ''' </summary>
        Private isManagedFoldersRootFieldSpecified As Boolean
        
        ''' <summary>
        ''' ManagedFolderId and Comment come between IsManagedFoldersRoot and StorageQuota in the
        ''' element order.
        ''' </summary>
        Private managedFolderIdField As String
        
        Private commentField As String
        
        ''' <summary>
        ''' StorageQuota and FolderSize are Int32. A value in the XML above 2147483647 cannot be
        ''' read into them, and deserialization fails.
        ''' </summary>
        Private storageQuotaField As Integer
        
        ''' <summary>
        ''' Example: StorageQuota = 1024 is written as a StorageQuota element only when this flag is
        ''' True; otherwise the quota is not sent.
        ''' </summary>
        Private storageQuotaFieldSpecified As Boolean
        
        ''' <summary>
        ''' FolderSize is an Int32 like StorageQuota and can hold negative values; nothing here
        ''' checks its sign.
        ''' </summary>
        Private folderSizeField As Integer
        
        ''' <summary>
        ''' Partner of FolderSize; it is set to True on reading only when a FolderSize element is
        ''' present.
        ''' </summary>
        Private folderSizeFieldSpecified As Boolean
        
        ''' <summary>
        ''' HomePage is the last element of this type.
        ''' </summary>
        Private homePageField As String
        
        '''<remarks/>
        Public Property CanDelete() As Boolean
            Get
                ' Returns the stored value even when CanDeleteSpecified is False.
                Return Me.canDeleteField
            End Get
            Set(ByVal value As Boolean)
                ' A plain store; CanDeleteSpecified is not changed here.
                Me.canDeleteField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CanDeleteSpecified() As Boolean
            Get
                Return Me.canDeleteFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.canDeleteFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CanRenameOrMove() As Boolean
            Get
                Return Me.canRenameOrMoveField
            End Get
            Set(ByVal value As Boolean)
                ' A plain store; CanRenameOrMoveSpecified must be set separately.
                Me.canRenameOrMoveField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CanRenameOrMoveSpecified() As Boolean
            Get
                Return Me.canRenameOrMoveFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.canRenameOrMoveFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MustDisplayComment() As Boolean
            Get
                Return Me.mustDisplayCommentField
            End Get
            Set(ByVal value As Boolean)
                Me.mustDisplayCommentField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MustDisplayCommentSpecified() As Boolean
            Get
                Return Me.mustDisplayCommentFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.mustDisplayCommentFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HasQuota() As Boolean
            Get
                Return Me.hasQuotaField
            End Get
            Set(ByVal value As Boolean)
                ' A plain store; HasQuotaSpecified must be set separately for HasQuota to be
                ' written.
                Me.hasQuotaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property HasQuotaSpecified() As Boolean
            Get
                Return Me.hasQuotaFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.hasQuotaFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsManagedFoldersRoot() As Boolean
            Get
                Return Me.isManagedFoldersRootField
            End Get
            Set(ByVal value As Boolean)
                Me.isManagedFoldersRootField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IsManagedFoldersRootSpecified() As Boolean
            Get
                Return Me.isManagedFoldersRootFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.isManagedFoldersRootFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ManagedFolderId() As String
            Get
                Return Me.managedFolderIdField
            End Get
            Set(ByVal value As String)
                ' Stored as given; Nothing removes the ManagedFolderId element.
                Me.managedFolderIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Comment() As String
            Get
                Return Me.commentField
            End Get
            Set(ByVal value As String)
                Me.commentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property StorageQuota() As Integer
            Get
                ' Returns the stored Integer even when StorageQuotaSpecified is False, so 0 can
                ' mean unset.
                Return Me.storageQuotaField
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted, including negatives.
                Me.storageQuotaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StorageQuotaSpecified() As Boolean
            Get
                Return Me.storageQuotaFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.storageQuotaFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FolderSize() As Integer
            Get
                Return Me.folderSizeField
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted; FolderSizeSpecified controls whether it is written.
                Me.folderSizeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FolderSizeSpecified() As Boolean
            Get
                Return Me.folderSizeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.folderSizeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HomePage() As String
            Get
                Return Me.homePageField
            End Get
            Set(ByVal value As String)
                ' Stored as given; Nothing removes the HomePage element.
                Me.homePageField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ContactsFolderType
        Inherits BaseFolderType
        
        ''' <summary>
        ''' ContactsFolderType inherits BaseFolderType directly, not FolderType. It therefore
        ''' declares its own PermissionSet and has no UnreadCount.
        ''' </summary>
        Private permissionSetField As PermissionSetType
        
        '''<remarks/>
        Public Property PermissionSet() As PermissionSetType
            Get
                ' This PermissionSet is declared apart from FolderType.PermissionSet. Code that
                ' handles both folder kinds must reach it through ContactsFolderType, because a
                ' ContactsFolderType is not a FolderType.
                Return Me.permissionSetField
            End Get
            Set(ByVal value As PermissionSetType)
                ' Nothing is accepted and removes the PermissionSet element, which would come
                ' after EffectiveRights.
                Me.permissionSetField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class PermissionSetType
        
        ''' <summary>
        ''' Written as a Permissions wrapper element with one Permission child per entry. With
        ''' IsNullable false, no entry is written as an xsi:nil element.
        ''' </summary>
        Private permissionsField() As PermissionType
        
        ''' <summary>
        ''' Written as an UnknownEntries wrapper with one UnknownEntry string per entry.
        ''' </summary>
        Private unknownEntriesField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Permission", IsNullable:=false)>  _
        Public Property Permissions() As PermissionType()
            Get
                ' Returns the stored array itself, so changing its entries changes this permission
                ' set.
                Return Me.permissionsField
            End Get
            Set(ByVal value As PermissionType())
                ' Nothing leaves out the Permissions wrapper entirely. An empty array writes an
                ' empty Permissions element.
                Me.permissionsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("UnknownEntry", IsNullable:=false)>  _
        Public Property UnknownEntries() As String()
            Get
                ' Returns the stored array itself, not a copy.
                Return Me.unknownEntriesField
            End Get
            Set(ByVal value As String())
                ' Nothing leaves out the UnknownEntries wrapper. An empty array writes an empty
                ' UnknownEntries element.
                Me.unknownEntriesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchFolderType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TasksFolderType)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class FolderType
        Inherits BaseFolderType
        
        ''' <summary>
        ''' The XmlInclude entries on FolderType let a FolderType-typed member carry a
        ''' SearchFolderType or TasksFolderType; it is written with xsi:type.
        ''' </summary>
        Private permissionSetField As PermissionSetType
        
        ''' <summary>
        ''' UnreadCount exists only on FolderType and its subclasses, TasksFolderType and
        ''' SearchFolderType. It is an Int32 with the same overflow limit as TotalCount.
        ''' </summary>
        Private unreadCountField As Integer
        
        ''' <summary>
        ''' Partner of UnreadCount. Example: reading an UnreadCount element with the text 5 stores 5
        ''' and sets this to True.
        ''' </summary>
        Private unreadCountFieldSpecified As Boolean
        
        '''<remarks/>
        Public Property PermissionSet() As PermissionSetType
            Get
                ' Returns the stored reference; changes made through it alter this folder.
                Return Me.permissionSetField
            End Get
            Set(ByVal value As PermissionSetType)
                ' Nothing is accepted and removes the PermissionSet element, which would come
                ' after EffectiveRights.
                Me.permissionSetField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UnreadCount() As Integer
            Get
                ' Returns the stored value even when UnreadCountSpecified is False.
                Return Me.unreadCountField
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted; UnreadCountSpecified is not changed here.
                Me.unreadCountField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property UnreadCountSpecified() As Boolean
            Get
                Return Me.unreadCountFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Set to True during deserialization when an UnreadCount element is present.
                Me.unreadCountFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class TasksFolderType
        Inherits FolderType
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SearchFolderType
        Inherits FolderType
        
        ''' <summary>
        ''' SearchParameters is written after every FolderType element, including UnreadCount,
        ''' because inherited members come first. When it is Nothing, the element is left out.
        ''' </summary>
        Private searchParametersField As SearchParametersType
        
        '''<remarks/>
        Public Property SearchParameters() As SearchParametersType
            Get
                Return Me.searchParametersField
            End Get
            Set(ByVal value As SearchParametersType)
                ' A plain store; Nothing removes the SearchParameters element from the next write.
                Me.searchParametersField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class SearchParametersType
        
        ''' <summary>
        ''' When Restriction is Nothing, no Restriction element is written.
        ''' </summary>
        Private restrictionField As RestrictionType
        
        ''' <summary>
        ''' Written inside a BaseFolderIds wrapper. Each entry's element name depends on its runtime
        ''' type: FolderIdType becomes FolderId and DistinguishedFolderIdType becomes
        ''' DistinguishedFolderId. Any other BaseFolderIdType subclass has no element name here.
        ''' </summary>
        Private baseFolderIdsField() As BaseFolderIdType
        
        ''' <summary>
        ''' Traversal is an XML attribute on the parameters element, not a child element. It is left
        ''' off unless TraversalSpecified is True.
        ''' </summary>
        Private traversalField As SearchFolderTraversalType
        
        ''' <summary>
        ''' Example: setting Traversal and then TraversalSpecified = True adds a Traversal attribute
        ''' holding the enum member's XML name; leaving the flag False omits the attribute.
        ''' </summary>
        Private traversalFieldSpecified As Boolean
        
        '''<remarks/>
        Public Property Restriction() As RestrictionType
            Get
                ' Returns the stored RestrictionType reference, not a copy.
                Return Me.restrictionField
            End Get
            Set(ByVal value As RestrictionType)
                ' Nothing is accepted and removes the Restriction element.
                Me.restrictionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("FolderId", GetType(FolderIdType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("DistinguishedFolderId", GetType(DistinguishedFolderIdType), IsNullable:=false)>  _
        Public Property BaseFolderIds() As BaseFolderIdType()
            Get
                ' Returns the stored array itself; entries keep their order and may mix
                ' FolderIdType and DistinguishedFolderIdType.
                Return Me.baseFolderIdsField
            End Get
            Set(ByVal value As BaseFolderIdType())
                ' Nothing leaves out the BaseFolderIds wrapper. An empty array writes an empty
                ' BaseFolderIds element.
                Me.baseFolderIdsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Traversal() As SearchFolderTraversalType
            Get
                ' Returns the stored value even when TraversalSpecified is False.
                Return Me.traversalField
            End Get
            Set(ByVal value As SearchFolderTraversalType)
                ' A plain store; TraversalSpecified must be set separately for the attribute to
                ' appear.
                Me.traversalField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TraversalSpecified() As Boolean
            Get
                Return Me.traversalFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.traversalFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class RestrictionType
        
        ''' <summary>
        ''' When Item is Nothing, the Restriction element is still written, but it has no child
        ''' expression.
        ''' </summary>
        Private itemField As SearchExpressionType
        
        ''' <summary>
        ''' Item holds exactly one root expression, so several conditions must be nested under an
        ''' And or Or. The element name written follows the runtime type of Item: an AndType is
        ''' written as And, an IsEqualToType as IsEqualTo, and so on. On reading, the element name
        ''' picks the class to create. Item is declared as the MustInherit SearchExpressionType, so
        ''' it must hold a concrete subclass.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("And", GetType(AndType)),  _
         System.Xml.Serialization.XmlElementAttribute("Contains", GetType(ContainsExpressionType)),  _
         System.Xml.Serialization.XmlElementAttribute("Excludes", GetType(ExcludesType)),  _
         System.Xml.Serialization.XmlElementAttribute("Exists", GetType(ExistsType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsEqualTo", GetType(IsEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsGreaterThan", GetType(IsGreaterThanType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsGreaterThanOrEqualTo", GetType(IsGreaterThanOrEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsLessThan", GetType(IsLessThanType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsLessThanOrEqualTo", GetType(IsLessThanOrEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsNotEqualTo", GetType(IsNotEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("Not", GetType(NotType)),  _
         System.Xml.Serialization.XmlElementAttribute("Or", GetType(OrType)),  _
         System.Xml.Serialization.XmlElementAttribute("SearchExpression", GetType(SearchExpressionType))>  _
        Public Property Item() As SearchExpressionType
            Get
                ' Returns the root expression as stored; its runtime type is what picks the
                ' element name.
                Return Me.itemField
            End Get
            Set(ByVal value As SearchExpressionType)
                ' Any SearchExpressionType reference is stored. Replacing it swaps the whole
                ' expression tree.
                Me.itemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class AndType
        Inherits MultipleOperandBooleanExpressionType
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AndType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrType)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class MultipleOperandBooleanExpressionType
        Inherits SearchExpressionType
        
        ''' <summary>
        ''' Items are written as repeated child elements in array order, with no wrapper element.
        ''' Each child's element name follows its runtime type, as in RestrictionType.Item. AndType
        ''' and OrType add no members; the only difference between them is the element name they map
        ''' to.
        ''' </summary>
        Private itemsField() As SearchExpressionType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("And", GetType(AndType)),  _
         System.Xml.Serialization.XmlElementAttribute("Contains", GetType(ContainsExpressionType)),  _
         System.Xml.Serialization.XmlElementAttribute("Excludes", GetType(ExcludesType)),  _
         System.Xml.Serialization.XmlElementAttribute("Exists", GetType(ExistsType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsEqualTo", GetType(IsEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsGreaterThan", GetType(IsGreaterThanType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsGreaterThanOrEqualTo", GetType(IsGreaterThanOrEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsLessThan", GetType(IsLessThanType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsLessThanOrEqualTo", GetType(IsLessThanOrEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsNotEqualTo", GetType(IsNotEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("Not", GetType(NotType)),  _
         System.Xml.Serialization.XmlElementAttribute("Or", GetType(OrType)),  _
         System.Xml.Serialization.XmlElementAttribute("SearchExpression", GetType(SearchExpressionType))>  _
        Public Property Items() As SearchExpressionType()
            Get
                ' Returns the stored array itself. Example: for "A and (B or C)", an AndType's
                ' Items holds A and an OrType, and that OrType's own Items holds B and C.
                Return Me.itemsField
            End Get
            Set(ByVal value As SearchExpressionType())
                ' Nothing or an empty array writes the And or Or element with no child
                ' expressions.
                Me.itemsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ContainsExpressionType
        Inherits SearchExpressionType
        
        ''' <summary>
        ''' Item is the property path being tested. Its element name is ExtendedFieldURI, FieldURI
        ''' or IndexedFieldURI, chosen by its runtime type. Constant carries the text searched for.
        ''' </summary>
        Private itemField As BasePathToElementType
        
        ''' <summary>
        ''' When Constant is Nothing, no Constant element is written. When present, it comes after
        ''' the property path element.
        ''' </summary>
        Private constantField As ConstantValueType
        
        ''' <summary>
        ''' Both ContainmentMode and ContainmentComparison are attributes on the Contains element.
        ''' Each is written only when its Specified flag is True; otherwise the attribute is absent.
        ''' </summary>
        Private containmentModeField As ContainmentModeType
        
        ''' <summary>
        ''' Partner of ContainmentMode; while it is False, the attribute is left out even if
        ''' ContainmentMode holds a value.
        ''' </summary>
        Private containmentModeFieldSpecified As Boolean
        
        ''' <summary>
        ''' On reading, attribute text that matches no member of ContainmentComparisonType makes
        ''' deserialization fail.
        ''' </summary>
        Private containmentComparisonField As ContainmentComparisonType
        
        ''' <summary>
        ''' Partner of ContainmentComparison; it is set to True on reading only when that attribute
        ''' is present.
        ''' </summary>
        Private containmentComparisonFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ExtendedFieldURI", GetType(PathToExtendedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("FieldURI", GetType(PathToUnindexedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("IndexedFieldURI", GetType(PathToIndexedFieldType))>  _
        Public Property Item() As BasePathToElementType
            Get
                ' Returns the stored path object; its runtime type decides which of the three
                ' element names is written.
                Return Me.itemField
            End Get
            Set(ByVal value As BasePathToElementType)
                ' Nothing is accepted and writes a Contains element with no path element.
                Me.itemField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Constant() As ConstantValueType
            Get
                Return Me.constantField
            End Get
            Set(ByVal value As ConstantValueType)
                Me.constantField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ContainmentMode() As ContainmentModeType
            Get
                Return Me.containmentModeField
            End Get
            Set(ByVal value As ContainmentModeType)
                ' A plain store; ContainmentModeSpecified must also be True for the attribute to
                ' be written.
                Me.containmentModeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ContainmentModeSpecified() As Boolean
            Get
                Return Me.containmentModeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.containmentModeFieldSpecified = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ContainmentComparison() As ContainmentComparisonType
            Get
                Return Me.containmentComparisonField
            End Get
            Set(ByVal value As ContainmentComparisonType)
                ' A plain store; ContainmentComparisonSpecified must also be True for the
                ' attribute to be written.
                Me.containmentComparisonField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ContainmentComparisonSpecified() As Boolean
            Get
                Return Me.containmentComparisonFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.containmentComparisonFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ConstantValueType
        
        ''' <summary>
        ''' Value is written as an attribute and passed through as a plain string with no conversion
        ''' or checking. When it is Nothing, the attribute is left out.
        ''' </summary>
        Private valueField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Value() As String
            Get
                ' Returns the raw string; any typed meaning is left to the code that reads it.
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                ' Any string, including Nothing, is stored as given.
                Me.valueField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContainsExpressionType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExcludesType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExistsType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsEqualToType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsGreaterThanOrEqualToType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsGreaterThanType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsLessThanOrEqualToType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsLessThanType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(IsNotEqualToType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AndType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NotType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TwoOperandExpressionType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MultipleOperandBooleanExpressionType)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public MustInherit Class SearchExpressionType
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class NotType
        Inherits SearchExpressionType
        
        ''' <summary>
        ''' Not wraps exactly one expression. To negate several conditions, first combine them under
        ''' an And or Or and put that here.
        ''' </summary>
        Private itemField As SearchExpressionType
        
        ''' <summary>
        ''' This is the same element name table as RestrictionType.Item, so a NotType may hold
        ''' another NotType, an AndType or an OrType as its one child.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("And", GetType(AndType)),  _
         System.Xml.Serialization.XmlElementAttribute("Contains", GetType(ContainsExpressionType)),  _
         System.Xml.Serialization.XmlElementAttribute("Excludes", GetType(ExcludesType)),  _
         System.Xml.Serialization.XmlElementAttribute("Exists", GetType(ExistsType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsEqualTo", GetType(IsEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsGreaterThan", GetType(IsGreaterThanType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsGreaterThanOrEqualTo", GetType(IsGreaterThanOrEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsLessThan", GetType(IsLessThanType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsLessThanOrEqualTo", GetType(IsLessThanOrEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("IsNotEqualTo", GetType(IsNotEqualToType)),  _
         System.Xml.Serialization.XmlElementAttribute("Not", GetType(NotType)),  _
         System.Xml.Serialization.XmlElementAttribute("Or", GetType(OrType)),  _
         System.Xml.Serialization.XmlElementAttribute("SearchExpression", GetType(SearchExpressionType))>  _
        Public Property Item() As SearchExpressionType
            Get
                ' Returns the single wrapped expression as stored.
                Return Me.itemField
            End Get
            Set(ByVal value As SearchExpressionType)
                ' Nothing is accepted and writes a Not element with no child.
                Me.itemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ExcludesType
        Inherits SearchExpressionType
        
        ''' <summary>
        ''' Excludes tests the property at Item against the Bitmask element. Item's element name
        ''' follows its runtime type, as in ContainsExpressionType.
        ''' </summary>
        Private itemField As BasePathToElementType
        
        ''' <summary>
        ''' When Bitmask is Nothing, no Bitmask element is written.
        ''' </summary>
        Private bitmaskField As ExcludesValueType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ExtendedFieldURI", GetType(PathToExtendedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("FieldURI", GetType(PathToUnindexedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("IndexedFieldURI", GetType(PathToIndexedFieldType))>  _
        Public Property Item() As BasePathToElementType
            Get
                ' Returns the stored path object; its runtime type picks the element name.
                Return Me.itemField
            End Get
            Set(ByVal value As BasePathToElementType)
                ' Nothing is accepted and writes an Excludes element with no path element.
                Me.itemField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Bitmask() As ExcludesValueType
            Get
                ' Returns the stored ExcludesValueType reference, not a copy.
                Return Me.bitmaskField
            End Get
            Set(ByVal value As ExcludesValueType)
                ' A plain store; the mask text inside is not checked here.
                Me.bitmaskField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ExcludesValueType
        
        ''' <summary>
        ''' The mask travels as a string attribute. Nothing here parses or validates it as a number.
        ''' </summary>
        Private valueField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property Value() As String
            Get
                ' Returns the mask text exactly as received or set.
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                ' Any string is stored; Nothing removes the attribute.
                Me.valueField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class ExistsType
        Inherits SearchExpressionType
        
        ''' <summary>
        ''' Exists carries only a property path, and no constant to compare it against.
        ''' </summary>
        Private itemField As BasePathToElementType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ExtendedFieldURI", GetType(PathToExtendedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("FieldURI", GetType(PathToUnindexedFieldType)),  _
         System.Xml.Serialization.XmlElementAttribute("IndexedFieldURI", GetType(PathToIndexedFieldType))>  _
        Public Property Item() As BasePathToElementType
            Get
                ' Returns the stored path; its runtime type picks ExtendedFieldURI, FieldURI or
                ' IndexedFieldURI.
                Return Me.itemField
            End Get
            Set(ByVal value As BasePathToElementType)
                ' Nothing is accepted and writes an Exists element with no path element.
                Me.itemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.225"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/exchange/services/2006/types")>  _
    Partial Public Class IsEqualToType
        Inherits TwoOperandExpressionType
    End Class
End Namespace
