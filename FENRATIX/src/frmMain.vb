Imports System.Threading
Imports Calbefen.Library.ExchangeServices

Public Class frmMain

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Handlers are attached before Load runs, so failures during command-line processing are
    ''' caught too.
    ''' </summary>
    Sub New()
        MyBase.New()
        InitializeComponent()
        'Attach default unhandled exception and thread event handler
        'to log unhandled exception.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf App_HandledException
        AddHandler Application.ThreadException, AddressOf App_ThreadException
    End Sub

#End Region
    Private mMainworker As ReminderTaskManager = Nothing
    Private mSwitch As New Dictionary(Of String, SwitchInfo)

    ''' <summary>
    ''' Also called again after a re-read. It leaves the timer stopped and the form Tag False, so
    ''' pulling must be started again by hand.
    ''' </summary>
    Private Sub Init()
        'Create or retrive main worker instance.
        mMainworker = ReminderTaskManager.GetInstance()
        'Disable start timer button until we notified the process is completed.
        tsiStartTimer.Enabled = False
        'Put reference to progress control in main worker.
        mMainworker.ProgressText = lstProgress
        'Put reference to pull timer control in main worker.
        'This is so we can disable the timer when it's running.
        mMainworker.PullTimer = PullTimer
        'Put reference to Main form in main worker.
        'This is so we can reenable the timer when users job are processed.
        mMainworker.MainForm = Me
        'Put reference to the toggle button in mainworker.
        mMainworker.TimerButton = tsiStartTimer
        'Start with the timer off so user can reread settings.
        PullTimer.Stop()
        'Mark that no pulling has been started yet.
        Me.Tag = False
        'Hide tsi buttons for future use.
        tsiGetData.Visible = False
        tsiRuntime.Visible = False
        'Start task and read data in db.
        mMainworker.RunWorker(mMainworker.StartupWorkItem)
        'Set the timer button text
        tsiStartTimer.Text = String.Format("Start Timer", ExchangeConfig.Instance.SubscriberIdleTime)
        tsiStartTimer.Tag = False
    End Sub

    Private Sub ProcessCommandLine()
        'Check if there is a commandline arg
        Dim NewArgs() As String = Environment.GetCommandLineArgs()
        Dim bNewArgs() As String
        Dim commLine As String
        Dim isError As Boolean = False

        If Not NewArgs Is Nothing Then
            ' Element 0 is the program path, so switches exist only when Length > 1. Without them
            ' the form opens normally.
            If NewArgs.Length > 1 Then

                ' Add throws on a duplicate key, so this may run only once per form instance.
                With mSwitch
                    .Add("/sqlserver", New SwitchInfo("/sqlserver", False, ""))
                    .Add("/sqldb", New SwitchInfo("/sqldb", False, ""))
                    .Add("/ewsurl", New SwitchInfo("/ewsurl", False, ""))
                    .Add("/ewsuser", New SwitchInfo("/ewsuser", False, ""))
                    .Add("/ewspwd", New SwitchInfo("/ewspwd", False, ""))
                End With

                For Each commLine In NewArgs
                    ' Only the text before the first "=" is the switch and only the part after it
                    ' is the value. For example "/ewspwd=a=b" gives the value "a=b". Switch names
                    ' are matched case-insensitively and a repeated switch keeps the last value.
                    bNewArgs = commLine.Split(New Char() {"="c}, 2)

                    If Not bNewArgs Is Nothing Then
                        If bNewArgs.Length > 0 Then
                            If mSwitch.ContainsKey(bNewArgs(0).ToLower) Then
                                mSwitch(bNewArgs(0).ToLower).IsExist = True
                                If bNewArgs.Length > 1 Then
                                    mSwitch(bNewArgs(0).ToLower).SwitchValue = bNewArgs(1)
                                End If
                            End If
                        End If
                    End If

                Next

                Console.Out.WriteLine("Checking parameters...")

                ' All five switches are required and must have non-empty values. Checking stops at
                ' the first failure.
                For Each kv As KeyValuePair(Of String, SwitchInfo) In mSwitch
                    'Check if all required parameters exist
                    If Not kv.Value.IsExist Then
                        Console.Out.WriteLine("ERROR: {0} switch is missing.", kv.Key)
                        isError = True
                        Exit For
                    Else
                        'Check if all required parameters have values
                        If kv.Value.SwitchValue = "" Then
                            Console.Out.WriteLine("ERROR: {0} switch doesn't not contain a value.", kv.Key)
                            isError = True
                            Exit For
                        End If
                    End If

                Next

                ' Each later step runs only if every earlier one succeeded. Database settings are
                ' saved before connectivity is tested, and EWS settings are saved only after EWS
                ' connects.
                If Not isError Then
                    'Save database credentials to app.config
                    Console.Out.WriteLine("Saving database credentials to app config...")

                    Try
                        ExchangeConfig.Instance.UpdateAppConfig(mSwitch("/sqlserver").SwitchValue, _
                                                                mSwitch("/sqldb").SwitchValue)
                    Catch ex As Exception
                        Console.Out.WriteLine("ERROR: Problem in saving application config.")
                        isError = True
                    End Try

                End If

                If Not isError Then
                    'Check db connectivity
                    Console.Out.WriteLine("Checking database connectivity...")
                    isError = Not AppCheck.CanConnectLatiSQ()
                End If

                If Not isError Then
                    'Save ewsurl to db
                    Console.Out.WriteLine("Checking Ews Url...")
                    With ExchangeConfig.Instance
                        .EwsUrl = mSwitch("/ewsurl").SwitchValue
                        .Username = mSwitch("/ewsuser").SwitchValue
                        .Password = mSwitch("/ewspwd").SwitchValue
                        .SubscriberIdleTime = 1
                    End With

                    isError = Not AppCheck.CanConnectEws(ExchangeConfig.Instance)
                End If

                If Not isError Then
                    Console.Out.WriteLine("Saving Ews settings...")
                    Try
                        ExchangeConfig.Instance.Update()
                    Catch ex As Exception
                        isError = True
                    End Try
                End If

                ' Command-line mode never shows the main form. Success exits with 0, and on
                ' failure the config dialog decides: Cancel exits with 1, anything else with 0.
                If Not isError Then
                    'Success close program
                    Environment.Exit(0)
                Else
                    Dim fConfig As New frmConfig
                    Dim res As DialogResult = fConfig.ShowDialog
                    If res = Windows.Forms.DialogResult.Cancel Then
                        Environment.Exit(1)
                    Else
                        Environment.Exit(0)
                    End If

                End If
            End If
        End If


    End Sub

