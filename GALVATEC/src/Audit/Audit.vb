Namespace Audit
    ''' <summary>
    ''' The Action Performed 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum AuditAction As Byte
        ''' <summary>
        ''' "Add"
        ''' </summary>
        ''' <remarks></remarks>
        Create
        ''' <summary>
        ''' "Modify"
        ''' </summary>
        ''' <remarks></remarks>
        Update
        ''' <summary>
        ''' "Delete"
        ''' </summary>
        ''' <remarks></remarks>
        Delete
    End Enum

    ''' <summary>
    ''' Contains possible types of requests for data which can be sent to SoplIView.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum AuditFuncType As Byte
        ''' <summary>
        ''' asks the user to specify details required for an export to file
        ''' </summary>
        ''' <remarks></remarks>
        GetFileNameProperties

        GetTsAuditState
    End Enum

    ''' <summary>
    ''' Contains possible types of data which are available in the dictionary
    ''' of class <b>BaseSoplIView</b> or its descendant classes.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum AuditDataType As Byte
        ''' <summary>
        ''' List of column names of <see cref="IDataReader"/>
        ''' </summary>
        ''' <remarks></remarks>
        Fieldnames
        ''' <summary>
        ''' Properties of a business object or a view, before change
        ''' </summary>
        ''' <remarks></remarks>
        OldData
        ''' <summary>
        ''' Properties of a business object or a view, after change
        ''' </summary>
        ''' <remarks></remarks>
        NewData
        ''' <summary>
        ''' Reason for a change. For auditing purposes.
        ''' </summary>
        ''' <remarks></remarks>
        Reason
        ''' <summary>
        ''' Record keys of audited record
        ''' </summary>
        ''' <remarks></remarks>
        RecordKey
        ''' <summary>
        ''' Filename for export
        ''' </summary>
        ''' <remarks></remarks>
        Filename
    End Enum

    ''' <summary>
    ''' Possible types of responses from SoplIView and/or SoplIController.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum AuditRespType
        ''' <summary>
        ''' Unlike the other audit enums, this one has Integer as its underlying type.
        ''' BusinessObject = 0.
        ''' </summary>
        BusinessObject
        Auditer
    End Enum
End Namespace
