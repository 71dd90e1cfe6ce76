Imports Calbefen.Library.ExchangeServices

''' <summary>
''' What ReminderTaskManager does with a work item.
''' </summary>
Public Enum WorkItemTypes
    ''' <summary>Reads the employees' mailboxes at start and after a re-read, then frees the timer button.</summary>
    Startup
    ''' <summary>Mirrors one mailbox into the cache: ids from Exchange against the cached ids.</summary>
    GetExchReminder
    ''' <summary>Reads one new or changed item from Exchange and stores it in the cache.</summary>
    AddUpdateToCache
End Enum

''' <summary>
''' One job for ReminderTaskManager. Mailbox holds the logon used for Exchange; ExchangeItemId and
''' AttachMyItemId are set only for AddUpdateToCache.
''' </summary>
Public Class WorkItem
    Public Property EmpCode As String
    Public Property Mailbox As UserMailbox
    Public Property WorkType As WorkItemTypes
    Public Property ExchangeItemId As Exchange2007WebServices.ItemIdType
    Public Property AttachMyItemId As MyItemIdType
End Class
