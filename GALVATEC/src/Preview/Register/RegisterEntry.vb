#Region "Updates"

'12/14/2009 - Converted to CSLA 3.8
'08/14/2008 - Added Plan

#End Region

Namespace Preview.Register
''' <summary>
''' Holds one register record (type, status, date, sender and recipient, details, job, file, client,
''' subject and plan references) as an editable CSLA business object and stores it through SQL
''' Server stored procedures. Callers get instances only through the shared factory methods, which
''' go through Csla.DataPortal to the private DataPortal_ methods. Those methods read and write the
''' private fields directly, so no change notifications or rule checks fire while loading. Property
''' setters compare, assign and call PropertyHasChanged, which marks the object dirty and re-runs
''' that property's rules, and ClientCode and Type must be non-empty for IsValid. Save checks the
''' permission helpers, then the base Save picks insert, update or delete from IsNew and IsDeleted,
''' and insert stores the new key returned by the procedure.
''' </summary>
<System.Serializable()> _
Public Class RegisterEntry
    Inherits Csla.BusinessBase(Of RegisterEntry)


#Region " Business Methods "

    ''' <summary>
    ''' Database key used for fetch, update and delete; it stays 0 on a new entry until
    ''' DataPortal_Insert assigns the value returned by the procedure.
    ''' </summary>
    Private mRegisterId As Integer
    Private mType As String
    Private mStatus As String
    ''' <summary>
    ''' Kept as a SmartDate so an entry can have no date; callers only ever see it as text through
    ''' RegDate.
    ''' </summary>
    Private mRegDate As Csla.SmartDate
    Private mFrom As String
    Private mFromName As String
    Private mTo As String
    Private mToName As String
    Private mDetails As String
    Private mJobRef As String
    Private mFileNo As String
    Private mClientCode As String
    Private mEnteredBy As String
    Private mSubject As String
    Private mPlanNo As String

    Public Property RegisterId() As Integer
        Get
            ' CanReadProperty(True) throws a security exception when authorization rules deny the
            ' read; this class registers no such rules in AddAuthorizationRules.
            CanReadProperty(True)
            Return mRegisterId
        End Get
        Set(ByVal Value As Integer)
            CanWriteProperty(True)
            ' The inequality check stops a repeated assignment of the same value from marking the
            ' object dirty and re-running rules.
            If mRegisterId <> Value Then
                mRegisterId = Value
                PropertyHasChanged("RegisterId")
            End If
        End Set
    End Property

    Public Property Type() As String
        Get
            CanReadProperty(True)
            Return mType
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            ' VB string comparison treats Nothing and "" as equal, so changing one to the other is
            ' not reported as a change.
            If mType <> Value Then
                mType = Value
                PropertyHasChanged("Type")
            End If
        End Set
    End Property

    Public Property Status() As String
        Get
            CanReadProperty(True)
            Return mStatus
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mStatus <> Value Then
                mStatus = Value
                PropertyHasChanged("Status")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposed as a string: the getter returns SmartDate.Text and the setter parses text, so
    ''' setting "" gives an empty date, which insert and update send as the SmartDate's DBValue.
    ''' </summary>
    Public Property RegDate() As String
        Get
            CanReadProperty(True)
            Return mRegDate.Text
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            ' A SmartDate is built from the text only to compare it, then the text is parsed again
            ' to store it; text that SmartDate cannot parse makes this line throw before the field
            ' changes.
            If mRegDate <> New Csla.SmartDate(Value) Then
                mRegDate = Csla.SmartDate.Parse(Value)
                PropertyHasChanged("RegDate")
            End If
        End Set
    End Property

    Public Property From() As String
        Get
            CanReadProperty(True)
            Return mFrom
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mFrom <> Value Then
                mFrom = Value
                PropertyHasChanged("From")
            End If
        End Set
    End Property

    Public Property FromName() As String
        Get
            CanReadProperty(True)
            Return mFromName
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mFromName <> Value Then
                mFromName = Value
                PropertyHasChanged("FromName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bracketed because To is a VB keyword; the plain name "To" is still used for the change
    ''' notification and the database column.
    ''' </summary>
    Public Property [To]() As String
        Get
            CanReadProperty(True)
            Return mTo
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mTo <> Value Then
                mTo = Value
                PropertyHasChanged("To")
            End If
        End Set
    End Property

    Public Property ToName() As String
        Get
            CanReadProperty(True)
            Return mToName
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mToName <> Value Then
                mToName = Value
                PropertyHasChanged("ToName")
            End If
        End Set
    End Property

    Public Property Details() As String
        Get
            CanReadProperty(True)
            Return mDetails
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mDetails <> Value Then
                mDetails = Value
                PropertyHasChanged("Details")
            End If
        End Set
    End Property

    Public Property JobRef() As String
        Get
            CanReadProperty(True)
            Return mJobRef
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mJobRef <> Value Then
                mJobRef = Value
                PropertyHasChanged("JobRef")
            End If
        End Set
    End Property

    Public Property FileNo() As String
        Get
            CanReadProperty(True)
            Return mFileNo
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mFileNo <> Value Then
                mFileNo = Value
                PropertyHasChanged("FileNo")
            End If
        End Set
    End Property

    Public Property ClientCode() As String
        Get
            CanReadProperty(True)
            Return mClientCode
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mClientCode <> Value Then
                ' On every real change the old and new client codes are written to standard output
                ' before the field is assigned.
                Console.Out.WriteLine("Old Client = " & mClientCode)
                Console.Out.WriteLine("New Client = " & Value)
                mClientCode = Value
                ' Re-runs the StringRequired rule for ClientCode, so clearing it turns IsValid
                ' false until a value is given again.
                PropertyHasChanged("ClientCode")
            End If
        End Set
    End Property

    Public Property EnteredBy() As String
        Get
            CanReadProperty(True)
            Return mEnteredBy
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mEnteredBy <> Value Then
                mEnteredBy = Value
                PropertyHasChanged("EnteredBy")
            End If
        End Set
    End Property

    Public Property Subject() As String
        Get
            CanReadProperty(True)
            Return mSubject
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mSubject <> Value Then
                mSubject = Value
                PropertyHasChanged("Subject")
            End If
        End Set
    End Property

    Public Property PlanNo() As String
        Get
            CanReadProperty(True)
            Return mPlanNo
        End Get
        Set(ByVal Value As String)
            CanWriteProperty(True)
            If mPlanNo <> Value Then
                mPlanNo = Value
                PropertyHasChanged("PlanNo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both overrides only return the base value; this object has no child objects whose state
    ''' would need to be added in.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            Return MyBase.IsDirty
        End Get
    End Property

    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            Return MyBase.IsValid
        End Get
    End Property

    ''' <summary>
    ''' Gives CSLA the object's identity; every unsaved entry reports 0 until insert fills in the
    ''' key.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object

        Return mRegisterId

    End Function


    ''' <summary>
    ''' Only these two rules exist; StringRequired fails on an empty or missing string, and the
    ''' other fields are unchecked.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()

        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "ClientCode")
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Type")
    End Sub