#Region " Event Handlers "
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set form text to the latest version
        Me.Text = Application.ProductName & " - " & Me.ProductVersion
        'Process command line
        ProcessCommandLine()
        ' Reached only when no switches were given, since command-line mode always exits above.
        Logger.Initialize()
        'Initialize form
        Init()

    End Sub
    Private Sub tsiEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsiEdit.Click
        Dim fConfig As New frmConfig
        Dim res As DialogResult = frmConfig.ShowDialog

        'If OK, then set start button 
        If res = Windows.Forms.DialogResult.OK Then
            tsiStartTimer.Text = String.Format("Start Timer", _
                ExchangeConfig.Instance.SubscriberIdleTime)
        End If
    End Sub

    Private Sub tsiGetData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsiGetData.Click
        ManualPullBackgroundWorker.RunWorkerAsync()
    End Sub

    Sub Timer_ToggleButton()

        'Toggle the toggle button tag so we don't need
        'to use the timer property to know its current state.
        'This will also allow us to use tagging more fluently.
        Dim bValue As Boolean = True
        ' Tag holds the toggle state as a Boolean. Init sets it to False, so it must run before
        ' the first click.
        Dim bTagValue As Boolean = tsiStartTimer.Tag

        If bTagValue = False Then
            tsiStartTimer.Text = String.Format("Stop Timer", _
                ExchangeConfig.Instance.SubscriberIdleTime)
            tsiStartTimer.Tag = True
            ' The form Tag marks that pulling has started. Stopping does not reset it, which keeps
            ' re-read blocked between pulls.
            Me.Tag = True
            PullTimer.Interval = ExchangeConfig.Instance.SubscriberIdleTime * 60000
            PullTimer.Start()
            SetProgressText("Pulling started.")
        ElseIf bTagValue = bValue Then
            tsiStartTimer.Text = String.Format("Start Timer", _
                ExchangeConfig.Instance.SubscriberIdleTime)
            tsiStartTimer.Tag = False
            PullTimer.Stop()
            SetProgressText("Pulling stopped.")
        End If


    End Sub

    Private Sub tsiStartTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsiStartTimer.Click
        Timer_ToggleButton()
    End Sub

    ''' <summary>
    ''' Stopping first keeps ticks from piling up while a pull runs; calling RunWorkerAsync on a
    ''' busy BackgroundWorker throws. RunWorkerCompleted restarts the timer unless it was stopped
    ''' meanwhile, so the next pull waits a full interval after this one ends.
    ''' </summary>
    Private Sub PullTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PullTimer.Tick
        'Stop the timer
        PullTimer.Stop()
        'Process usermailbox and job costing.
        PullBackgroundWorker.RunWorkerAsync()
    End Sub

    Private Sub tsiReread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsiReread.Click
        ' Re-read is allowed while the timer is running, or before any pulling has started (form
        ' Tag still False). It is refused while a pull is in progress, because the tick stops the
        ' timer and Tag is already True.
        Dim bCanReread As Object = PullTimer.Enabled OrElse ((Not PullTimer.Enabled) AndAlso (Not Me.Tag))

        If bCanReread Then
            If MessageBox.Show("Do you want to re-read exchange configuration data?", _
                "Config", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ExchangeConfig.Instance.GetConfig()
                MailboxManager.GetInstance().RefreshContainer()
                Init()
            End If
        End If

    End Sub
    Private Sub tsiRuntime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsiRuntime.Click

    End Sub

    Private Sub tsiClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsiClearLog.Click
        lstProgress.Items.Clear()
    End Sub

    Private Sub App_HandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        'Invoke with exception object and log and end application.
        Dim ex As Exception = CType(e.ExceptionObject, Exception)

        Dim sErrorText As String = ex.Message

        ' "hh" with "tt" writes a 12-hour time with AM/PM. Both handlers log the message and then
        ' "Ended", and exit with code 1.
        Logger.Write(Logger.LogType.Error, DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & sErrorText)
        Logger.Write(Logger.LogType.Error, DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")

        Environment.Exit(1)
    End Sub

    Private Sub App_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        'Invoke with exception object and log and end application.
        Dim ex As Exception = e.Exception

        Dim sErrorText As String = ex.Message

        Logger.Write(Logger.LogType.Error, DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & sErrorText)
        Logger.Write(Logger.LogType.Error, DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")

        Environment.Exit(1)
    End Sub

#End Region

    Private Sub AutoStarterTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoStarterTimer.Tick

    End Sub

    Private Sub AutoStarterBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles AutoStarterBackgroundWorker.DoWork

    End Sub

    Private Sub PullBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles PullBackgroundWorker.DoWork

        MailboxManager.GetInstance.RefreshContainer()

        ' A failed Initialize is only reported. The pass still goes on with whatever mailboxes
        ' were read.
        If Not MailboxManager.GetInstance.Initialize() Then
            MailboxManager.GetInstance.DoCount()

            SetProgressText("There are problems in retrieving user's mailboxes. See error log for details")
            SetProgressText(String.Format("Total mailboxes read = {0}", MailboxManager.GetInstance.TotalCount))
            SetProgressText(String.Format("Total valid mailboxes = {0}", MailboxManager.GetInstance.ValidCount))
            SetProgressText(String.Format("Total invalid mailboxes = {0}", MailboxManager.GetInstance.InvalidCount))
        End If

        ReminderManager.GetInstance().ClearExchIds()
        ReminderManager.GetInstance.ClearNotifyGroups()
        ReminderManager.GetInstance.GetNotifyGroupMembers()
        ReminderManager.GetInstance().GetLatiReminders()

        ' Drains the queue so each error is shown once and none carry into the next pull.
        Do While ReminderManager.GetInstance.ErrorList.Count > 0
            SetProgressText(ReminderManager.GetInstance.ErrorList.Dequeue())
        Loop


        SetProgressText("No more queued items, Timer set to enabled. Pulling Exchange in " & ExchangeConfig.Instance.SubscriberIdleTime.ToString() & " minute(s).")

        ' Queues one GetExchReminder work item for each entry that has a mailbox. Entries without
        ' one are skipped. The key is the employee code.
        For Each kvCustomEmp As KeyValuePair(Of String, List(Of UserMailbox)) In MailboxManager.GetInstance().UserMailboxes
            'retrieve customer employees
            For Each mbox As UserMailbox In kvCustomEmp.Value
                If mbox.HasMailbox Then
                    Dim wi As WorkItem = New WorkItem
                    wi.EmpCode = kvCustomEmp.Key
                    wi.Mailbox = mbox
                    wi.WorkType = WorkItemTypes.GetExchReminder
                    mMainworker.RunWorker(wi)
                    System.Console.Out.WriteLine("Mailbox Process = " & kvCustomEmp.Key)
                    ' Set from the worker thread. It records that work was queued, which the
                    ' re-read check relies on.
                    Me.Tag = True
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Restarts only while the toggle button is on, so a stop clicked during the pull holds.
    ''' </summary>
    Private Sub PullBackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles PullBackgroundWorker.RunWorkerCompleted
        'Restart timer
        If CBool(tsiStartTimer.Tag) Then PullTimer.Start()
    End Sub

    ''' <summary>
    ''' Same pass as the timed pull, but nothing restarts the timer when it completes.
    ''' </summary>
    Private Sub ManualPullBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ManualPullBackgroundWorker.DoWork
        MailboxManager.GetInstance.RefreshContainer()
        If Not MailboxManager.GetInstance.Initialize() Then
            MailboxManager.GetInstance.DoCount()
            SetProgressText("There are problems in retrieving user's mailboxes. See error log for details")
            SetProgressText(String.Format("Total mailboxes read = {0}", MailboxManager.GetInstance.TotalCount))
            SetProgressText(String.Format("Total valid mailboxes = {0}", MailboxManager.GetInstance.ValidCount))
            SetProgressText(String.Format("Total invalid mailboxes = {0}", MailboxManager.GetInstance.InvalidCount))
        End If

        ReminderManager.GetInstance().ClearExchIds()
        ReminderManager.GetInstance.ClearNotifyGroups()
        ReminderManager.GetInstance.GetNotifyGroupMembers()
        ReminderManager.GetInstance().GetLatiReminders()

        Do While ReminderManager.GetInstance.ErrorList.Count > 0
            SetProgressText(ReminderManager.GetInstance.ErrorList.Dequeue())
        Loop

        For Each kvCustomEmp As KeyValuePair(Of String, List(Of UserMailbox)) In MailboxManager.GetInstance().UserMailboxes
            'retrieve customer employees
            For Each mbox As UserMailbox In kvCustomEmp.Value
                If mbox.HasMailbox Then
                    Dim wi As WorkItem = New WorkItem
                    wi.EmpCode = kvCustomEmp.Key
                    wi.Mailbox = mbox
                    wi.WorkType = WorkItemTypes.GetExchReminder
                    mMainworker.RunWorker(wi)
                    System.Console.Out.WriteLine("Mailbox Process = " & kvCustomEmp.Key)
                    Me.Tag = True

                End If
            Next
        Next


    End Sub

    Private Delegate Sub SetProgressTextCallBack(ByVal [text] As String)

    ''' <summary>
    ''' Safe to call from worker threads: the call is re-sent to the UI thread. Selecting the last
    ''' item keeps the newest line in view.
    ''' </summary>
    Private Sub SetProgressText(ByVal [text] As String)
        'InvokeRequired required compares the thread ID of the
        'calling thread to the thread ID of the creating thread.
        'If these threads are different, it returns true.
        If Me.lstProgress.InvokeRequired Then
            Dim d As New SetProgressTextCallBack(AddressOf SetProgressText)
            Me.lstProgress.Invoke(d, New Object() {[text]})
        Else
            Me.lstProgress.Items.Add([text])
            Me.lstProgress.ClearSelected()
            Me.lstProgress.SelectedIndex = Me.lstProgress.Items.Count() - 1
        End If

    End Sub

End Class
