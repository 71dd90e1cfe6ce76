' Builds an ordered list of SQL scripts read from embedded resources, fills in their ${DBPath} and
' ${DB} placeholders, and runs them one by one against SQL Server while reporting progress through
' events and the log. The constructors store connection details and call InitializeScripts, which
' queues scripts in a fixed order: users, tables, views, functions, stored procedures, then data.
' Run opens its own connection from Server, UserId, Password and the database name, and SaveState
' records whether the database already exists. Each script then goes through Lib.ExecuteSql, and
' Run stops at the first failure. Run ends by raising InstallationEnded, or by storing an
' exception readable through the Exception property and then raising InstallationError.
Imports System.Data
Imports System.Text
Imports System.Data.SqlClient

''' <summary>
''' Holds the user-facing failure message that Run builds; Run stores it in _e instead of throwing
''' it.
''' </summary>
Public Class DMSServerDatabaseSetupInstallationException
      Inherits ApplicationException

      Public Sub New(ByVal message As String)
            MyBase.New(message)
      End Sub
End Class

''' <summary>
''' Event data for ProgressChanged; the one-argument constructor ends the message with a line break.
''' </summary>
Public Class ProgressChangedEventArgs
      Inherits EventArgs
      Dim _message As String
      Dim _newLine As Boolean
      Public Sub New(ByVal message As String)
            Me.New(message, True)
      End Sub

      Public Sub New(ByVal message As String, ByVal newLine As Boolean)
            _newLine = newLine
            _message = message
      End Sub

      Public ReadOnly Property Message() As String
            Get
                  ' The line break is added only when newLine is True, so "Executing x..." sent
                  ' with False followed by "ok" sent with True reads as one line, "Executing
                  ' x...ok". IIf returns Object, so ToString turns the result back into a String.
                  Return _message & IIf(_newLine, vbCrLf, "").ToString()
            End Get
      End Property
End Class

Public Class ScriptManager
      Implements IDisposable

#Region " Members "
      Private _e As Exception

      Private _envMode As String = ""
      ''' <summary>
      ''' Returns the innermost exception of _e, or _e itself when it wraps nothing. Run sets _e
      ''' only when a script fails, so read this after InstallationError has been raised.
      ''' </summary>
      Public ReadOnly Property Exception() As Exception
            Get
                  Return _e.GetBaseException
            End Get
      End Property

      ''' <summary>
      ''' One SQL resource whose text is loaded and whose placeholders are replaced when it is
      ''' constructed, not when it runs.
      ''' </summary>
      Private Class Script
            Private _sqlScript As String = ""
            Private _scriptFileName As String = ""
            Private _description As String = ""

            Public Sub New(ByVal scriptFileName As String)
                  Me.New(scriptFileName, New Dictionary(Of String, String))
            End Sub

            Public Sub New(ByVal scriptFileName As String, ByVal patAndReplaces As Dictionary(Of String, String))
                  Me.New(scriptFileName, String.Format("Executing {0}...", scriptFileName), patAndReplaces)
            End Sub

            Public Sub New(ByVal scriptFileName As String, ByVal description As String)
                  Me.New(scriptFileName, description, New Dictionary(Of String, String))
            End Sub

            Public Sub New(ByVal scriptFileName As String, ByVal description As String, ByVal patternsAndReplacements As Dictionary(Of String, String))
                  _description = description
                  ' Resources are looked up under the namespace of this class, e.g. "tblJobs.sql"
                  ' becomes "DrariMex.tblJobs.sql".
                  _scriptFileName = Me.GetType.Namespace & "." & scriptFileName
                  ' If the resource cannot be read, the error is only logged and the text stays
                  ' "". ExecuteSql skips empty batches, so such a script runs nothing and Run
                  ' reports it as ok.
                  Try
                        _sqlScript = [Lib].GetMyResourceString(_scriptFileName)
                  Catch e As Exception
                        Logger.WriteLine("Error retrieving the resource file: " & _scriptFileName)
                  End Try

                  ' Replacements are plain text substitutions applied in dictionary order. For
                  ' example, with _databaseName "LatiDataSQTest" every "${DB}" becomes
                  ' "LatiDataSQTest". "${DBPath}" is not touched by the "${DB}" key, because that
                  ' key includes the closing brace.
                  For Each pat As KeyValuePair(Of String, String) In patternsAndReplacements
                        _sqlScript = _sqlScript.Replace(pat.Key, pat.Value)
                  Next
            End Sub

            Public Property SqlScript() As String
                  Get
                        Return _sqlScript
                  End Get
                  Set(ByVal Value As String)
                        _sqlScript = Value
                  End Set
            End Property

            Public ReadOnly Property ScriptFileName() As String
                  Get
                        Return _scriptFileName
                  End Get
            End Property

            Public ReadOnly Property Description() As String
                  Get
                        Return _description
                  End Get
            End Property

      End Class

      ''' <summary>
      ''' Lets scripts be queued by name, optionally with a description. Each Add builds a Script,
      ''' which reads its resource at once, so filling the list reads every resource up front.
      ''' </summary>
      Private Class ScriptList
            Inherits List(Of Script)

            Public Overloads Sub Add(ByVal scriptFileName As String)
                  Me.Add(scriptFileName, New Dictionary(Of String, String))
            End Sub

            Public Overloads Sub Add(ByVal scriptFileName As String, ByVal patAndReplaces As Dictionary(Of String, String))
                  Me.Add(scriptFileName, String.Format("Executing {0}...", scriptFileName), patAndReplaces)
            End Sub

            Public Overloads Sub Add(ByVal scriptFileName As String, ByVal description As String, ByVal patAndReplaces As Dictionary(Of String, String))
                  MyBase.Add(New Script(scriptFileName, description, patAndReplaces))
            End Sub

            Public Overloads Sub Add(ByVal scriptFileName As String, ByVal description As String)
                  Me.Add(scriptFileName, description, New Dictionary(Of String, String))
            End Sub
      End Class

      ''' <summary>
      ''' Run executes the scripts in the order they were added here.
      ''' </summary>
      Private _scripts As New ScriptList

      Private _cn As SqlConnection
      Private cn As SqlConnection
      Public Property UserId() As String
            Get
                  Return mUserId
            End Get
            Set(ByVal Value As String)
                  mUserId = Value
            End Set
      End Property
      Private mUserId As String

      Public Property Password() As String
            Get
                  Return mPassword
            End Get
            Set(ByVal Value As String)
                  mPassword = Value
            End Set
      End Property
      Private mPassword As String

      Public Property Server() As String
            Get
                  Return mServer
            End Get
            Set(ByVal Value As String)
                  mServer = Value
            End Set
      End Property
      Private mServer As String
      Private _databaseSavePath As String
      Private _databaseName As String
      Private _targetDir As String

      Private _databaseServerPath As String

      Private _existingDBFileName As String = ""
      Private _existingDBCrDate As DateTime
      Private _doRestore As Boolean = False

      Private _mdfBakFullName As String = ""

