Imports System.Configuration
Imports System.Data.SqlClient
Imports Calbefen.Library.ExchangeServices

''' <summary>
''' What a pull knows of the reminders: the Exchange reminder ids met so far, the members of each
''' notify group and the register entries that ask to notify someone. Each pull clears and reads
''' them again. A failure is not thrown: its text is queued in ErrorList for the progress list.
''' </summary>
Public NotInheritable Class ReminderManager
    Private Shared mInstance As ReminderManager

    Private mExchIds As New Dictionary(Of String, MyItemIdType)
    ''' <summary>Keyed by group code; the members' employee codes.</summary>
    Private mNotifyGroups As New Dictionary(Of String, List(Of String))
    ''' <summary>Keyed by the employee or group to notify; the register entries (Counter).</summary>
    Private mLatiReminders As New Dictionary(Of String, List(Of Integer))
    Private mErrorList As New Queue(Of String)

    Public Shared Function GetInstance() As ReminderManager
        If mInstance Is Nothing Then mInstance = New ReminderManager
        Return mInstance
    End Function

    Public ReadOnly Property ErrorList() As Queue(Of String)
        Get
            Return mErrorList
        End Get
    End Property

    Public Sub ClearExchIds()
        SyncLock mExchIds
            mExchIds.Clear()
        End SyncLock
    End Sub

    Public Sub ClearNotifyGroups()
        SyncLock mNotifyGroups
            mNotifyGroups.Clear()
        End SyncLock
    End Sub

    Public Sub GetNotifyGroupMembers()
        Try
            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
                cn.Open()
                Using cmd As SqlCommand = cn.CreateCommand
                    cmd.CommandText = "SELECT GroupCode, EmpCode FROM dbo.tblEmployeesGroups ORDER BY GroupCode, EmpCode"
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        SyncLock mNotifyGroups
                            While dr.Read
                                If Not mNotifyGroups.ContainsKey(dr.GetString(0)) Then mNotifyGroups.Add(dr.GetString(0), New List(Of String))
                                mNotifyGroups(dr.GetString(0)).Add(dr.GetString(1))
                            End While
                        End SyncLock
                    End Using
                End Using
            End Using
        Catch ex As Exception
            mErrorList.Enqueue("Problem reading notify groups, " & ex.Message)
        End Try
    End Sub

    Public Sub GetLatiReminders()
        Try
            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("Calbefen").ConnectionString)
                cn.Open()
                Using cmd As SqlCommand = cn.CreateCommand
                    cmd.CommandText = "SELECT EmpNotify, Counter FROM dbo.tblRegister WHERE EmpNotify IS NOT NULL ORDER BY EmpNotify, Counter"
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        SyncLock mLatiReminders
                            mLatiReminders.Clear()
                            While dr.Read
                                If Not mLatiReminders.ContainsKey(dr.GetString(0)) Then mLatiReminders.Add(dr.GetString(0), New List(Of Integer))
                                mLatiReminders(dr.GetString(0)).Add(dr.GetInt32(1))
                            End While
                        End SyncLock
                    End Using
                End Using
            End Using
        Catch ex As Exception
            mErrorList.Enqueue("Problem reading register reminders, " & ex.Message)
        End Try
    End Sub

End Class
