''' <summary>
''' Holds the fields of a mail-style item as a class with no behaviour; each value can be set and
''' read independently. Many value properties have a Boolean companion ending in Specified, which
''' stays False until a caller sets it, so the caller decides whether the paired value counts as
''' present.
''' </summary>
Public Class BaseItem
    Public Property EmpCode As String
    Public Property ItemId As String
    Public Property ChangeKey As String
    Public Property Categories As String
    Public Property DateTimeCreated As DateTime
    ''' <summary>
    ''' DateTime is a value type, so DateTimeCreated holds DateTime.MinValue when it was never
    ''' assigned. Only this flag tells an unset date from a real one.
    ''' </summary>
    Public Property DateTimeCreatedSpecified As Boolean
    Public Property DateTimeReceived As DateTime
    Public Property DateTimeReceivedSpecified As Boolean
    Public Property DateTimeSentSpecified As Boolean
    Public Property DisplayCC As String
    Public Property DisplayTo As String
    ''' <summary>
    ''' These permission flags have no Specified companions, so their default False cannot be told
    ''' apart from an explicit False.
    ''' </summary>
    Public Property ErCreateAssociated As Boolean
    Public Property ErCreateContents As Boolean
    Public Property ErCreateHierarchy As Boolean
    Public Property ErDelete As Boolean
    Public Property ErModify As Boolean
    Public Property ErRead As Boolean
    Public Property HasAttachments As Boolean
    Public Property HasAttachmentsSpecified As Boolean
    Public Property Importance As String
    Public Property ImportanceSpecified As Boolean
    Public Property InReplyTo As String
    Public Property InternetMessageHeaders As String
    Public Property IsAssociated As Boolean
    Public Property IsAssociatedSpecified As Boolean
    Public Property IsDraft As Boolean
    Public Property IsDraftSpecified As Boolean
    Public Property IsFromMe As Boolean
    Public Property IsFromMeSpecfied As Boolean
    Public Property IsResend As Boolean
    Public Property IsResendSpecified As Boolean
    Public Property IsSubmitted As Boolean
    Public Property IsSubmittedSpecified As Boolean
    Public Property IsUnmodified As Boolean
    Public Property IsUnmodifiedSpecified As Boolean
    Public Property ItemClass As String
    Public Property LastModifiedName As String
    Public Property LastModifiedTime As DateTime
    Public Property LastModifiedTimeSpecified As Boolean
    Public Property ParentFolderId As String
    ''' <summary>
    ''' The reminder due time is held as a String, not a DateTime, so parsing and format are left to
    ''' callers.
    ''' </summary>
    Public Property ReminderDueBy As String
    Public Property ReminderDueBySpecified As Boolean
    Public Property ReminderIsSet As Boolean
    Public Property ReminderIsSetSpecified As Boolean
    Public Property ReminderMinBeforeStart As String
    Public Property Sensitivity As String
    Public Property SensitivitySpecified As Boolean
    ''' <summary>
    ''' Size defaults to 0, so SizeSpecified is what separates an empty item from an unknown size.
    ''' </summary>
    Public Property Size As Integer
    Public Property SizeSpecified As Boolean
    Public Property Subject As String
End Class