#End Region

#Region " Constructors "
      ''' <summary>
      ''' Uses "LatiDataSQTest" as the database name when none is given.
      ''' </summary>
      Public Sub New(ByVal cn As SqlConnection, ByVal databaseSavePath As String)
            Me.New(cn, databaseSavePath, "LatiDataSQTest")
      End Sub

      Public Sub New(ByVal cn As SqlConnection, ByVal databaseSavePath As String, ByVal databaseName As String)
            Me.New(cn, databaseSavePath, databaseName, "")
      End Sub

      Public Sub New(ByVal cn As SqlConnection, ByVal databaseSavePath As String, ByVal databaseName As String, ByVal targetDir As String)
            _cn = cn
            ' Trailing backslashes are removed, so "D:\Data\" becomes "D:\Data", which is the
            ' value ${DBPath} receives.
            _databaseSavePath = databaseSavePath.TrimEnd("\"c)
            _databaseName = databaseName
            _targetDir = targetDir

            InitializeScripts()
      End Sub

      Public Sub New(ByVal cn As SqlConnection, ByVal databaseSavePath As String, ByVal databaseName As String, ByVal targetDir As String, ByVal envMode As String)
            Me.New(cn, databaseSavePath, databaseName, targetDir)
            _envMode = envMode
            InitializeScripts()
      End Sub

      ''' <summary>
      ''' Sets the server and credentials that Run uses to build its connection string.
      ''' _databaseSavePath stays Nothing here, and String.Replace with a Nothing replacement
      ''' removes "${DBPath}" from scripts instead of inserting a path.
      ''' </summary>
      Public Sub New(ByVal Server As String, ByVal databaseName As String, ByVal UserId As String, ByVal Password As String)
            mServer = Server
            _databaseName = databaseName
            mUserId = UserId
            mPassword = Password
            InitializeScripts()
      End Sub
