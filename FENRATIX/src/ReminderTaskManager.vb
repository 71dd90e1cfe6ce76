Imports System.Threading
Imports Calbefen.Library.ExchangeServices
Imports Calbefen.Library.ExchangeServices.Exchange2007WebServices

''' <summary>
''' Runs the work items one after another on its own background thread, in the order they are
''' given, and writes its progress lines into ProgressText. GetExchReminder mirrors a mailbox into
''' the cache through MailManager: the cached ids and the mailbox's ids are read, cached items no
''' longer in the mailbox (or changed since) are removed, and each new or changed item is queued
''' as an AddUpdateToCache item, which reads it from Exchange and stores it.
''' </summary>
Public NotInheritable Class ReminderTaskManager
    Private Shared mInstance As ReminderTaskManager

    Private mQueue As New Queue(Of WorkItem)
    Private mWorker As Thread = Nothing

    Private mProgressText As ListBox
    Private mPullTimer As System.Windows.Forms.Timer
    Private mMainForm As Form
    Private mTimerButton As ToolStripButton

    Public Shared Function GetInstance() As ReminderTaskManager
        If mInstance Is Nothing Then mInstance = New ReminderTaskManager
        Return mInstance
    End Function

#Region " Properties "

    Public Property ProgressText() As ListBox
        Get
            Return mProgressText
        End Get
        Set(ByVal value As ListBox)
            mProgressText = value
        End Set
    End Property

    ''' <summary>
    ''' Stopped while mailboxes are worked on, started again when the work is done and the timer
    ''' button is on.
    ''' </summary>
    Public Property PullTimer() As System.Windows.Forms.Timer
        Get
            Return mPullTimer
        End Get
        Set(ByVal value As System.Windows.Forms.Timer)
            mPullTimer = value
        End Set
    End Property

    Public Property MainForm() As Form
        Get
            Return mMainForm
        End Get
        Set(ByVal value As Form)
            mMainForm = value
        End Set
    End Property

    ''' <summary>
    ''' Enabled when the startup work item is done. Its Tag is True while the timer is on.
    ''' </summary>
    Public Property TimerButton() As ToolStripButton
        Get
            Return mTimerButton
        End Get
        Set(ByVal value As ToolStripButton)
            mTimerButton = value
        End Set
    End Property

    Public ReadOnly Property StartupWorkItem() As WorkItem
        Get
            Dim wi As New WorkItem
            wi.WorkType = WorkItemTypes.Startup
            Return wi
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Queues the work item and returns at once; the worker thread is started when none runs.
    ''' </summary>
    Public Sub RunWorker(ByVal wi As WorkItem)
        SyncLock mQueue
            mQueue.Enqueue(wi)
            If mWorker Is Nothing Then
                mWorker = New Thread(AddressOf DoWork)
                mWorker.IsBackground = True
                mWorker.Start()
            End If
        End SyncLock
    End Sub

    Private Sub DoWork()
        Dim wi As WorkItem

        Do
            SyncLock mQueue
                If mQueue.Count = 0 Then
                    mWorker = Nothing
                    Exit Do
                End If
                wi = mQueue.Dequeue()
            End SyncLock

            Try
                Select Case wi.WorkType
                    Case WorkItemTypes.Startup
                        DoStartup()
                    Case WorkItemTypes.GetExchReminder
                        OnMainForm(AddressOf StopPullTimer)
                        GetExchReminder(wi)
                    Case WorkItemTypes.AddUpdateToCache
                        AddUpdateToCache(wi)
                End Select
            Catch ex As Exception
                Logger.Write(Logger.LogType.Error, String.Format("{0} {1}: {2}", wi.WorkType, wi.EmpCode, ex.Message))
                SetProgressText(String.Format("{0}: problem in {1}, {2}", wi.EmpCode, wi.WorkType, ex.Message))
            Finally
                If wi.WorkType = WorkItemTypes.Startup Then OnMainForm(AddressOf EnableTimerButton)
            End Try
        Loop

        OnMainForm(AddressOf RestartPullTimer)
    End Sub

    Private Sub DoStartup()
        Dim mbm As MailboxManager = MailboxManager.GetInstance()

        SetProgressText("Reading employees' mailboxes...")
        mbm.RefreshContainer()
        mbm.Initialize()
        mbm.DoCount()
        SetProgressText(String.Format("Total mailboxes read = {0}, valid = {1}, invalid = {2}", mbm.TotalCount, mbm.ValidCount, mbm.InvalidCount))
    End Sub

    ''' <summary>
    ''' The mailbox's notification folders that were found, or its inbox when none was.
    ''' </summary>
    Private Sub GetExchReminder(ByVal wi As WorkItem)
        Dim mm As MailManager = MailManager.GetInstance()
        Dim folders As New List(Of FolderIdType)
        Dim fids As FolderIdType() = wi.Mailbox.ToFolderIdType(EWS.SearchFolderType.NotificationFolder)

        If fids IsNot Nothing Then
            For Each f As FolderIdType In fids
                If f IsNot Nothing AndAlso Not String.IsNullOrEmpty(f.Id) Then folders.Add(f)
            Next
        End If

        SetProgressText(String.Format("{0}: reading {1}", wi.EmpCode, wi.Mailbox.Smtp))
        mm.GetCacheMailtItemIds(wi.EmpCode)
        If folders.Count > 0 Then
            mm.GetExchangeMailIds(wi.EmpCode, wi.Mailbox, folders.ToArray())
        Else
            mm.GetExchangeMailIds(wi.EmpCode, wi.Mailbox)
        End If
        ' Orphans first: ResolveItemChanges empties the Exchange list.
        mm.RemoveOrphanCache(wi.EmpCode)
        mm.ResolveItemChanges(wi.EmpCode)
        SetProgressText(String.Format("{0}: {1} new or changed item(s)", wi.EmpCode, mm.UnprocessCount))

        Dim w As WorkItem = mm.ToWorkItem()
        Do While w IsNot Nothing
            w.Mailbox = wi.Mailbox
            RunWorker(w)
            w = mm.ToWorkItem()
        Loop
    End Sub

    Private Sub AddUpdateToCache(ByVal wi As WorkItem)
        Dim mm As MailManager = MailManager.GetInstance()
        Dim m As MessageType = mm.GetExchangeItem(wi.Mailbox, wi.ExchangeItemId)

        mm.AddItemDb(wi.EmpCode, m)
        SetProgressText(String.Format("{0}: stored ""{1}""", wi.EmpCode, m.Subject))
    End Sub