#End Region

#Region " Authorization Rules "

    ''' <summary>
    ''' No per-property roles are registered, so the CanReadProperty and CanWriteProperty calls have
    ''' no rules to apply.
    ''' </summary>
    Protected Overrides Sub AddAuthorizationRules()
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' All four Can* helpers return True, so the checks in the factories and in Save pass for every
    ''' caller as the code stands.
    ''' </summary>
    Public Shared Function CanAddObject() As Boolean

        Return True

    End Function

    Public Shared Function CanGetObject() As Boolean

        Return True

    End Function

    Public Shared Function CanEditObject() As Boolean

        Return True
    End Function

    Public Shared Function CanDeleteObject() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' DataPortal.Create runs DataPortal_Create and returns the object flagged as new, so its first
    ''' Save inserts it.
    ''' </summary>
    Public Shared Function NewRegisterEntry() As RegisterEntry

        If Not CanAddObject() Then _
          Throw New System.Security.SecurityException("User not authorized to add")
        Return Csla.DataPortal.Create(Of RegisterEntry)()

    End Function

    Public Shared Function GetRegisterEntry(ByVal id As Integer) As RegisterEntry

        If Not CanGetObject() Then _
          Throw New System.Security.SecurityException("User not authorized to view")
        ' Criteria is private, so these shared methods are the only way to build the key passed to
        ' the data portal.
        Return Csla.DataPortal.Fetch(Of RegisterEntry)(New Criteria(id))

    End Function

    Public Shared Sub DeleteRegisterEntry(ByVal id As Integer)

        If Not CanDeleteObject() Then _
          Throw New System.Security.SecurityException("User not authorized to delete")
        ' Deletes by key without loading the entry first; the data portal routes this to
        ' DataPortal_Delete.
        Csla.DataPortal.Delete(New Criteria(id))

    End Sub

    ''' <summary>
    ''' Save needs delete permission for a deleted entry, add permission for a new one, and edit
    ''' permission in every case, inserts and deletes included. The base Save then chooses insert,
    ''' update or DeleteSelf and returns the object the data portal hands back, so callers must keep
    ''' using the returned reference.
    ''' </summary>
    Public Overrides Function Save() As RegisterEntry

        If Me.IsDeleted AndAlso Not CanDeleteObject() Then _
          Throw New System.Security.SecurityException("User not authorized to remove")
        If Me.IsNew AndAlso Not CanAddObject() Then _
          Throw New System.Security.SecurityException("User not authorized to add")
        If Not CanEditObject() Then _
          Throw New System.Security.SecurityException("User not authorized to update")
        Return MyBase.Save()

    End Function

    ''' <summary>
    ''' Running every rule here means a fresh entry, with ClientCode and Type still empty, starts
    ''' with both rules broken and IsValid False.
    ''' </summary>
    Private Sub DataPortal_Create()

        ' we might want to run our validation code,
        '  so all error/warning text gets populated
        ValidationRules.CheckRules()


    End Sub

    ''' <summary>
    ''' An id below 1 returns without touching the database, so the caller gets an entry with all
    ''' fields at their defaults.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' code to load object from database.

        ' we didn't get valid criteria, get out of here
        If criteria.Id < 1 Then _
          Exit Sub

        ' create connection, command and reader
        ' note the reader is wrapped in a 
        ' SafeDataReader object.  This object
        ' protects against missing database
        ' columns
        Using cn As New System.Data.SqlClient.SqlConnection( _
              System.Configuration.ConfigurationManager. _
              ConnectionStrings("SynofenWeb").ConnectionString)
            cn.Open()
            Using cm As SqlClient.SqlCommand = cn.CreateCommand
                cm.CommandType = CommandType.StoredProcedure
                cm.CommandText = "dbo.spRegisterGet"
                cm.Parameters.AddWithValue("@RegisterId", criteria.Id)
                Using dr As Csla.Data.SafeDataReader = _
                    New Csla.Data.SafeDataReader(cm.ExecuteReader)
                    ' Each row read overwrites the fields, so if the procedure returns several
                    ' rows the last one wins; with no rows the fields keep their defaults.
                    While dr.Read()

                        ' SafeDataReader turns database NULLs into defaults: empty strings, 0, and
                        ' an empty SmartDate.
                        mRegisterId = dr.GetInt32("RegisterId")

                        mType = dr.GetString("Type")

                        mStatus = dr.GetString("Status")

                        mRegDate = dr.GetSmartDate("RegDate")

                        mFrom = dr.GetString("From")

                        mFromName = dr.GetString("FromName")

                        mTo = dr.GetString("To")

                        mToName = dr.GetString("ToName")

                        mDetails = dr.GetString("Details")

                        mJobRef = dr.GetString("JobRef")

                        mFileNo = dr.GetString("FileNo")

                        mClientCode = dr.GetString("ClientCode")

                        mEnteredBy = dr.GetString("EnteredBy")

                        mSubject = dr.GetString("Subject")

                        mPlanNo = dr.GetString("PlanNo")

                    End While
                    ' Close the datareader
                    dr.Close()
                End Using
            End Using
            ' The Using blocks close and release the reader, command and connection even when an
            ' exception is thrown; the explicit Close calls do the same on the normal path.
            cn.Close()
        End Using



    End Sub

    ''' <summary>
    ''' Reached from the base Save when IsNew is set; every field except RegisterId is sent, since
    ''' the database supplies the key.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()


        ' create connection and command
        Using cn As New System.Data.SqlClient.SqlConnection( _
              System.Configuration.ConfigurationManager. _
              ConnectionStrings("SynofenWeb").ConnectionString)
            cn.Open()
            Using cm As SqlClient.SqlCommand = cn.CreateCommand
                cm.CommandType = CommandType.StoredProcedure
                cm.CommandText = "dbo.spRegisterInsert"

                cm.Parameters.AddWithValue("@Type", mType)

                cm.Parameters.AddWithValue("@Status", mStatus)

                ' An empty SmartDate is sent as its DBValue so the column gets no date; otherwise
                ' the actual DateTime is passed.
                If mRegDate.IsEmpty Then
                    cm.Parameters.AddWithValue("@RegDate", mRegDate.DBValue)
                Else
                    cm.Parameters.AddWithValue("@RegDate", mRegDate.Date)
                End If

                cm.Parameters.AddWithValue("@From", mFrom)

                cm.Parameters.AddWithValue("@FromName", mFromName)

                cm.Parameters.AddWithValue("@To", mTo)

                cm.Parameters.AddWithValue("@ToName", mToName)

                cm.Parameters.AddWithValue("@Details", mDetails)

                cm.Parameters.AddWithValue("@JobRef", mJobRef)

                cm.Parameters.AddWithValue("@FileNo", mFileNo)

                cm.Parameters.AddWithValue("@ClientCode", mClientCode)

                cm.Parameters.AddWithValue("@EnteredBy", mEnteredBy)

                cm.Parameters.AddWithValue("@Subject", mSubject)

                cm.Parameters.AddWithValue("@PlanNo", mPlanNo)

                ' ExecuteScalar reads the first column of the first row, which this code takes as
                ' the new key; if no row comes back, CType(Nothing, Integer) yields 0.
                mRegisterId = CType(cm.ExecuteScalar, Integer)

            End Using
            cn.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Sends the same parameters as insert plus RegisterId to pick the row; the affected row count
    ''' is not checked.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()

        ' code to update object in database.

        ' create connection and command
        Using cn As New System.Data.SqlClient.SqlConnection( _
              System.Configuration.ConfigurationManager. _
              ConnectionStrings("SynofenWeb").ConnectionString)
            cn.Open()
            Using cm As SqlClient.SqlCommand = cn.CreateCommand
                cm.CommandType = CommandType.StoredProcedure
                cm.CommandText = "dbo.spRegisterUpdate"
                cm.Parameters.AddWithValue("@RegisterId", mRegisterId)

                cm.Parameters.AddWithValue("@Type", mType)

                cm.Parameters.AddWithValue("@Status", mStatus)

                If mRegDate.IsEmpty Then
                    cm.Parameters.AddWithValue("@RegDate", mRegDate.DBValue)
                Else
                    cm.Parameters.AddWithValue("@RegDate", mRegDate.Date)
                End If

                cm.Parameters.AddWithValue("@From", mFrom)

                cm.Parameters.AddWithValue("@FromName", mFromName)

                cm.Parameters.AddWithValue("@To", mTo)

                cm.Parameters.AddWithValue("@ToName", mToName)

                cm.Parameters.AddWithValue("@Details", mDetails)

                cm.Parameters.AddWithValue("@JobRef", mJobRef)

                cm.Parameters.AddWithValue("@FileNo", mFileNo)

                cm.Parameters.AddWithValue("@ClientCode", mClientCode)

                cm.Parameters.AddWithValue("@EnteredBy", mEnteredBy)

                cm.Parameters.AddWithValue("@Subject", mSubject)

                cm.Parameters.AddWithValue("@PlanNo", mPlanNo)

                cm.ExecuteNonQuery()

            End Using
            cn.Close()
        End Using


    End Sub

    ''' <summary>
    ''' Reached from Save when IsDeleted is set; it reuses the key-based delete with this entry's
    ''' own key.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()

        DataPortal_Delete(New Criteria(mRegisterId))

    End Sub

#End Region

#Region " Data Access Portal "

    ''' <summary>
    ''' Marked Serializable so it can cross the data portal to an application server; it carries
    ''' only the key.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Private mId As Integer
        Public ReadOnly Property Id() As Integer
            Get
                Return mId
            End Get
        End Property

        Public Sub New(ByVal id As Integer)

            mId = id

        End Sub

    End Class

    ''' <summary>
    ''' Shared by DeleteRegisterEntry, through the data portal, and by DataPortal_DeleteSelf; the
    ''' procedure runs once with no check of rows affected.
    ''' </summary>
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        ' code to delete object from database based on criteria.
        ' create connection and command
        Using cn As New System.Data.SqlClient.SqlConnection( _
              System.Configuration.ConfigurationManager. _
              ConnectionStrings("SynofenWeb").ConnectionString)
            cn.Open()
            Using cm As SqlClient.SqlCommand = cn.CreateCommand
                cm.CommandType = CommandType.StoredProcedure
                cm.CommandText = "dbo.spRegisterDelete"
                cm.Parameters.AddWithValue("@RegisterId", criteria.Id)
                cm.ExecuteNonQuery()
            End Using
            cn.Close()
        End Using
    End Sub

#End Region

End Class
End Namespace