#End Region

#Region " Methods "
      ''' <summary>
      ''' The Initialize calls fix the execution order of the whole install. Only scripts created
      ''' with the patternAndReplacement dictionary get placeholder substitution.
      ''' </summary>
      Private Sub InitializeScripts()
            Dim patternAndReplacement As New Dictionary(Of String, String)
            ' A second call (the constructor with an environment mode) fills the list afresh.
            _scripts.Clear()
            patternAndReplacement.Add("${DBPath}", _databaseSavePath)
            patternAndReplacement.Add("${DB}", _databaseName)
            InitializeUserScripts(patternAndReplacement)
            InitializeTableScripts(patternAndReplacement)
            InitializeViewScripts(patternAndReplacement)
            InitializeUDFScripts(patternAndReplacement)
            InitializeStoredProcScripts(patternAndReplacement)
            InitializeDataScripts(patternAndReplacement)
      End Sub

      ''' <summary>
      ''' Queues Database.sql with placeholder substitution; InitializeScripts does not call this
      ''' method.
      ''' </summary>
      Private Sub InitializeDBScripts(ByVal patternAndReplacements As Dictionary(Of String, String))
            _scripts.Add(New Script("Database.sql", "Creating database...", patternAndReplacements))
      End Sub

      ''' <summary>
      ''' These are added by name only, so they receive an empty dictionary and run exactly as
      ''' stored, unlike Users.sql and spInit.sql.
      ''' </summary>
      Private Sub InitializeTableScripts(ByVal patternAndReplacements As Dictionary(Of String, String))
            With Me._scripts
                  .Add("tblJobs.sql")
                  .Add("tblJobsNotes.sql")
            End With
      End Sub

      Private Sub InitializeUserScripts(ByVal patternAndReplacements As Dictionary(Of String, String))
            _scripts.Add(New Script("Users.sql", "Creating users...", patternAndReplacements))
      End Sub

      Private Sub InitializeStoredProcScripts(ByVal patternAndReplacements As Dictionary(Of String, String))
            With Me._scripts
                  ' spInit.sql runs first among the procedures and is the only one here that
                  ' receives the placeholder values. New Script(name) and Add(name) both give the
                  ' default description "Executing name...".
                  .Add(New Script("spInit.sql", "Initializing stored proc creation...", patternAndReplacements))
                  .Add(New Script("spRemove.sql"))
                  .Add("spLkUpCBCode.sql")
                  .Add("spLkUpClientRelation.sql")
                  .Add("spLkUpClientType.sql")
                  .Add("spLkUpDiaryStatus.sql")
                  .Add("spLkUpEmployee.sql")
                  .Add("spLkUpJobList.sql")
                  .Add("spLkUpPayType.sql")
                  .Add("spLkUpRecipient.sql")
                  .Add("spLkUpRegisterType.sql")
                  .Add("spLkUpRegJobList.sql")
                  .Add("spLkUpTaskCode.sql")
                  .Add("spLkUpTaskType.sql")
                  .Add(New Script("spAppControlsGetInfo.sql"))
                  .Add("spCustomFieldAttributesGet.sql")
                  .Add("spBillRateChargeGet.sql")
                  .Add("spBillRateCostGet.sql")
                  .Add("spClientContactsJobs.sql")
                  .Add("spClientGet.sql")
                  .Add("spClientGetInvoiceList.sql")
                  .Add("spClientGetList.sql")
                  .Add("spContactGet.sql")
                  .Add("spContactGetList.sql")
                  .Add("spEmpSalaryCostGet.sql")
                  .Add("spEmployeeGetBillingRateWorkType.sql")
                  .Add("spEmployeeGetWorkType.sql")
                  .Add("spEmployeeGet.sql")
                  .Add("spEquipmentGetList.sql")
                  .Add("spGetRateByEmpClass.sql")
                  .Add("spGetRateBySchedule.sql")
                  .Add("spGetRateByTaskType.sql")
                  .Add("spGetRateByWorkType.sql")
                  .Add("spJobGet.sql")
                  .Add("spJobGetList.sql")
                  .Add("spJobGetRegisterList.sql")
                  .Add("spJobGetTimesheet.sql")
                  .Add("spRegisterDelete.sql")
                  .Add("spRegisterGet.sql")
                  .Add("spRegisterGetList.sql")
                  .Add("spRegisterInsert.sql")
                  .Add("spRegisterUpdate.sql")
                  .Add("spTaskGetInfo.sql")
                  .Add("spTaskGetInfoByNo.sql")
                  .Add("spTaskGetInfoByParentSeqNo.sql")
                  .Add("spTaskGetInfoBySeqNo.sql")
                  .Add("spTaskGetTsTotalHrs.sql")
                  .Add("spTaskUpdateActQty.sql")
                  .Add("spTaskUpdateSummaryTotals.sql")
                  .Add("spTimesheetInsert.sql")
                  .Add("spTimesheetDelete.sql")
                  .Add("spTimesheetGet.sql")
                  .Add("spTimesheetGetList.sql")
                  .Add("spTimesheetGetTaskStatus.sql")
                  .Add("spTimesheetJobAssigned.sql")
                  .Add("spTimesheetJobStatusGet.sql")
                  .Add("spTimesheetQtyTotalGet.sql")
                  .Add("spTimesheetUpdate.sql")
                  .Add("spTimesheetWorkTypeAssigned.sql")
                  .Add("spWorkTypeListAssignedAll.sql")
                  .Add("spWorkTypeListGetAll.sql")
                  .Add("spWorkTypeListGetAllByEmp.sql")
                  .Add("spWorkTypeListGetByEmpCBCode.sql")
                  .Add("spWorkTypeLumpSumGet.sql")
            End With
      End Sub

      Private Sub InitializeUDFScripts(ByVal patternAndReplacements As Dictionary(Of String, String))
            With Me._scripts
                  .Add("udfTaskHasChildren.sql")
                  .Add("udfTaskCodeExist.sql")
                  .Add("udfEmpTaskCodeExist.sql")
            End With
      End Sub

      ''' <summary>
      ''' tlkpWorkTypes.sql and vwPermissions.sql get their own progress text; the other entries get
      ''' "Executing name...".
      ''' </summary>
      Private Sub InitializeViewScripts(ByVal patternAndReplacements As Dictionary(Of String, String))
            With Me._scripts
                  .Add("zstblSetup.sql")
                  .Add("vlkCBCode.sql")
                  .Add("vlkBillingRate.sql")
                  .Add("vlkDiaryStatus.sql")
                  .Add("vlkRegisterType.sql")
                  .Add("vlkWorkType.sql")
                  .Add("vwClient.sql")
                  .Add("vwClientRelationship.sql")
                  .Add("vwClientType.sql")
                  .Add("vwContact.sql")
                  .Add("vwDiaryStatus.sql")
                  .Add("vwEmployee.sql")
                  .Add("vwInvoice.sql")
                  .Add("vwInvoiceReceipt.sql")
                  .Add("vwJob.sql")
                  .Add("vwRegister.sql")
                  .Add("vwSetup.sql")
                  .Add("vwTimesheet.sql")
                  .Add("tlkpWorkTypes.sql", "Granting tlkpWorkTypes table...")
                  .Add("vwPermissions.sql", "Granting permissions to views...")
            End With
      End Sub

      Private Sub InitializeDataScripts(ByVal patternAndReplacements As Dictionary(Of String, String))
            ' The explicit description matches the one the shorter Add overload would produce.
            Me._scripts.Add("99fillMissingTStaskNo_fillMissing.sql", "Executing 99fillMissingTStaskNo_fillMissing.sql...")
      End Sub
      ''' <summary>
      ''' InstallationStarted is raised before the connection is opened, so handlers see it even if
      ''' the connection fails. An exception from Open or SaveState leaves Run without raising
      ''' InstallationError or InstallationEnded.
      ''' </summary>
      Public Sub Run()
            RaiseEvent InstallationStarted()

            Dim sb As New SqlConnectionStringBuilder
            With sb
                  .DataSource = Server
                  .UserID = UserId
                  .Password = Password
                  .InitialCatalog = _databaseName
            End With
            _cn = New SqlConnection(sb.ToString)
            ' A newly created SqlConnection starts Closed, so this opens it before SaveState and
            ' the scripts use it.
            If _cn.State <> ConnectionState.Open Then _cn.Open()

            ' The database is checked before any script runs, so _doRestore describes the server
            ' as it was before installation; the error message below depends on it.
            SaveState()

            Dim errorFound As Boolean = False

            ' Scripts run without a transaction (False). Batches already run by a failing script,
            ' and all earlier scripts, stay applied. Exit For stops at the first failure, so later
            ' scripts never run.
            For Each scriptItem As Script In _scripts
                  Try
                        ' The description is sent without a line break, and "ok" or "failed"
                        ' finishes the line. The log follows the same pattern with Write and then
                        ' WriteLine.
                        OnProgressChanged(scriptItem.Description, False)
                        Logger.Write(scriptItem.Description)
                        [Lib].ExecuteSql(_cn, scriptItem.SqlScript, False)
                        Logger.WriteLine("ok")
                        OnProgressChanged("ok")
                  Catch e As Exception
                        errorFound = True
                        Logger.WriteLine("failed")
                        OnProgressChanged("failed")
                        ' GetBaseException logs the innermost cause; a wrapped SqlException would
                        ' otherwise hide its server message.
                        Logger.WriteLine("Source: " & e.GetBaseException.Source)
                        Logger.WriteLine("Message: " & e.GetBaseException.Message)
                        Logger.WriteLine("StackTrace:")
                        Logger.WriteLine(e.GetBaseException.StackTrace)
                        Logger.WriteLine("")
                        Exit For
                  End Try
            Next

            If errorFound Then
                  Dim msg As String = "An error occured during database installation."
                  msg &= vbCrLf
                  msg &= vbCrLf
                  ' The backup note appears only when SaveState found an existing database.
                  If _doRestore Then
                        msg &= "The installer detected that you have an existing LatiSQ database, it was backed up for you to restore it." & vbCrLf
                        msg &= "LatiSQ backup path: " & Me._mdfBakFullName & vbCrLf
                        msg &= vbCrLf
                  End If
                  msg &= "Technical details: " & Logger.LogFileFullName
                  ' _e is assigned before InstallationError is raised, so handlers can read the
                  ' Exception property.
                  _e = New DMSServerDatabaseSetupInstallationException(msg)
                  RaiseEvent InstallationError()
            Else
                  RaiseEvent InstallationEnded()
            End If
      End Sub

      ''' <summary>
      ''' Looks the database up by name in master..sysdatabases. Any row means it exists, and its
      ''' file name and creation date are kept. If() sends "" when the name is Nothing, so the
      ''' parameter always has a value.
      ''' </summary>
      Private Sub SaveState()
            Logger.WriteLine("Saving server state")
            Using cm As SqlCommand = _cn.CreateCommand
                  cm.CommandText = "SELECT filename,crdate FROM master..sysdatabases " & _
                                         "WHERE name=@name"
                  cm.Parameters.AddWithValue("@name", If(_databaseName, ""))
                  ' The reader is closed explicitly before the command is disposed, because an
                  ' open reader blocks further commands on the same connection.
                  Dim rd As SqlDataReader = cm.ExecuteReader()
                  If rd.Read() Then
                        Logger.WriteLine("RESTORE=true")
                        OnProgressChanged("Database is found, backing up...", False)
                        _existingDBFileName = rd.GetString(0)
                        _existingDBCrDate = rd.GetDateTime(1)
                        _doRestore = True
                  Else
                        Logger.WriteLine("RESTORE=false")
                        _doRestore = False
                  End If
                  rd.Close()
            End Using
      End Sub

      ''' <summary>
      ''' When SaveState found a database, the database named DM is restored from the file in
      ''' _mdfBakFullName; otherwise the database named DM is dropped. The name is fixed in the SQL
      ''' and does not come from _databaseName.
      ''' </summary>
      Private Sub RestoreState()
            Logger.WriteLine("Restoring state...")

            Using cm As SqlCommand = _cn.CreateCommand
                  If _doRestore Then
                        cm.CommandText = "RESTORE DATABASE [DM] FROM DISK=@disk"
                        ' The disk path is passed as a parameter, so a path containing quotes
                        ' cannot break the statement.
                        cm.Parameters.AddWithValue("@disk", If(_mdfBakFullName, ""))
                  Else
                        cm.CommandText = "DROP DATABASE [DM]"
                  End If
                  Logger.WriteLine("[EXEC] " & cm.CommandText)
                  cm.ExecuteNonQuery()
            End Using
      End Sub
#End Region

#Region "IDisposable Support"
      ''' <summary>
      ''' Set after the first Dispose so that later calls release nothing further.
      ''' </summary>
      Private disposedValue As Boolean = False        ' To detect redundant calls

      ' IDisposable
      Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' Only the connection is released, and disposing it also closes it if it is open.
            If Not Me.disposedValue Then
                  If disposing Then
                        If (_cn IsNot Nothing) Then
                              _cn.Dispose()
                        End If
                  End If
                  If (_cn IsNot Nothing) Then
                        _cn.Dispose()
                  End If
            End If
            Me.disposedValue = True
      End Sub