#Region " Main form "

    Private Delegate Sub SetProgressTextCallBack(ByVal [text] As String)

    Private Sub SetProgressText(ByVal [text] As String)
        If mProgressText Is Nothing Then
            System.Console.Out.WriteLine([text])
        ElseIf mProgressText.InvokeRequired Then
            mProgressText.Invoke(New SetProgressTextCallBack(AddressOf SetProgressText), New Object() {[text]})
        Else
            System.Console.Out.WriteLine([text])
            mProgressText.Items.Add([text])
            mProgressText.ClearSelected()
            mProgressText.SelectedIndex = mProgressText.Items.Count - 1
        End If
    End Sub

    Private Sub OnMainForm(ByVal d As MethodInvoker)
        If mMainForm Is Nothing OrElse mMainForm.IsDisposed Then Exit Sub

        If mMainForm.InvokeRequired Then
            mMainForm.Invoke(d)
        Else
            d()
        End If
    End Sub

    Private Sub EnableTimerButton()
        If mTimerButton IsNot Nothing Then mTimerButton.Enabled = True
    End Sub

    Private Sub StopPullTimer()
        If mPullTimer IsNot Nothing Then mPullTimer.Stop()
    End Sub

    Private Sub RestartPullTimer()
        If mPullTimer IsNot Nothing AndAlso mTimerButton IsNot Nothing AndAlso CBool(mTimerButton.Tag) Then mPullTimer.Start()
    End Sub

#End Region

End Class
