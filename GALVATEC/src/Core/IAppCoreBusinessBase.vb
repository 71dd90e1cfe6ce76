Imports GALVATEC.Audit


Namespace Core
    ''' <summary>
    ''' Must be implemented in a Business Object if the BO is required to audit.
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IAppCoreBusinessBase
        ''' <summary>
        ''' Keyed by AuditDataType. Each kind of audit data is held as one string.
        ''' </summary>
        ReadOnly Property AuditedData() As Dictionary(Of AuditDataType, String)
        Function CanAudit(ByVal action As AuditAction) As Boolean

    End Interface
End Namespace