#Region " IDisposable Support "
      ' Do not change or add Overridable to these methods.
      ' Put cleanup code in Dispose(ByVal disposing As Boolean).
      Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            ' The object needs no finalizer work once it has been disposed explicitly.
            GC.SuppressFinalize(Me)
      End Sub
#End Region

#End Region

#Region " Events "
      ''' <summary>
      ''' Handlers are called synchronously on the thread running Run, so a slow handler delays the
      ''' next script.
      ''' </summary>
      Public Delegate Sub ProgressChangedHandler(ByVal e As ProgressChangedEventArgs)
      Public Delegate Sub InstallationEndedHandler()
      Public Delegate Sub InstallationErrorHandler()
      Public Delegate Sub InstallationStartedHandler()

      Public Event ProgressChanged As ProgressChangedHandler
      ''' <summary>
      ''' Each overload leads to a single RaiseEvent; with no handlers attached, raising the event
      ''' does nothing.
      ''' </summary>
      Protected Sub OnProgressChanged(ByVal message As String)
            OnProgressChanged(message, True)
      End Sub
      ''' <summary>
      ''' The newline flag passes through unchanged into ProgressChangedEventArgs, which decides
      ''' whether Message ends with CRLF.
      ''' </summary>
      Protected Sub OnProgressChanged(ByVal message As String, ByVal newline As Boolean)
            OnProgressChanged(New ProgressChangedEventArgs(message, newline))
      End Sub
      Protected Sub OnProgressChanged(ByVal e As ProgressChangedEventArgs)
            RaiseEvent ProgressChanged(e)
      End Sub
      Public Event InstallationEnded As InstallationEndedHandler
      Public Event InstallationError As InstallationErrorHandler
      Public Event InstallationStarted As InstallationStartedHandler

#End Region

End Class
