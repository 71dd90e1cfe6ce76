Imports System.Net.Mail
Imports System.Text
Imports System.Configuration
Imports System.IO
Imports System.Threading
Imports Calbefen.Library.ExchangeServices.EWS


''' <summary>
''' Form that sets up the database connection and then drives the notifier timers. Its fields hold
''' the state those timers share, chiefly nSetup for mail settings and mLogMessage as the pending
''' log text that WriteLogFile writes out and replaces.
''' </summary>
Public Class MainForm
#Region "new declarations"
    ''' <summary>
    ''' Shared table of user-facing messages keyed by number. The constructor fills it, so keys 1 to
    ''' 12 exist only after a MainForm has been built, and building a second form replaces the whole
    ''' table.
    ''' </summary>
    Public Shared mMessages As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Declared WithEvents so that OutputHandler and SuccessHandler, wired through Handles clauses,
    ''' follow whatever Process object is assigned here; assigning a new Process moves the handlers
    ''' to it.
    ''' </summary>
    Private WithEvents mProcess As Process = Nothing
    ''' <summary>
    ''' Standard output of the launched process, collected line by line with no separators;
    ''' SuccessHandler checks how it ends.
    ''' </summary>
    Private mOutputMessage As StringBuilder = Nothing
    ''' <summary>
    ''' Holds the "/cfgfile:" switch built in StartAllTimers and passed as the first argument to
    ''' ConfigurationClassv1.RunConfig.
    ''' </summary>
    Private mConfigFile As String = ""
    ''' <summary>
    ''' Holds the "/db:Connectionstring=" switch built in StartAllTimers from either the Access file
    ''' path or the server and database text boxes.
    ''' </summary>
    Private mDb As String = ""
    ''' <summary>
    ''' Log lines waiting to be written. Most methods append timestamped lines, and WriteLogFile
    ''' writes the buffer and then swaps in a new empty one. It stays Nothing until a start path or
    ''' btnStart_Click creates it, so appending before that fails.
    ''' </summary>
    Private mLogMessage As StringBuilder = Nothing
    ''' <summary>
    ''' Path of this executable's config file; the DataSet helpers below read and rewrite it
    ''' directly, apart from ConfigurationManager.
    ''' </summary>
    Dim configPath As String = Application.ExecutablePath & ".config"
    ''' <summary>
    ''' Setup values read from the database by getSmtpSetup. Each timer refreshes it before use, so
    ''' it holds the latest read made by any of them.
    ''' </summary>
    Dim nSetup As New SetupClass
    ''' <summary>
    ''' Minute of the last TimerNotify pass, stored as a Date parsed from a short-time string;
    ''' TimerNotify_Elapsed uses it to limit work to one pass per clock minute.
    ''' </summary>
    Dim TimeHandler As Date
    ''' <summary>
    ''' True while TimerNotify has been started by StartNotifier; eRout and btnStart_Click clear it
    ''' so that StartNotifier will start the timer again.
    ''' </summary>
    Dim isNotifyStart As Boolean = False
    Dim loadFlag As Boolean = False
    Dim upFlag As Boolean = False

    ''' <summary>
    ''' Employee codes already mailed in the current daily notification run. isNotified checks it,
    ''' and TimerNotify_Elapsed clears it only after a run that reaches its success branch.
    ''' </summary>
    Dim dtNotified As New DataTable
    Dim dtCol_EmpNotified As New DataColumn("EmpNotified")
    ''' <summary>
    ''' Scratch row reused by emailSender when adding a code to dtNotified.
    ''' </summary>
    Dim dtNewRowNotified As DataRow

    Dim SchedTimeHandler As Date
    ''' <summary>
    ''' Same role as isNotifyStart, but for SchedTimer.
    ''' </summary>
    Dim isSchedTimerStart As Boolean = False
    Dim schedUpFlag As Boolean = False
    ''' <summary>
    ''' True when the next schedule query should cover the whole window rather than only changes
    ''' since schedLastSentTime. StartSchedTimer sets it, SchedTimer_Elapsed clears it after the
    ''' cycle that used it, and getCrewChiefList sets it again once a new day has passed the notify
    ''' time.
    ''' </summary>
    Dim schedSendFull As Boolean = True
    ''' <summary>
    ''' Time of the last full schedule send; only its date is compared, to detect that a new day has
    ''' begun.
    ''' </summary>
    Dim schedLastFullSend As Date
    ''' <summary>
    ''' End of the last schedule cycle, passed to the schedule queries as the lower bound for
    ''' incremental sends.
    ''' </summary>
    Dim schedLastSentTime As Date
    Dim debugSentNotifier As Boolean = False
    ''' <summary>
    ''' Current SchedTimer interval in milliseconds, kept so SetSchedTimerInterval can tell whether
    ''' the configured minutes changed. It starts at 0, so the first call always applies an
    ''' interval.
    ''' </summary>
    Dim curSchedInterval As Int64 = 0
    ''' <summary>
    ''' Created on the first EWS send and reused afterwards; sendEmailEws calls Initialize on it
    ''' before every send.
    ''' </summary>
    Private mef As ExchangeFactory = Nothing
#End Region

    ''' <summary>
    ''' Registers the process-wide exception handlers before anything else can fail, then fills the
    ''' shared message table.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Both handlers log the exception, write the log and end the process with exit code 1. The
        ' AppDomain handler receives exceptions left uncaught on any thread, the Application
        ' handler those raised on the WinForms message loop.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf App_HandledException
        AddHandler Application.ThreadException, AddressOf App_ThreadException
        mMessages = New Dictionary(Of Integer, String)
        mMessages.Add(1, "A Server name must be entered")
        mMessages.Add(2, "A Database name must be entered")
        mMessages.Add(3, "A Config file must be entered")
        mMessages.Add(4, "Config file format or its contents are invalid or the path and file name do not exist. Please recheck what you entered.")
        mMessages.Add(5, "Invalid connection string. Check the Server name, Database name, Usernane & Password you entered.")
        mMessages.Add(6, "You are about to change the connection string. Make sure nobody is using Calbefen before changing the connection string. Do you wish to continue?")
        mMessages.Add(7, "The Connection String has been successfully changed")
        mMessages.Add(8, "")
        mMessages.Add(9, ".NET Framework 2.0 is required by JalmeMex. Please download and install it")
        mMessages.Add(10, "There is a problem giving access to the .NET worker process account. The connection string has being decrypted. Contact your Calbefen supplier for help on what to do next")
        mMessages.Add(11, "An unexpected error has occurred please contact your Calbefen supplier for help on what to do next ")
        mMessages.Add(12, "Access database file not specified!")

    End Sub

#Region " Configuration "
    ''' <summary>
    ''' Converts the configured interval from minutes to milliseconds, falling back to 300000 (five
    ''' minutes) when the setting is zero or negative; for example, 15 minutes gives 900000. The
    ''' timer is stopped and retimed only when the value changed, and this method never restarts it,
    ''' so each caller follows it with SchedTimer.Start.
    ''' </summary>
    Private Sub SetSchedTimerInterval()
        Dim newInterval As Integer
        If nSetup.SchedNotifyInterval > 0 Then
            newInterval = nSetup.SchedNotifyInterval * 60000
        Else
            newInterval = 300000
        End If
        ' Comparing with the stored value keeps an unchanged setting from stopping a running
        ' timer, which would restart its countdown from zero.
        If curSchedInterval <> newInterval Then
            curSchedInterval = newInterval
            SchedTimer.Stop()
            SchedTimer.Interval = newInterval
        End If
    End Sub

    ''' <summary>
    ''' Locks the main panel and shows the wait cursor while work runs. The closing call also
    ''' appends the "Ended" log line, so mLogMessage must exist by then.
    ''' </summary>
    Private Sub GuiState(ByVal isProcess As Boolean)
        pnlMain.Enabled = Not isProcess
        If isProcess Then
            Me.Cursor = Cursors.WaitCursor
        Else
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Appends the pending buffer to the log file, rewrites the file without blank lines, then
    ''' empties the buffer. A file under 1048576 bytes (1 MiB) is appended to, while a missing file
    ''' or one at or above that size is started over by CreateText, so the log never grows much past
    ''' 1 MiB. Example: at 1048575 bytes the text is appended; at 1048576 the old content is
    ''' discarded.
    ''' </summary>
    Private Sub WriteLogFile()
        Dim objFileInfo As FileInfo
        Dim logFile As String = Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User) & "\LatiEmailNotify.log"
        ' Mono has no user-level variables: the log is then \LatiEmailNotify.log (/LatiEmailNotify.log with MONO_IOMAP=all).
        If Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User) IsNot Nothing AndAlso Not Directory.Exists(Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User)) Then
            Directory.CreateDirectory(Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User))
        End If
        Dim isAppend As Boolean = False
        objFileInfo = New FileInfo(logFile)
        Dim objFileWriter As StreamWriter = Nothing
        If objFileInfo.Exists AndAlso objFileInfo.Length < 1048576 Then
            isAppend = True
        End If
        If isAppend Then
            objFileWriter = objFileInfo.AppendText()
            ' Trim drops the buffer's trailing newline and any leading blank text, and WriteLine
            ' then adds exactly one line ending.
            objFileWriter.WriteLine(mLogMessage.ToString().Trim())
        Else
            objFileWriter = objFileInfo.CreateText()
            objFileWriter.WriteLine(mLogMessage.ToString().Trim())
        End If
        objFileWriter.Flush()
        objFileWriter.Close()

        'remove the blank lines from the log file
        Dim tempFile As String = Path.GetTempFileName()
        ' Copies every non-empty line to a temporary file and copies that back over the log,
        ' reading the whole log each time (up to about 1 MiB). Any error here is swallowed,
        ' leaving the log as just written, and Finally always deletes the temporary file.
        Try
            Using reader As New StreamReader(logFile)
                Using writer As New StreamWriter(tempFile)
                    Dim line As String = ""
                    Do
                        line = reader.ReadLine()
                        ' Do...Loop While tests after the body, so the final Nothing from ReadLine
                        ' is read once and skipped by this check before the loop ends.
                        If Not String.IsNullOrEmpty(line) Then
                            writer.WriteLine(line)
                        End If
                    Loop While line IsNot Nothing
                    reader.Close()
                    writer.Close()
                End Using
            End Using
            File.Copy(tempFile, logFile, True)
        Catch ex As Exception
        Finally
            File.Delete(tempFile)
        End Try

        If mLogMessage IsNot Nothing Then
            mLogMessage = Nothing
        End If
        ' Callers can rely on an empty buffer after this call: lines appended before it are
        ' written, and lines appended after it wait for the next call.
        mLogMessage = New StringBuilder
    End Sub

    ''' <summary>
    ''' Writes a given builder to the same log with the same 1 MiB append-or-restart rule, but
    ''' without trimming, without removing blank lines and without touching mLogMessage.
    ''' </summary>
    <Obsolete("dev-2011.09.23: Not used", False)> _
    Private Sub WriteLogFile(ByVal sb As StringBuilder)
        Dim objFileInfo As FileInfo
        Dim logFile As String = Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User) & "\LatiEmailNotify.log"
        Dim isAppend As Boolean = False
        objFileInfo = New FileInfo(logFile)
        Dim objFileWriter As StreamWriter = Nothing
        If objFileInfo.Exists AndAlso objFileInfo.Length < 1048576 Then
            isAppend = True
        End If
        If isAppend Then
            objFileWriter = objFileInfo.AppendText()
            objFileWriter.WriteLine(sb.ToString())
        Else
            objFileWriter = objFileInfo.CreateText()
            objFileWriter.WriteLine(sb.ToString())
        End If
        objFileWriter.Flush()
        objFileWriter.Close()
    End Sub

    ''' <summary>
    ''' Logs the exception message and offers to open the log with its associated program through
    ''' the shell. The message just appended is still only in the buffer, and both callers write the
    ''' log afterwards, so the file opened at that moment does not yet hold it.
    ''' </summary>
    Private Sub ConfigurationProcessErrorMessage(ByVal ex As Exception)
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & ex.Message)
        Dim result As DialogResult = MessageBox.Show(ex.Message & " Do you want to open the log file?", "Calbefen Email Notifier Error Message", MessageBoxButtons.YesNo, MessageBoxIcon.Error)
        If result = DialogResult.Yes Then
            Process.Start(Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User) & "\LatiEmailNotify.log")
        End If
    End Sub

    ''' <summary>
    ''' Builds the positional argument array for ConfigurationClassv1.RunConfig: config file switch,
    ''' "/access" when isLX is 1, database switch, and "/encrypt" when asked. Example: isLX 1
    ''' without encryption gives the cfgfile switch, "/access", "/db:Connectionstring=" plus the
    ''' file path and a comma, and an empty last entry. Exceptions from RunConfig reach the caller.
    ''' </summary>
    Private Sub ConfigurationProcess(ByVal isEncrypt As Boolean)
        Dim config As ConfigurationClassv1
        Dim encryptArg As String = ""
        If isEncrypt Then
            encryptArg = "/encrypt"
        End If
        config = New ConfigurationClassv1
        Dim accessArg As String = ""
        ' AppSettings returns a String that is compared with the Integer 1 by late conversion. "1"
        ' matches, a missing key (Nothing) converts to 0 and does not match, and non-numeric text
        ' throws InvalidCastException. The same test appears throughout this class.
        If ConfigurationManager.AppSettings("isLX") = 1 Then
            accessArg = "/access"
        End If
        Dim args As String()
        args = New String() {mConfigFile, accessArg, mDb, encryptArg}
        config.RunConfig(args)
    End Sub

    ''' <summary>
    ''' Starts aspnet_regiis.exe from the .NET 2.0 framework folder with "-pa
    ''' NetFrameworkConfigurationKey" and an account, redirecting its output so OutputHandler can
    ''' collect it. It returns at once, and SuccessHandler continues when the process exits. The
    ''' account is NETWORK SERVICE only when the major version is at least 5 and the minor at least
    ''' 2 (5.2 qualifies); 5.1 gets ASPNET.
    ''' </summary>
    <Obsolete("dev-2011.09.23: Not used", False)> _
    Private Sub ASPNetRegistration()
        If mOutputMessage IsNot Nothing Then
            mOutputMessage = Nothing
        End If
        mOutputMessage = New StringBuilder
        Dim account, regiisPath As String
        Dim startInfo As ProcessStartInfo
        Dim osVersion As Version = Environment.OSVersion.Version
        If osVersion.Major >= 5 And osVersion.Minor >= 2 Then
            account = """NT AUTHORITY\NETWORK SERVICE"""
        Else
            account = "ASPNET"
        End If
        osVersion = Nothing
        regiisPath = Environment.GetEnvironmentVariable("windir") & "\Microsoft.NET\Framework\v2.0.50727\aspnet_regiis.exe"
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Calling aspnet_regiis.exe -pa NetFrameworkConfigurationKey " & account)
        startInfo = New ProcessStartInfo(regiisPath, "-pa NetFrameworkConfigurationKey " & account)
        startInfo.UseShellExecute = False
        startInfo.RedirectStandardOutput = True
        startInfo.CreateNoWindow = True
        mProcess = New Process
        mProcess.StartInfo = startInfo
        ' Without EnableRaisingEvents the Exited event, and with it SuccessHandler, would never
        ' fire.
        mProcess.EnableRaisingEvents = True
        mProcess.Start()
        ' Asynchronous reading can begin only after Start. Each line then arrives through
        ' OutputHandler on a thread-pool thread.
        mProcess.BeginOutputReadLine()
    End Sub

    ''' <summary>
    ''' Called once per output line; the final call carries Data = Nothing, which appends nothing.
    ''' </summary>
    Private Sub OutputHandler(ByVal sending As Object, ByVal outline As DataReceivedEventArgs) Handles mProcess.OutputDataReceived
        mOutputMessage.Append(outline.Data)
    End Sub

    ''' <summary>
    ''' Runs when the registration process exits, on a thread other than the UI thread, since the
    ''' Process built here has no synchronizing object. Output ending in "Succeeded!" leads to
    ''' configuration with "/encrypt"; any other output leads to configuration without it plus
    ''' message 10. Either way the GUI is unlocked and the log is written.
    ''' </summary>
    Private Sub SuccessHandler(ByVal sending As Object, ByVal e As System.EventArgs) Handles mProcess.Exited
        If mOutputMessage.ToString().EndsWith("Succeeded!") Then
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "aspnet_regiis.exe succeeded")
            Try
                ConfigurationProcess(True)
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages(7))
                MessageBox.Show(mMessages(7) & ". " & mMessages(8), "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ConfigurationProcessErrorMessage(ex)
            End Try
        Else
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "aspnet_regiis.exe failed")
            Try
                ConfigurationProcess(False)
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages(10))
                MessageBox.Show(mMessages(10), "Message", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                ConfigurationProcessErrorMessage(ex)
            End Try
        End If
        ' GuiState touches controls from this non-UI thread, so the cross-thread check is turned
        ' off around that call and switched back on afterwards. The setting is process-wide while
        ' it is off.
        Control.CheckForIllegalCrossThreadCalls = False
        GuiState(False)
        Control.CheckForIllegalCrossThreadCalls = True
        WriteLogFile()
    End Sub
#End Region

#Region " Events "

#Region "Notifier Body"
    ''' <summary>
    ''' Prepares the dtNotified column, shows either the Access-file panel or the server panel and
    ''' shrinks the form, enforces a single running copy, checks for the .NET 2.0 folder and marks
    ''' the program as running. If the connection was configured in an earlier session, it starts
    ''' all timers straight away.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtCol_EmpNotified.DataType = GetType(System.String)
        dtNotified.Columns.Add(dtCol_EmpNotified)
        If ConfigurationManager.AppSettings("isLX") = 1 Then
            pnlAccessMdb.Visible = True
            pnlMain.Visible = False
            ' Hiding the server panel removes its height less 20 pixels; the other branch removes
            ' the Access panel's full height.
            Me.Height = Me.Height - pnlMain.Height + 20
        Else
            pnlAccessMdb.Visible = False
            pnlMain.Visible = True
            Me.Height = Me.Height - pnlAccessMdb.Height
        End If
        ' ConfigurationManager read isReloaded when this process started. It is 1 when the last
        ' run never cleared it through btnClose_Click, or when another copy is running now and has
        ' set it. Only then are processes with the fixed executable name counted; more than one
        ' means this is a second copy.
        If ConfigurationManager.AppSettings("isReloaded") = 1 Then ' if the main program is reloaded (restarted)
            Dim myAllProcess As Process()

            myAllProcess = System.Diagnostics.Process.GetProcessesByName("CalbefenEmailNotifier")
            If myAllProcess.Length > 1 Then

                MessageBox.Show("Calbefen Email Notifier is already running", "Calbefen Email Notifier")
                ' Application.Exit does not return early; the rest of this handler still runs
                ' before the message loop ends.
                Application.Exit()

            Else
                ' The later updateIsReloaded("1") sets the flag again, so this path ends with 1 in
                ' the file as well.
                updateIsReloaded("0")
            End If
        End If

        ' The presence of aspnet_regiis.exe in the v2.0.50727 framework folder is the test for
        ' .NET 2.0. Me.Close ends the form after Load, but the remaining statements here still
        ' run.
        If Not File.Exists(Environment.GetEnvironmentVariable("windir") & "\Microsoft.NET\Framework\v2.0.50727\aspnet_regiis.exe") Then
            MessageBox.Show(mMessages(9), "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()

        End If


        ' Marks the program as running in the config file; the single-instance check of the next
        ' launch relies on it.
        updateIsReloaded("1")
        Me.AcceptButton = btnStart
        TimerNotify.Enabled = False
        isNotifyStart = False
        SchedTimer.Enabled = False
        isSchedTimerStart = False
        displayInfo()
        ' Configured installs skip the Start button: StartAllTimers(True) configures and starts
        ' everything without the success message box.
        If ConfigurationManager.AppSettings("isConfigured") = 1 Then
            StartAllTimers(True)

        End If

    End Sub
    ''' <summary>
    ''' The text "Save Settings and Restart", set by the timer handlers once configured, means the
    ''' timers are running, so they are stopped and their flags cleared first; the Start methods
    ''' only start a timer whose flag is False. Input is then checked: an Access file path when isLX
    ''' is 1, otherwise both server and database. A missing value is shown and logged and nothing
    ''' starts; otherwise StartAllTimers(False) runs.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If btnStart.Text = "Save Settings and Restart" Then
            TimerNotify.Stop()
            isNotifyStart = False
            SchedTimer.Stop()
            isSchedTimerStart = False
            mLogMessage = New StringBuilder
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Stopped")
        Else
            If mLogMessage IsNot Nothing Then
                mLogMessage = Nothing
            End If
            mLogMessage = New StringBuilder
        End If
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Started")


        Dim errorMessage As New StringBuilder

        If ConfigurationManager.AppSettings("isLX") = 1 Then
            If String.IsNullOrEmpty(txtMDB.Text) Then
                errorMessage.AppendLine(mMessages(12))
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages(12))
            End If
        Else
            If String.IsNullOrEmpty(txtServer.Text) Then
                errorMessage.AppendLine(mMessages(1))
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages(1))

            End If
            If String.IsNullOrEmpty(txtDatabase.Text) Then
                errorMessage.AppendLine(mMessages(2))
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages(2))

            End If
        End If
        ' An empty error builder means every required field was present.
        If errorMessage.Length <= 0 Then
            StartAllTimers(False)

        Else
            MessageBox.Show(errorMessage.ToString(), "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")
            WriteLogFile()

        End If

    End Sub
    ''' <summary>
    ''' Builds the configuration switches, writes the connection string through
    ''' ConfigurationProcess, and starts the hide timer and the notify, schedule and workflow
    ''' timers. It then records isConfigured and isReloaded in the config file, refreshes the text
    ''' boxes and hides the form. An exception reaching this Try skips the remaining steps and is
    ''' reported by ConfigurationProcessErrorMessage. The GUI is always unlocked and the log written
    ''' at the end, and isAlreadyConfigured only suppresses the success message box.
    ''' </summary>
    Private Sub StartAllTimers(ByVal isAlreadyConfigured As Boolean)

        mConfigFile = "/cfgfile:" + configPath.Trim()
        If Not isEncrypted() Then
        End If


        If ConfigurationManager.AppSettings("isLX") = 1 Then
            ' For Access the file path takes the server position and the part after the comma
            ' stays empty. The text boxes are then filled with a provider name and the file path,
            ' so the log line and the form show values.
            mDb = "/db:Connectionstring=" + txtMDB.Text + ","
            If String.IsNullOrEmpty(txtServer.Text) Then
                txtServer.Text = "Microsoft.Jet.OLEDB.4.0"
            End If
            txtDatabase.Text = txtMDB.Text
        Else
            ' Example: server SRV and database DB1 give "/db:Connectionstring=SRV,DB1".
            mDb = "/db:Connectionstring=" + txtServer.Text + "," + txtDatabase.Text
        End If
        GuiState(True)
        ' The start path from Load never went through btnStart_Click, so the buffer may not exist
        ' yet.
        If mLogMessage Is Nothing Then
            mLogMessage = New StringBuilder
        End If
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Server =" & txtServer.Text & ", Database =" & txtDatabase.Text & ", Config=" & configPath.Trim)


        Try

            ' Runs without "/encrypt"; ConfigurationProcess(True) is called only from
            ' SuccessHandler.
            ConfigurationProcess(False)
            If isAlreadyConfigured = False Then
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages(7))
                MessageBox.Show(mMessages(7) + ". " + mMessages(8), "Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Order matters here. Each Start method reloads nSetup through getSmtpSetup before
            ' starting its timer, and the config flags are written only after all of them have
            ' returned.
            StartFormInvisibilityTimer()
            StartNotifier()
            StartSchedTimer()
            StartWorkflowTimer()

            ' Written only after everything above succeeded, so the next launch auto-starts only a
            ' configuration that worked here.
            updateIsConfigured()
            updateIsReloaded("1")
            displayInfo()
            Me.Hide()

        Catch ex As Exception
            ConfigurationProcessErrorMessage(ex)
        End Try

        GuiState(False)
        WriteLogFile()
    End Sub
    ''' <summary>
    ''' Enter in a text box acts like the Start button; the null sender and event arguments are
    ''' harmless because btnStart_Click uses neither.
    ''' </summary>
    Private Sub txtAll_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            btnStart_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Logs the exception from the message loop, writes the log and ends the process with exit code
    ''' 1, so no further timer pass follows.
    ''' </summary>
    Private Sub App_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception = e.Exception
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & ex.Message)
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")
        WriteLogFile()
        Environment.Exit(1)
    End Sub
    ''' <summary>
    ''' Same handling as App_ThreadException for exceptions that no code caught on any thread;
    ''' ExceptionObject is converted to Exception by late binding.
    ''' </summary>
    Private Sub App_HandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Dim ex As Exception = e.ExceptionObject
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & ex.Message)
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")
        WriteLogFile()
        Environment.Exit(1)
    End Sub
#End Region

#Region "Form Designer"

#Region "Minimized State"
    ''' <summary>
    ''' Any change of the maximum size hides the form to the tray.
    ''' </summary>
    Private Sub Form1_MaximumSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MaximumSizeChanged
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Double-clicking the tray icon is the way back to the window; the text boxes are refreshed
    ''' from the stored connection string each time.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        displayInfo()
    End Sub

    ''' <summary>
    ''' Every resize, minimizing included, hides the form, so it reappears only through the tray
    ''' icon or through eRout after an error.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Clears isReloaded before closing, so the next launch skips the duplicate-process count.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        updateIsReloaded("0")
        ' Mono's NotifyIcon(components) is not added to components, so the form's Dispose leaves
        ' the tray icon, and with it the program, running.
        NotifyIcon1.Dispose()
        Me.Close()
    End Sub

#End Region

#End Region

#End Region

#Region " Methods "
#Region "Notifiers Body"
    ''' <summary>
    ''' Loads setup, notes the current minute and, if TimerNotify is not already running, starts it
    ''' and logs a start line. getSmtpSetup reports its own failures and returns normally, and its
    ''' eRout call clears isNotifyStart, so the timer is started even when the setup read failed.
    ''' </summary>
    Private Sub StartNotifier()
        Dim whichTimer As String = "Notify"
        Try
            getSmtpSetup(whichTimer)

            TimeHandler = Format(Now, "t")
            If isNotifyStart = False Then
                TimerNotify.Start()
                isNotifyStart = True
                ' The buffer is replaced rather than appended to, so lines collected since the
                ' last WriteLogFile are not written; only the start line is.
                If mLogMessage IsNot Nothing Then
                    mLogMessage = Nothing
                End If
                mLogMessage = New StringBuilder
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Notifier schedule started")
                WriteLogFile()
            End If
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to enable and start the Calbefen Email Notifier timer ERROR : " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Like StartNotifier, but for SchedTimer. It also marks the next schedule cycle as a full
    ''' send, even when the timer is already running, and applies the interval from setup before
    ''' starting; AutoReset keeps the timer firing every interval.
    ''' </summary>
    Private Sub StartSchedTimer()
        Dim whichTimer As String = "Schedule"
        Try
            getSmtpSetup(whichTimer)
            SchedTimeHandler = Format(Now, "t")
            schedSendFull = True
            If isSchedTimerStart = False Then
                SetSchedTimerInterval()
                SchedTimer.AutoReset = True
                SchedTimer.Start()
                isSchedTimerStart = True
                If mLogMessage IsNot Nothing Then
                    mLogMessage = Nothing
                End If
                mLogMessage = New StringBuilder
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Crew Schedule Notification started")
                WriteLogFile()
            End If
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to enable and start the Calbefen Crew Schedule timer ERROR : " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Starts WorkflowTimer only if it is not enabled. It tests Enabled rather than a flag because
    ''' WorkflowTimer_Elapsed stops and restarts the timer around each run. The log line is appended
    ''' to the existing buffer.
    ''' </summary>
    Private Sub StartWorkflowTimer()
        Dim whichTimer As String = "Workflow"
        Try
            getSmtpSetup(whichTimer)

            If Not WorkflowTimer.Enabled Then
                WorkflowTimer.Start()
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Workflow notification started")
                WriteLogFile()
            End If
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to enable and start the Calbefen workflow timer ERROR : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the one-shot timer whose Tick hides the form.
    ''' </summary>
    Private Sub StartFormInvisibilityTimer()
        FormInvisibilityTimer.Start()
    End Sub

    ''' <summary>
    ''' Reads the setup row and the extended settings into nSetup over one connection. The first
    ''' query's row is read by column position, 0 to 16, with a default for each database null; the
    ''' second is read as name/value rows. If the first query returns no row, GetValue fails and the
    ''' catch runs eRout for the given timer, shows a message box and logs the error; the method
    ''' then returns normally.
    ''' </summary>
    Private Sub getSmtpSetup(ByVal whichTimer As String)
        Try
            Using con As IDbConnection = Helper.getConDB(getcon)
                con.Open()
                Using cmd As IDbCommand = con.CreateCommand

                    cmd.CommandText = Helper.getSetup
                    cmd.CommandType = CommandType.Text
                    Using dr As IDataReader = cmd.ExecuteReader
                        dr.Read()
                        With nSetup
                            If IsDBNull(dr.GetValue(0)) Then
                                .EnableNotify = False
                            Else
                                .EnableNotify = CBool(dr.GetValue(0))
                            End If
                            If IsDBNull(dr.GetValue(1)) Then
                                .EnableMsgCollapse = False
                            Else
                                .EnableMsgCollapse = CBool(dr.GetValue(1))
                            End If
                            If IsDBNull(dr.GetValue(2)) Then
                                .UseLocalSmtp = False
                            Else
                                .UseLocalSmtp = CBool(dr.GetValue(2))
                            End If
                            If IsDBNull(dr.GetValue(3)) Then
                                .NotifyTime = DateTime.Parse("00.00.00")
                            Else
                                .NotifyTime = CDate(dr.GetValue(3))
                            End If
                            If IsDBNull(dr.GetValue(4)) Then
                                .NotifyDays = 0
                            Else
                                .NotifyDays = CInt(dr.GetValue(4))
                            End If
                            If IsDBNull(dr.GetValue(5)) Then
                                ' The subject carries the date of this read; the notify timer
                                ' rereads setup every minute, so the date follows the current day.
                                .NotifySubj = " - " & Format(Now, "yyyy.MM.dd")
                            Else
                                .NotifySubj = dr.GetValue(5) & " - " & Format(Now, "yyyy.MM.dd")
                            End If
                            If IsDBNull(dr.GetValue(6)) Then
                                .NotifySmtpServer = ""
                            Else
                                .NotifySmtpServer = dr.GetValue(6)
                            End If
                            If IsDBNull(dr.GetValue(7)) Then  'smtp port
                                ' The port is kept as text and converted with CInt by the send
                                ' methods; a null port becomes "0".
                                .NotifySmtpPort = "0"
                            Else
                                .NotifySmtpPort = CType(dr.GetValue(7), String)
                            End If
                            If IsDBNull(dr.GetValue(8)) Then
                                .NotifySmtpUseSSL = False
                            Else
                                .NotifySmtpUseSSL = CBool(dr.GetValue(8))
                            End If
                            If IsDBNull(dr.GetValue(9)) Then
                                .NotifySmtpAuth = False
                            Else
                                .NotifySmtpAuth = CBool(dr.GetValue(9))
                            End If
                            ' Column 10 fills both the sender and, below, the SMTP user name; both
                            ' are later Base64-decoded with DecryptString.
                            If IsDBNull(dr.GetValue(10)) Then
                                .sender = ""
                            Else
                                .sender = dr.GetValue(10)
                            End If
                            If IsDBNull(dr.GetValue(10)) Then 'smtp user
                                .NotifySmtpUser = ""
                            Else
                                .NotifySmtpUser = dr.GetValue(10)
                            End If
                            If IsDBNull(dr.GetValue(11)) Then 'password
                                .NotifySmtpPass = ""
                            Else
                                .NotifySmtpPass = dr.GetValue(11)
                            End If
                            If IsDBNull(dr.GetValue(12)) Then 'simple notify
                                .UseSimpleNotify = False
                            Else
                                .UseSimpleNotify = CBool(dr.GetValue(12))
                            End If
                            If IsDBNull(dr.GetValue(13)) Then 'txtDisipline
                                .txtDisipline = ""
                            Else
                                .txtDisipline = CStr(dr.GetValue(13))
                            End If
                            If IsDBNull(dr.GetValue(14)) Then 'IsExchangeServer
                                .IsExchange = False
                            Else
                                .IsExchange = CBool(dr.GetValue(14))
                            End If
                            If IsDBNull(dr.GetValue(15)) Then 'Enable Sched Notifier
                                .EnableSchedNotify = False
                            Else
                                .EnableSchedNotify = CBool(dr.GetValue(15))
                            End If
                            If IsDBNull(dr.GetValue(16)) Then 'Sched Notifier interval
                                .SchedNotifyInterval = 0
                            Else
                                ' Minutes; SetSchedTimerInterval and TimerNotify_Elapsed compare
                                ' their values against this one.
                                .SchedNotifyInterval = CInt(dr.GetValue(16))
                            End If

                        End With
                    End Using
                    cmd.CommandText = Helper.getSetupEx
                    cmd.CommandType = CommandType.Text
                    Using dr As IDataReader = cmd.ExecuteReader
                        ' Each row is a name/value pair. Names other than the one tested are
                        ' ignored, and if that name occurs twice the last row wins.
                        While dr.Read
                            With nSetup
                                If (dr.GetValue(0) = "Setup.Notify.EmailNotifier.RemindOnceOnly") Then
                                    If IsDBNull(dr.GetValue(1)) Then
                                        .RemindOnceOnly = False
                                    Else
                                        .RemindOnceOnly = CBool(dr.GetValue(1))
                                    End If
                                End If
                            End With
                        End While
                    End Using
                End Using
                con.Close()
            End Using


        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to get Setup List ERROR : " & " " & ex.ToString)
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occurred during the attempt to get Setup List ERROR : " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Runs on every TimerNotify tick but does its real work at most once per clock minute. It
    ''' rereads setup and keeps SchedTimer running with the configured interval. When today is
    ''' enabled in NotifyDays and the current minute equals NotifyTime, it mails registered
    ''' employees, then each registered group's members, and logs the result. On a day that is not
    ''' enabled it logs that fact once per minute.
    ''' </summary>
    Private Sub TimerNotify_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerNotify.Elapsed
        Dim whichTimer As String = "Notify"
        Dim regEmp As Boolean = False
        Dim regGroup As Boolean = False
        Dim regEmpDT As DataTable
        Dim RegGroupList As List(Of String)
        Dim TheGroup As String
        ' isConfigured comes from the config as ConfigurationManager loaded it at startup;
        ' appSettings are cached, so updateIsConfigured writing the file later in the same run
        ' does not change what is read here.
        If ConfigurationManager.AppSettings("isConfigured") = 1 Then
            btnStart.Text = "Save Settings and Restart"
            If isNotifyStart = False Then
                StartNotifier()
            End If
        End If
        If isNotifyStart Then

            ' TimeHandler is a Date and the right side a short-time string, so the string is
            ' converted back to a Date and both hold only a clock minute. The block runs when the
            ' minute has changed since the last pass. Example: after a pass at 9:14 AM, further
            ' ticks during 9:14 are skipped and the first tick at 9:15 AM runs.
            If TimeHandler <> Format(Now, "t") Then
                getSmtpSetup(whichTimer)

                If isSchedTimerStart Then
                    ' curSchedInterval is in milliseconds, so it is divided by 60000 before
                    ' comparing with the configured minutes. With a setting of 0 the default
                    ' 300000 gives 5, which never equals 0, so this branch is taken each minute
                    ' while SetSchedTimerInterval finds nothing to change.
                    If curSchedInterval / 60000 <> nSetup.SchedNotifyInterval Then
                        SetSchedTimerInterval()
                        SchedTimer.AutoReset = True
                        SchedTimer.Start()
                    End If
                Else
                    ' Brings the schedule timer back if eRout had stopped it.
                    StartSchedTimer()
                End If

                If isNotifyDay(nSetup.NotifyDays) Then
                    ' Both sides are formatted as short time, so the send happens only in the
                    ' single minute that matches NotifyTime. If no tick is handled during that
                    ' minute, nothing is sent that day.
                    If Format(Now, "t") = Format(DateTime.Parse(nSetup.NotifyTime), "t") Then
                        ' Employees with pending register items are processed first and groups
                        ' after them, so dtNotified can keep a member already mailed individually
                        ' from getting a second message.
                        regEmpDT = getRegisterIDList(whichTimer)
                        If regEmpDT.Rows.Count > 0 Then
                            ' An empty list counts as success, so a day with nothing to send still
                            ' takes the success branch.
                            If emailSender(whichTimer, regEmpDT) Then regEmp = True
                        Else
                            regEmp = True
                        End If
                        ' methID 1 selects the query built by Helper.getRegGroupsSQL rather than
                        ' one employee's groups. This call is not inside a Try, so a database
                        ' error here ends the handler.
                        RegGroupList = getRegGroups("", 1)

                        If RegGroupList.Count > 0 Then
                            For Each TheGroup In RegGroupList
                                emailSender(whichTimer, getEmpOfGroups(whichTimer, TheGroup))
                                ' regGroup is set for every group whatever emailSender returns, so
                                ' only the employee pass can send the run to the failure branch.
                                regGroup = True
                            Next
                        Else
                            regGroup = True
                        End If

                        ' On success the notified list is cleared for the next day's run. On the
                        ' failure branch it is left as is, so codes added in this run are still
                        ' skipped by emailSender in later runs until a run reaches the clear.
                        If regEmp And regGroup Then
                            dtNotified.Rows.Clear()
                            ' Distinguishes a run that had recipients from an empty one, only for
                            ' the log text.
                            If regEmpDT.Rows.Count > 0 OrElse RegGroupList.Count > 0 Then
                                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Done email sending")
                            Else
                                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "No items for notification")
                            End If
                            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Notifier schedule ended")
                            WriteLogFile()
                            'clean these flags after each send 
                            regEmp = False
                            regGroup = False
                        Else
                            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Email sending Failed - Can't get Groups or Employees to email.")
                            WriteLogFile()
                        End If
                    End If
                Else
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "No notification set for " & Now.DayOfWeek.ToString)
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Notifier schedule ended")
                    WriteLogFile()

                End If
                ' Recorded after the work, so a pass that runs past a minute boundary records the
                ' minute it ended in, and the minutes in between get no pass.
                TimeHandler = Format(Now, "t")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Each tick rereads setup, fetches the crew chiefs to notify and sends each one an HTML table
    ''' of their schedule rows. It then records the cycle time so the next cycle picks up only later
    ''' changes. The first cycle after StartSchedTimer, and the first after the notify time on each
    ''' new day, is a full send.
    ''' </summary>
    Private Sub SchedTimer_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles SchedTimer.Elapsed
        Dim schedSent As Boolean = False
        Dim whichTimer As String = "Schedule"
        If ConfigurationManager.AppSettings("isConfigured") = 1 Then
            btnStart.Text = "Save Settings and Restart"
            If isSchedTimerStart = False Then
                StartSchedTimer()
            End If
        End If
        If isSchedTimerStart Then
            getSmtpSetup(whichTimer)

            Dim tmpError As String = ""
            Dim schedBuild As String
            Dim schedMsgHeader, schedMsgBody As String
            Dim CrewSchedList, schedInfo As DataTable
            Dim RowIterator As Integer

            schedBuild = ""
            schedMsgHeader = ""
            schedMsgBody = ""
            tmpError = ""
            Dim schedMsg As New StringBuilder
            CrewSchedList = getCrewChiefList(whichTimer)

            If CrewSchedList.Rows.Count > 0 Then
                ' The header does not depend on the chief, so it is built once per cycle; it costs
                ' one custom-field query per column label.
                schedMsgHeader = buildSchedMsgHeader(whichTimer, nSetup.EnableMsgCollapse)

                For RowIterator = 0 To CrewSchedList.Rows.Count - 1

                    ' Column 0 of the chief list is the employee code passed to the detail query;
                    ' a chief with no rows gets no message.
                    schedInfo = getSchedInfo(whichTimer, CrewSchedList.Rows(RowIterator)(0).ToString())
                    If schedInfo.Rows.Count > 0 Then
                        schedMsgBody = buildSchedMsgBody(whichTimer, nSetup.EnableMsgCollapse, schedInfo)

                        If nSetup.EnableMsgCollapse = False Then
                            ' The closing tags must match the header layout: the plain header
                            ' opened html and a table, the collapsed one a font element and a
                            ' table.
                            schedBuild = schedMsgHeader & schedMsgBody & "</tbody></table></html>" & vbCrLf

                        Else
                            schedBuild = schedMsgHeader & schedMsgBody & "</tbody></table></font>" & vbCrLf

                        End If
                        ' The same code is used for the address lookup in checkAndSend, which
                        ' picks the fixed schedule subject because whichTimer is not "Notify".
                        schedSent = checkAndSend(CStr(CrewSchedList.Rows(RowIterator).Item("EmpNotify")), schedBuild, "Schedule")
                    End If
                    ' Clear empties the rows; the next iteration replaces the table anyway.
                    schedInfo.Clear()

                Next
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Done Crew Schedule email sending")
            Else
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "No items for Crew Schedule Notification")
            End If

            'We need to set our next valid send time for the next cycle of this timer here
            If schedSendFull Then
                schedLastFullSend = Now 'Must set variable first because we use it to determine if we should call the sproc or not on next loop
                schedSendFull = False
            End If
            ' Taken after all sends; the next cycle passes this moment to the queries as its
            ' starting point.
            schedLastSentTime = Now

            CrewSchedList.Clear()
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Crew Schedule Notification ended")
            WriteLogFile()
        End If
    End Sub

    ''' <summary>
    ''' Returns the schedule mail's table header: Date, five custom-field labels and Est Hours. The
    ''' collapsed layout adds an empty first cell to line up with the [+] link column that the body
    ''' adds in that layout.
    ''' </summary>
    Private Function buildSchedMsgHeader(ByVal whichTimer As String, ByVal Collapse As Boolean) As String
        If Collapse = False Then
            Return "<html><table border='0' width=100% cellpadding='0' cellspacing='1' style='font-family: Arial; font-size: 10pt;'>" & _
                    "<tr>" & _
                " <td width = '20' align = 'left' ><b>Date</b></td>" & _
                " <td width ='100' align = 'left' ><b> " & getCustomField(whichTimer, "Job Number") & "</b></td>" & _
                " <td width ='100' align = 'left' ><b> " & getCustomField(whichTimer, "Job Name") & "</b></td>" & _
                " <td width ='100' align = 'left' ><b> " & getCustomField(whichTimer, "Job Status") & "</b></td>" & _
                " <td width ='100' align = 'left' ><b> " & getCustomField(whichTimer, "Task Code") & "</b></td>" & _
                " <td width ='200' align = 'left' ><b> " & getCustomField(whichTimer, "Client Name") & "</b></td>" & _
                 " <td width = '20' align = 'left' ><b>Est Hours</b></td>" & _
                 " </tr>" & _
                 "<tbody valign='top'>"
        Else
            Return "<font face ='Arial'><table border='1'><font face ='Arial' size=1>" & _
                "<tr>" & _
            "<td></td>" & _
            " <td width = '20' align = 'left' >Date</td width = '50' align = 'left'>" & _
            " <td> " & getCustomField(whichTimer, "Job Number") & "</td>" & _
            " <td> " & getCustomField(whichTimer, "Job Name") & "</td>" & _
            " <td> " & getCustomField(whichTimer, "Job Status") & "</td>" & _
            " <td> " & getCustomField(whichTimer, "TaskCode") & "</td>" & _
            " <td>" & getCustomField(whichTimer, "Client Name") & "</td>" & _
            " <td align = 'left'>Est Hours</td>" & _
            " </tr>" & _
            "</font><tbody valign='top'>"
        End If
    End Function

    ''' <summary>
    ''' Builds one table row per schedule row, plus a details part holding the work details, then
    ''' the site address and the notes when they are not empty, separated by line breaks. In the
    ''' collapsed layout the details sit in a div with id divN, hidden by default, beside a [+]
    ''' link; otherwise they go in a second row spanning the table. The schedule date is reparsed
    ''' and shown as yyyy.MM.dd, and DtSchedInfo is only read.
    ''' </summary>
    Private Function buildSchedMsgBody(ByVal whichTimer As String, ByVal Collapse As Boolean, ByRef DtSchedInfo As DataTable) As String
        Dim SchedMsgBody As String = ""
        Dim divID As String = ""
        Dim divInfo As String = ""
        For intC = 0 To DtSchedInfo.Rows.Count - 1
            ' The id uses the row index, so ids are unique within one message but repeat across
            ' different chiefs' messages.
            divID = "div" & intC.ToString
            divInfo = DtSchedInfo.Rows(intC).Item("WorkDetails") & "<br>"
            If DtSchedInfo.Rows(intC).Item("SiteAddress") <> "" Then
                divInfo &= DtSchedInfo.Rows(intC).Item("SiteAddress") & "<br>"
            End If
            If DtSchedInfo.Rows(intC).Item("Notes") <> "" Then
                divInfo &= "NOTES: " & DtSchedInfo.Rows(intC).Item("Notes")
            End If
            If Collapse = True Then
                SchedMsgBody &= "<font face ='" & "Arial" & "'>" & _
                                "<tr> " & _
                                "<td> " & "<a href='" & "javascript:;" & "' onmousedown= '" & "if(document.getElementById(' '" & divID & "' ').style.display == 'none')" & _
                                "{document.getElementById('mydiv').style.display = 'block'; }" & _
                                "else{ document.getElementById('mydiv').style.display = 'none'; }" & _
                                "'>[+]</a> " & "</td>" & _
                                "<td> " & Format(DateTime.Parse(DtSchedInfo.Rows(intC).Item("ScheduleDate")), "yyyy.MM.dd") & "</td>" & _
                                "<td> " & DtSchedInfo.Rows(intC).Item("JobNo") & "</td> " & _
                                "<td> " & DtSchedInfo.Rows(intC).Item("JobName") & "</td> " & _
                                "<td> " & DtSchedInfo.Rows(intC).Item("JobStatus") & "</td> " & _
                                "<td> " & DtSchedInfo.Rows(intC).Item("TaskCode") & "</td> " & _
                                "<td> " & DtSchedInfo.Rows(intC).Item("ClientName") & "</td> " & _
                                "<td> " & DtSchedInfo.Rows(intC).Item("EstHours") & "</td> " & _
                                "</tr>" & _
                                 "</font>" & _
                                 "<font face ='" & "Arial" & "' size=3>" & _
                                 "<tr> " & _
                                 "<td> " & "</td> " & _
                                 "<td>" & _
                                 "<td>" & _
                                 "<div id=" & divID & " style='" & "display:none" & "'>" & divInfo & "</div>" & "</td>" & _
                                 "</td> <td></td> <td> </td> <td> </td> <td> </td></tr></font>"
            Else
                SchedMsgBody &= "<tr> " & _
                                "<td width = '80'> " & Format(DateTime.Parse(DtSchedInfo.Rows(intC).Item("ScheduleDate")), "yyyy.MM.dd") & "</td>" & _
                                "<td width = '100' ><b> " & DtSchedInfo.Rows(intC).Item("JobNo") & "</b></td> " & _
                                "<td width = '100' > " & DtSchedInfo.Rows(intC).Item("JobName") & "</td> " & _
                                "<td width = '50' > " & DtSchedInfo.Rows(intC).Item("JobStatus") & "</td> " & _
                                "<td width = '100' ><b> " & DtSchedInfo.Rows(intC).Item("TaskCode") & "</b></td> " & _
                                "<td width = '200'>" & DtSchedInfo.Rows(intC).Item("ClientName") & "</td> " & _
                                "<td width = '20'>" & DtSchedInfo.Rows(intC).Item("EstHours") & "</td> " & _
                                "</tr>" & _
                                "<tr> " & _
                                "<td> " & "</td> " & _
                                "<td colspan = '900' >" & divInfo & "</td> " & _
                                "</tr>"
            End If

        Next
        Return SchedMsgBody
    End Function
    ''' <summary>
    ''' Turns the NotifyDays bit mask into a 7-character binary string and tests the character at
    ''' today's position. Characters run from bit 6 on the left to bit 0 on the right, and defToday
    ''' maps Sunday to index 0 (bit value 64) and Monday to index 6 (bit value 1). Example: 65 gives
    ''' "1000001", enabled on Sunday and Monday; 0 enables no day. Values above 127 widen the string
    ''' to 15 characters, so the indexes then fall on bits 14 to 8.
    ''' </summary>
    Private Function isNotifyDay(ByVal days As Integer) As Boolean
        Dim daysBool As Boolean = False
        Dim bin As String = cBin(days)
        If bin(defToday) = "1" Then
            daysBool = True
        End If

        Return daysBool
    End Function

    ''' <summary>
    ''' The reversed order makes each weekday line up with one bit of cBin's output: Monday 1,
    ''' Tuesday 2, Wednesday 4, Thursday 8, Friday 16, Saturday 32, Sunday 64.
    ''' </summary>
    Private Function defToday() As Integer   ' 0 = sunday ... 6 = monday
        Dim today As Integer = 0
        If Now.DayOfWeek = DayOfWeek.Monday Then
            today = 6
        ElseIf Now.DayOfWeek = DayOfWeek.Tuesday Then
            today = 5
        ElseIf Now.DayOfWeek = DayOfWeek.Wednesday Then
            today = 4
        ElseIf Now.DayOfWeek = DayOfWeek.Thursday Then
            today = 3
        ElseIf Now.DayOfWeek = DayOfWeek.Friday Then
            today = 2
        ElseIf Now.DayOfWeek = DayOfWeek.Saturday Then
            today = 1
        ElseIf Now.DayOfWeek = DayOfWeek.Sunday Then
            today = 0
        End If
        Return today
    End Function

    ''' <summary>
    ''' For each employee code in dtinf (column 0, also read as EmpNotify) that is not yet in
    ''' dtNotified, builds an HTML table of that employee's own and group register items and mails
    ''' it. Each code that was sent is added to dtNotified. Nothing happens when EnableNotify is
    ''' off.
    ''' </summary>
    Private Function emailSender(ByVal whichTimer As String, ByVal dtinf As DataTable) As Boolean
        Dim sentEmail As Boolean = False
        Dim emailDetails As String = ""
        Dim SB As StringBuilder
        Dim empRegList, empGrpList As DataTable
        SB = New StringBuilder
        If nSetup.EnableNotify Then
            For intCount = 0 To dtinf.Rows.Count - 1
                ' The header is rebuilt for every employee, each time issuing one custom-field
                ' query per column.
                If (nSetup.EnableMsgCollapse = False) Then

                    emailDetails = "<html><table border='0' width=100% cellpadding='0' cellspacing='1' style='font-family: Arial; font-size: 10pt;'><tr>" & _
                               " <td width ='100' align = 'left' ><b> " & getCustomField(whichTimer, "Job Number") & "</b></td>" & _
                               " <td width = '200' align = 'left' ><b>" & getCustomField(whichTimer, "Client Code") & "</b></td>" & _
                               " <td align = 'left'><b> " & getCustomField(whichTimer, "Job Name") & "</b></td>" & _
                               " <td align = 'left'><b> " & getCustomField(whichTimer, "Job Status") & "</b></td>" & _
                               " <td width = '20' align = 'left' ><b>" & getCustomField(whichTimer, "Reg Date") & "</b></td>" & _
                               " <td width = '50' align = 'left' ><b>" & getCustomField(whichTimer, "Reg Type") & "</b></td>" & _
                               " <td align = 'left'><b> " & getCustomField(whichTimer, "Reg Status") & "</b></td>" & _
                               " <td align = 'left' width='100'><b> " & getCustomField(whichTimer, "Re") & "</b></td>" & _
                               " </tr><tbody valign='top'>"

                Else
                    emailDetails = "<font face ='Arial'><table border='1'><font face ='Arial' size=1>" & _
                                "<tr>" & _
                            "<td></td>" & _
                            " <td> " & getCustomField(whichTimer, "Job Number") & "</td>" & _
                            " <td>" & getCustomField(whichTimer, "Client Code") & "</td>" & _
                            " <td>" & getCustomField(whichTimer, "Job Name") & "</td>" & _
                            " <td>" & getCustomField(whichTimer, "Job Status") & "</td>" & _
                            " <td width = '20' align = 'left' >" & getCustomField(whichTimer, "Reg Date") & "</td>" & _
                            " <td width = '50' align = 'left'>" & getCustomField(whichTimer, "Reg Type") & "</td>" & _
                            " <td>" & getCustomField(whichTimer, "Reg Status") & "</td>" & _
                            " <td align='left' width='100'>" & getCustomField(whichTimer, "Re") & "</td>" & _
                            " </tr></font><tbody valign='top'>"
                End If

                ' methID 1 is the normal register query and 0 the simple-notify variant; the same
                ' value goes to both the employee and the group query.
                Dim methID As Integer = 1
                If nSetup.UseSimpleNotify Then
                    methID = 0
                End If

                If isNotified(dtinf.Rows(intCount).Item(0).ToString) = False Then 'check if employee code has notification sent
                    empRegList = getRegisterList(whichTimer, methID, dtinf.Rows(intCount).Item(0).ToString)
                    empGrpList = getGroupRegisterList(whichTimer, methID, dtinf.Rows(intCount).Item(0).ToString)
                    ' Both tables share one schema and have no primary key, so Merge appends every
                    ' group row; an item returned by both queries is listed twice.
                    empRegList.Merge(empGrpList)

                    ' Sorting on the DateTime copy of the date orders items chronologically,
                    ' newest first, which the text column would not; in descending order, rows
                    ' with no date sort after dated ones. Ties are broken by job reference and
                    ' then client code, both descending.
                    empRegList.DefaultView.Sort = "dteRegisterDateSort DESC, strJobReference DESC, strClientCode DESC"
                    Dim divID As String = ""
                    Dim rowCounter As Integer = 0
                    For Each data As DataRowView In empRegList.DefaultView
                        divID = "div" & rowCounter.ToString
                        ' Names such as jobName and jobStatus find the JobName and JobStatus
                        ' columns because DataTable column lookup falls back to ignoring case. The
                        ' date text is reparsed and reformatted as yyyy.MM.dd.
                        emailDetails &= msgFormatter(nSetup.EnableMsgCollapse, CStr(data.Item("EmpNotify")), CStr(data.Item("strJobReference")), CStr(data.Item("Details")), CStr(data.Item("strClientCode")), Format(DateTime.Parse(data.Item("dteRegisterDate")), "yyyy.MM.dd"), CStr(data.Item("strRegisterType")), CStr(data.Item("re")), CStr(data.Item("jobName")), CStr(data.Item("jobStatus")), CStr(data.Item("regStatus")), divID)
                        rowCounter += 1
                    Next

                    emailDetails &= "</tbody></table></html>" & vbCrLf
                    ' True once any employee of the list was sent to, not only the last one.
                    If checkAndSend(CStr(dtinf.Rows(intCount).Item("EmpNotify")), emailDetails, "Notify") Then
                        sentEmail = True
                        Me.dtNewRowNotified = dtNotified.NewRow
                        dtNewRowNotified.Item("EmpNotified") = dtinf.Rows(intCount).Item(0).ToString
                        dtNotified.Rows.Add(dtNewRowNotified)
                    End If

                End If
            Next
        End If
        Return sentEmail
    End Function

    ''' <summary>
    ''' Looks up the employee's address and sends msg by the route chosen in setup: nothing for a
    ''' blank or invalid address, the local SMTP host when UseLocalSmtp is on, otherwise EWS or the
    ''' configured SMTP server. The result is True whenever a send route was taken; the Boolean the
    ''' send helpers return is not used. whichTimer "Notify" selects the setup subject, and any
    ''' other value the fixed schedule subject.
    ''' </summary>
    Private Function checkAndSend(ByVal empcode As String, ByVal msg As String, ByVal whichTimer As String) As Boolean
        Dim sentEmail As Boolean = False
        Dim subj As String = ""

        ' GetEmpEmail runs its query on every call: here once for the test and again for each
        ' later use of the address.
        If GetEmpEmail(empcode) <> "" Then
            Dim toEmail As String = GetEmpEmail(empcode)
            ' The stored sender is Base64 text; DecryptString turns it back into the address used
            ' as From.
            Dim sendFrom As String = DecryptString(nSetup.sender)
            Dim SB As StringBuilder = New StringBuilder

            If whichTimer = "Notify" Then
                subj = nSetup.NotifySubj
            Else
                subj = "Scheduled Jobs/Tasks"
            End If

            If Helper.IsEmailValid(toEmail) = False Then

                mLogMessage.Append(Now.ToString("yyyy.MM.dd hh:mm tt: "))
                mLogMessage.Append("Invalid email (" & toEmail & ") ")
                mLogMessage.AppendLine(empcode & " , can't sent message.")

            ElseIf nSetup.UseLocalSmtp Then
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Sending a " & whichTimer & " e-mail message to " & empcode & "(" & toEmail & ") using the local SMTP host ")
                sendLocalSMTPEmail_2(toEmail, sendFrom, subj, msg)
                sentEmail = True

            Else
                mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Sending a " & whichTimer & " e-mail message to " & empcode & "(" & toEmail & ") using defined SMTP settings")
                If nSetup.IsExchange Then
                    sendEmailEws(GetEmpEmail(empcode), DecryptString(nSetup.sender), subj, msg)
                Else
                    sendEmail_2(GetEmpEmail(empcode), DecryptString(nSetup.sender), subj, msg)
                End If
                sentEmail = True
            End If
        Else
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Cannot send to a blank email address of " & empcode)
        End If
        Return sentEmail
    End Function

    ''' <summary>
    ''' Returns register items for every group the employee belongs to, in the same twelve-column
    ''' shape as getRegisterList so that the two can be merged. It opens one connection and runs one
    ''' query per group. On any error it runs eRout, shows a message box, logs the error and returns
    ''' the rows gathered so far.
    ''' </summary>
    Private Function getGroupRegisterList(ByVal whichTimer As String, ByVal methodID As Integer, ByVal emp As String) As DataTable
        Dim Result As New DataTable

        Dim dtCol_EmpNotify As New DataColumn("EmpNotify")
        Dim dtCol_JobRef As New DataColumn("strJobReference")
        Dim dtCol_Details As New DataColumn("Details")
        Dim dtCol_ClientCode As New DataColumn("strClientCode")
        Dim dtCol_regDate As New DataColumn("dteRegisterDate")
        Dim dtCol_regType As New DataColumn("strRegisterType")
        Dim dtCol_regCounter As New DataColumn("Counter")
        Dim dtCol_regRe As New DataColumn("re")
        Dim dtCol_jobName As New DataColumn("JobName")
        Dim dtCol_jobStatus As New DataColumn("JobStatus")

        Dim dtCol_regStatus As New DataColumn("RegStatus")
        ' DateTime copy of the register date, used only for sorting; the text column is the one
        ' displayed.
        Dim dtCol_regDatesort As New DataColumn("dteRegisterDateSort")

        Dim dtNewRow As DataRow
        dtCol_EmpNotify.DataType = GetType(System.String)
        dtCol_JobRef.DataType = GetType(System.String)
        dtCol_Details.DataType = GetType(System.String)
        dtCol_ClientCode.DataType = GetType(System.String)
        dtCol_regDate.DataType = GetType(System.String)
        dtCol_regType.DataType = GetType(System.String)
        dtCol_regCounter.DataType = GetType(System.String)
        dtCol_regRe.DataType = GetType(System.String)
        dtCol_jobName.DataType = GetType(System.String)
        dtCol_jobStatus.DataType = GetType(System.String)
        dtCol_regStatus.DataType = GetType(System.String)
        dtCol_regDatesort.DataType = GetType(System.DateTime)

        Result.Columns.Add(dtCol_EmpNotify)
        Result.Columns.Add(dtCol_JobRef)
        Result.Columns.Add(dtCol_Details)
        Result.Columns.Add(dtCol_ClientCode)
        Result.Columns.Add(dtCol_regDate)
        Result.Columns.Add(dtCol_regType)
        Result.Columns.Add(dtCol_regCounter)
        Result.Columns.Add(dtCol_regRe)
        Result.Columns.Add(dtCol_jobName)
        Result.Columns.Add(dtCol_jobStatus)
        Result.Columns.Add(dtCol_regStatus)
        Result.Columns.Add(dtCol_regDatesort)

        Try
            ' getRegGroups with its default methID 0 returns this employee's group codes.
            Dim groupList As List(Of String) = getRegGroups(emp)
            For Each elmnt As String In groupList
                Using con As IDbConnection = Helper.getConDB(getcon)
                    con.Open()

                    Using cmd As IDbCommand = con.CreateCommand
                        ' Format replaces the slash with the current culture's date separator, so
                        ' the date text passed to the query depends on regional settings.
                        Dim dateNow As String = Format(Now, "MM/dd/yyyy")
                        cmd.CommandText = Helper.getGroupRegisterListSQL(methodID, dateNow, elmnt, nSetup.RemindOnceOnly)
                        cmd.CommandType = CommandType.Text
                        Using dr As IDataReader = cmd.ExecuteReader
                            While dr.Read
                                dtNewRow = Result.NewRow
                                If IsDBNull(dr.GetValue(0)) Then
                                    dtNewRow.Item("EmpNotify") = ""
                                Else
                                    dtNewRow.Item("EmpNotify") = dr.GetValue(0)
                                End If

                                If IsDBNull(dr.GetValue(1)) Then
                                    dtNewRow.Item("strJobReference") = ""
                                Else
                                    dtNewRow.Item("strJobReference") = dr.GetValue(1)
                                End If
                                ' A null or empty details value becomes a non-breaking space so
                                ' that the HTML details cell is never empty.
                                If IsDBNull(dr.GetValue(6)) Then
                                    dtNewRow.Item("Details") = "&nbsp;"
                                ElseIf dr.GetValue(6) = "" Then
                                    dtNewRow.Item("Details") = "&nbsp;"
                                Else
                                    dtNewRow.Item("Details") = dr.GetValue(6)
                                End If
                                If IsDBNull(dr.GetValue(2)) Then
                                    dtNewRow.Item("strClientCode") = ""
                                Else
                                    dtNewRow.Item("strClientCode") = dr.GetValue(2)
                                End If
                                If IsDBNull(dr.GetValue(3)) Then
                                    dtNewRow.Item("dteRegisterDate") = ""
                                Else
                                    ' Assigning the reader value to a String column stores its
                                    ' text form.
                                    dtNewRow.Item("dteRegisterDate") = dr.GetValue(3)
                                End If

                                If IsDBNull(dr.GetValue(3)) Then
                                    dtNewRow.Item("dteRegisterDateSort") = DBNull.Value
                                Else
                                    dtNewRow.Item("dteRegisterDateSort") = dr.GetValue(3)
                                End If

                                If IsDBNull(dr.GetValue(4)) Then
                                    dtNewRow.Item("strRegisterType") = ""
                                Else
                                    dtNewRow.Item("strRegisterType") = dr.GetValue(4)
                                End If

                                If IsDBNull(dr.GetValue(5)) Then
                                    dtNewRow.Item("Counter") = ""
                                Else
                                    dtNewRow.Item("Counter") = dr.GetValue(5)
                                End If
                                If IsDBNull(dr.GetValue(7)) Then
                                    dtNewRow.Item("re") = ""
                                Else
                                    dtNewRow.Item("re") = dr.GetValue(7)
                                End If
                                If IsDBNull(dr.GetValue(8)) Then
                                    dtNewRow.Item("JobName") = ""
                                Else
                                    dtNewRow.Item("JobName") = dr.GetValue(8)
                                End If
                                If IsDBNull(dr.GetValue(9)) Then
                                    dtNewRow.Item("JobStatus") = ""
                                Else
                                    dtNewRow.Item("JobStatus") = dr.GetValue(9)
                                End If

                                If IsDBNull(dr.GetValue(10)) Then
                                    dtNewRow.Item("RegStatus") = ""
                                Else
                                    dtNewRow.Item("RegStatus") = dr.GetValue(10)
                                End If
                                Result.Rows.Add(dtNewRow)
                            End While
                        End Using
                    End Using
                    con.Close()
                End Using
            Next
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to get Register List ERROR :  " & ex.ToString)
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occurred during the attempt to get Register List ERROR : " & ex.ToString)
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Returns column 0 of each result row as text. methID 0 lists one employee's group codes with
    ''' a parameterized query; methID 1 uses Helper.getRegGroupsSQL for the current date and
    ''' simple-notify setting and ignores emp. There is no error handling here, so failures reach
    ''' the caller.
    ''' </summary>
    Private Function getRegGroups(ByVal emp As String, Optional ByVal methID As Integer = 0) As List(Of String)
        Dim Result As New List(Of String)
        Using con As IDbConnection = Helper.getConDB(getcon)
            con.Open()
            Using cmd As IDbCommand = con.CreateCommand
                Dim dateNow As String = Format(Now, "MM/dd/yyyy")
                If methID = 0 Then
                    cmd.CommandText = "SELECT GroupCode FROM tblEmployeesGroups WHERE EmpCode = @EmpCode"
                    Dim empParam As IDbDataParameter = cmd.CreateParameter()
                    empParam.ParameterName = "@EmpCode"
                    ' A null code is sent as an empty string rather than as a null parameter
                    ' value.
                    empParam.Value = If(emp, "")
                    cmd.Parameters.Add(empParam)
                ElseIf methID = 1 Then
                    cmd.CommandText = Helper.getRegGroupsSQL(dateNow, nSetup.UseSimpleNotify)
                End If
                Using dr As IDataReader = cmd.ExecuteReader
                    While dr.Read
                        Result.Add(dr.GetValue(0).ToString)
                    End While
                    Return Result
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the employee codes of one group as a one-column EmpNotify table, the shape
    ''' emailSender expects. On error it runs eRout, shows a message box, logs the error and returns
    ''' what it has.
    ''' </summary>
    Private Function getEmpOfGroups(ByVal whichTimer As String, ByVal group As String, Optional ByVal methID As Integer = 0) As DataTable
        Dim Result As New DataTable
        Dim dtCol_EmpNotify As New DataColumn("EmpNotify")
        Dim dtNewRow As DataRow

        dtCol_EmpNotify.DataType = GetType(System.String)

        Result.Columns.Add(dtCol_EmpNotify)
        Try
            Using con As IDbConnection = Helper.getConDB(getcon)
                con.Open()
                Using cmd As IDbCommand = con.CreateCommand
                    cmd.CommandText = "SELECT EmpCode FROM tblEmployeesGroups WHERE GroupCode = @GroupCode"
                    Dim groupParam As IDbDataParameter = cmd.CreateParameter()
                    groupParam.ParameterName = "@GroupCode"
                    groupParam.Value = If(group, "")
                    cmd.Parameters.Add(groupParam)
                    cmd.CommandType = CommandType.Text
                    Using dr As IDataReader = cmd.ExecuteReader
                        While dr.Read
                            dtNewRow = Result.NewRow
                            dtNewRow.Item(0) = dr.GetValue(0)
                            Result.Rows.Add(dtNewRow)
                        End While
                    End Using
                End Using
                con.Close()
            End Using
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to get Register Employee List ERROR : " & ex.ToString)
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occurred during the attempt to get Register Employee List ERROR : " & ex.ToString)
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Linear search of dtNotified for the code; it keeps scanning after a match and returns False
    ''' for an empty table.
    ''' </summary>
    Private Function isNotified(ByVal val As String) As Boolean
        Dim notified As Boolean = False
        If dtNotified.Rows.Count > 0 Then
            For count = 0 To dtNotified.Rows.Count - 1
                If dtNotified.Rows(count).Item(0).ToString = val Then notified = True
            Next
        End If
        Return notified
    End Function

    ''' <summary>
    ''' Sends one high-priority UTF-8 HTML message through the configured SMTP server with
    ''' SendAsync, using the decoded user name and password, and sends nothing when sendto is empty.
    ''' SendAsync returns before delivery, so the "sent" log line records that sending began, and
    ''' the catch only sees errors raised while starting it. This four-argument Sub is separate from
    ''' the three-argument sendEmail Function used by the workflow queue.
    ''' </summary>
    Private Sub sendEmail(ByVal sendto As String, ByVal sendFrom As String, ByVal subj As String, ByVal msg1 As String)
        If IsDBNull(sendto) Then
        Else
            If sendto = "" Then
            Else
                Dim mail As New MailMessage
                mail.To.Add(sendto)
                mail.From = New MailAddress(sendFrom, sendFrom, System.Text.Encoding.UTF8)
                mail.Subject = subj
                mail.SubjectEncoding = System.Text.Encoding.UTF8
                mail.Body = msg1
                mail.BodyEncoding = System.Text.Encoding.UTF8
                mail.IsBodyHtml = True
                mail.Priority = MailPriority.High
                ' Host, port and SSL all come from nSetup, so getSmtpSetup must have run first.
                Dim client As New SmtpClient
                client.Credentials = New System.Net.NetworkCredential(DecryptString(nSetup.NotifySmtpUser), DecryptString(nSetup.NotifySmtpPass))
                client.Port = CInt(nSetup.NotifySmtpPort)
                client.Host = nSetup.NotifySmtpServer
                client.EnableSsl = (nSetup.NotifySmtpUseSSL)
                Dim userState As Object = (mail)
                Try
                    client.SendAsync(mail, userState)
                    Dim ERL As New ErrorLogReader
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Email " & subj & " sent to " & sendto)
                Catch ex As Exception
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occured during attempt to send email using configured smtp; ERROR : " & ex.ToString)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends an HTML message to an EWS endpoint through the ExchangeFactory, returning False and
    ''' logging when Initialize or SendItem throws. The endpoint is the EwsUrl app setting when
    ''' present; otherwise it is the SMTP server name followed by the fixed ews/exchange.asmx path,
    ''' with https when SSL is on and http when it is off.
    ''' </summary>
    Private Function sendEmailEws(ByVal sendto As String, ByVal sendfrom As String, ByVal subj As String, ByVal msg1 As String) As Boolean
        Dim emailAdd As New Calbefen.Library.ExchangeServices.Exchange2007WebServices.EmailAddressType
        emailAdd.EmailAddress = sendto
        Dim mailMsg As New Calbefen.Library.ExchangeServices.Exchange2007WebServices.MessageType
        mailMsg.ToRecipients = New Calbefen.Library.ExchangeServices.Exchange2007WebServices.EmailAddressType() {emailAdd}
        mailMsg.Subject = subj
        mailMsg.Body = New Calbefen.Library.ExchangeServices.Exchange2007WebServices.BodyType
        mailMsg.Body.BodyType1 = Calbefen.Library.ExchangeServices.Exchange2007WebServices.BodyTypeType.HTML
        mailMsg.Body.Value = msg1
        ' The factory is created once and reused; credentials and URL are applied again on every
        ' send.
        If mef Is Nothing = True Then
            mef = New ExchangeFactory
        End If

        Dim EwsUrl As String = System.Configuration.ConfigurationManager.AppSettings("EwsUrl")
        If String.IsNullOrEmpty(EwsUrl) Then
            EwsUrl = String.Format("://{0}/ews/exchange.asmx", nSetup.NotifySmtpServer)
            If nSetup.NotifySmtpUseSSL Then
                EwsUrl = "https" & EwsUrl
            Else
                EwsUrl = "http" & EwsUrl
            End If
        End If

        Dim successful As Boolean = True
        Try
            ' User and password are stored Base64-encoded in setup and decoded here; the third
            ' argument is passed empty.
            mef.Initialize(DecryptString(nSetup.NotifySmtpUser), DecryptString(nSetup.NotifySmtpPass), "", EwsUrl)
            mef.SendItem(Nothing, mailMsg)
        Catch ex As System.Exception
            successful = False
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Exception caught in SendEmailEws(): {0}" & ex.ToString())
        End Try

        If successful Then
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Email sent to " & sendto)
        End If
        Return successful
    End Function

    ''' <summary>
    ''' Sends one HTML message synchronously through the configured SMTP server and returns True
    ''' only when no failure was logged. When a recipient is reported busy or unavailable, it waits
    ''' 5 seconds, blocking the calling thread, and tries once more. Any other recipient failure or
    ''' exception returns False.
    ''' </summary>
    Private Function sendEmail_2(ByVal sendto As String, ByVal sendFrom As String, ByVal subj As String, ByVal msg1 As String) As Boolean
        Dim successful As Boolean = True
        Dim mail As MailMessage = Nothing
        Dim client As SmtpClient = Nothing

        Try
            ' Instantiate a new instance of MailMessage
            mail = New MailMessage(sendFrom, sendto)

            ' Set the subject of the mail message
            mail.IsBodyHtml = True
            mail.Subject = subj
            ' Set the body of the mail message
            mail.Body = msg1

            ' CInt converts the port text kept by getSmtpSetup.
            client = New SmtpClient(nSetup.NotifySmtpServer, CInt(nSetup.NotifySmtpPort))
            client.Credentials = New System.Net.NetworkCredential(DecryptString(nSetup.NotifySmtpUser), DecryptString(nSetup.NotifySmtpPass))

            client.EnableSsl = (nSetup.NotifySmtpUseSSL)
            ' Send the mail message
            client.Send(mail)

        Catch ex As SmtpFailedRecipientsException
            ' One retry per failed-recipient entry; with the single recipient used here, that is
            ' at most one retry.
            For i = 0 To ex.InnerExceptions.Length - 1
                Dim status As SmtpStatusCode = ex.InnerExceptions(i).StatusCode
                If status = SmtpStatusCode.MailboxBusy OrElse status = SmtpStatusCode.MailboxUnavailable Then
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Delivery failed - retrying in 5 seconds.")
                    Thread.Sleep(5000)
                    Try
                        client.Send(mail)
                    Catch exRetry As Exception
                        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Failed to deliver message to " & sendto & " - " & exRetry.Message)
                        successful = False
                    End Try
                Else
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Failed to deliver message to " & sendto & " - " & ex.InnerExceptions(i).FailedRecipient)
                    successful = False
                End If
            Next

        Catch ex As Exception
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Exception caught in RetryIfBusy(): {0}" & ex.ToString)
            successful = False
        End Try

        If successful Then
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Email sent to " & sendto)
        End If
        Return successful
    End Function

    Private Function locEmailAs() As String
        Dim loc1 As String = ""
        Using con As IDbConnection = Helper.getConDB(getcon)
            con.Open()
            Using cmd As IDbCommand = con.CreateCommand
                cmd.CommandText = Helper.getComEmail
                cmd.CommandType = CommandType.Text
                Using dr As IDataReader = cmd.ExecuteReader
                    dr.Read()
                    If IsDBNull(dr.GetValue(0)) = True Then
                        If IsDBNull(dr.GetValue(1)) = True Then
                            loc1 = "administrator@localhost.com"
                        Else
                            loc1 = "administrator" & "@" & parseURLtoEmail(dr.GetValue(1))
                        End If
                    Else
                        loc1 = dr.GetValue(0)
                    End If

                End Using
            End Using
            con.Close()
        End Using
        Return loc1
    End Function

    Private Function parseURLtoEmail(ByVal str As String) As String
        Dim result As String = ""
        Dim newStr As String = ""
        For i = 0 To 3
            newStr = newStr & str(i)
        Next
        If newStr.ToLower() = "www." Then
            For i = 4 To str.Length - 1
                result = result & str(i)
            Next
        Else
            result = str
        End If
        Return result
    End Function

    Private Sub sendLocalSMTPEmail(ByVal sendto As String, ByVal sendFrom As String, ByVal subj As String, ByVal msg As String)
        Try
            If IsDBNull(sendto) Then
            Else
                If sendto = "" Then
                Else
                    If nSetup.UseLocalSmtp Then sendFrom = locEmailAs()

                    Dim newMessage As New System.Net.Mail.MailMessage
                    newMessage.From = New System.Net.Mail.MailAddress(sendFrom)
                    newMessage.To.Add(sendto)
                    newMessage.Subject = subj
                    newMessage.Body = msg
                    newMessage.IsBodyHtml = True
                    Dim sSmtp As New System.Net.Mail.SmtpClient("127.0.0.1")
                    sSmtp.Send(newMessage)
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Email " & subj & " was sent to " & sendto)
                End If
            End If
        Catch ex As Exception
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occured during attempt to send email using local smtp; ERROR : " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Local-host counterpart of sendEmail_2, with the same single retry for busy or unavailable
    ''' mailboxes. locEmailAs and the MailMessage constructor run before the Try, so a database
    ''' error or an address the constructor rejects throws to the caller instead of returning False.
    ''' </summary>
    Private Function sendLocalSMTPEmail_2(ByVal sendto As String, ByVal sendFrom As String, ByVal subj As String, ByVal msg As String) As Boolean
        Dim successful As Boolean = True

        Dim fromEmail As String = sendFrom
        If nSetup.UseLocalSmtp Then fromEmail = locEmailAs()
        Dim mail As MailMessage = New MailMessage(fromEmail, sendto)

        ' Set the subject of the mail message
        mail.IsBodyHtml = True
        mail.Subject = subj
        ' Set the body of the mail message
        mail.Body = msg

        ' No port is given, so the client's default port is used.
        Dim client As SmtpClient = New SmtpClient("127.0.0.1")

        ' Send the mail message
        Try
            client.Send(mail)
        Catch ex As SmtpFailedRecipientsException
            For i = 0 To ex.InnerExceptions.Length - 1
                Dim status As SmtpStatusCode = ex.InnerExceptions(i).StatusCode
                If status = SmtpStatusCode.MailboxBusy OrElse status = SmtpStatusCode.MailboxUnavailable Then
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Delivery failed - retrying in 5 seconds.")
                    Thread.Sleep(5000)
                    Try
                        client.Send(mail)
                    Catch exRetry As Exception
                        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Failed to deliver message to " & sendto & " - " & exRetry.Message)
                        successful = False
                    End Try
                Else
                    mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Failed to deliver message to " & sendto & " - " & ex.InnerExceptions(i).FailedRecipient)
                    successful = False
                End If
            Next
        Catch ex As Exception
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Exception caught in RetryIfBusy(): {0}" & ex.ToString)
            successful = False
        End Try

        If successful Then
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Email sent to " & sendto)
        End If
        Return successful

    End Function

    ''' <summary>
    ''' Returns the e-mail address for the employee code, or an empty string when no row matches or
    ''' the address is null; if several rows match, the last one wins. Quotes in the code are
    ''' doubled before it is placed in the SQL text, which then passes through Helper.TSQLtoAccess.
    ''' </summary>
    Private Function GetEmpEmail(ByVal id As String) As String

        Dim email As String = ""

        Using con As IDbConnection = Helper.getConDB(getcon)
            con.Open()
            Using cmd As IDbCommand = con.CreateCommand
                cmd.CommandText = Helper.TSQLtoAccess("SELECT strEmployeeEMail, [Employee Code] FROM dbo.tblEmployees WHERE [Employee Code] = '" & Replace(id, "'", "''") & "'")
                cmd.CommandType = CommandType.Text
                Using dr As IDataReader = cmd.ExecuteReader
                    While dr.Read
                        If IsDBNull(dr.GetValue(0)) = False Then
                            email = CStr(dr.GetValue(0))
                        Else
                            email = ""
                        End If

                    End While
                End Using
            End Using
            con.Close()
        End Using

        Return email
    End Function

    ''' <summary>
    ''' Formats one register item as table rows in the emailSender header order: job, client, job
    ''' name, job status, date, type, register status and re. The collapsed layout puts Details
    ''' unchanged in a hidden div with id divID behind a [+] link; the plain layout puts it in a
    ''' second row spanning the table.
    ''' </summary>
    Private Function msgFormatter(ByVal collapse As Boolean, ByVal empID As String, ByVal jobNo As String, ByVal Details As String, ByVal client As String, ByVal mydate As String, ByVal type As String, ByVal re As String, ByVal jobName As String, ByVal jobStatus As String, ByVal regStatus As String, ByVal divID As String) As String
        Dim msg As String = ""

        If collapse Then
            msg = "<font face ='" & "Arial" & "'><tr>" & _
                   " <td> <a href='javascript:;' onmousedown= '" & "if(document.getElementById(' '" & divID & "' ').style.display == 'none')" & _
                            "{document.getElementById('mydiv').style.display = 'block'; }" & _
                            "else{ document.getElementById('mydiv').style.display = 'none'; }" & _
                            "'>[+]</a> </td>" & _
                            "<td> " & jobNo & "</td>" & _
                            " <td>" & client & "</td>" & _
                            " <td>" & jobName & "</td>" & _
                            " <td>" & jobStatus & "</td>" & _
                            " <td>" & mydate & "</td>" & _
                            " <td>" & type & "</td>" & _
                            " <td>" & regStatus & "</td>" & _
                            " <td>" & re & "</td></tr></font>" & _
                            "<font face ='" & "Arial" & "' size=3><tr>" & _
                            " <td> </td> <td colspan = '900'> <div id=" & divID & " style='" & "display:none" & "'>" & Details & "</div> </td></td> <td></td> <td> </td> <td> </td> <td> </td></tr></font>"

        Else
            ' DetailsFormater runs before preFor, so the 999-character cut counts the inserted
            ' line-break tags and spaces as well as the original text.
            msg = "<tr>" & _
                 " <td width = '100' ><b> " & jobNo & "</b></td>" & _
                 " <td width = '200'>" & client & "</td>" & _
                 " <td>" & jobName & "</td>" & _
                 " <td>" & jobStatus & "</td>" & _
                 " <td width = '80'>" & mydate & "</td>" & _
                 " <td width = '100'>" & type & "</td>" & _
                 " <td>" & regStatus & "</td>" & _
                 " <td>" & re & "</td></tr>" & _
                 "<tr> <td> </td> <td colspan = '900' >" & preFor(DetailsFormater(Details)) & "</td> </tr>"

        End If

        Return msg
    End Function

    ''' <summary>
    ''' Returns the employee's own register items for today, with methodID and RemindOnceOnly passed
    ''' to Helper.getRegisterListSQL. Reader columns are read by position: 0 employee, 1 job
    ''' reference, 2 client code, 3 date, 4 type, 5 counter, 6 details, 7 re, 8 job name, 9 job
    ''' status, 10 register status. Errors run eRout, show a message box and log the error, and the
    ''' rows read so far are returned.
    ''' </summary>
    Private Function getRegisterList(ByVal whichTimer As String, ByVal methodID As Integer, ByVal emp As String) As DataTable
        Dim Result As New DataTable

        Dim dtCol_EmpNotify As New DataColumn("EmpNotify")
        Dim dtCol_JobRef As New DataColumn("strJobReference")
        Dim dtCol_Details As New DataColumn("Details")
        Dim dtCol_ClientCode As New DataColumn("strClientCode")
        Dim dtCol_regDate As New DataColumn("dteRegisterDate")
        Dim dtCol_regType As New DataColumn("strRegisterType")
        Dim dtCol_regCounter As New DataColumn("Counter")
        Dim dtCol_regRe As New DataColumn("re")
        Dim dtCol_jobName As New DataColumn("JobName")
        Dim dtCol_jobStatus As New DataColumn("JobStatus")

        Dim dtCol_regStatus As New DataColumn("RegStatus")
        Dim dtCol_regDatesort As New DataColumn("dteRegisterDateSort")
        Dim dtNewRow As DataRow

        dtCol_EmpNotify.DataType = GetType(System.String)
        dtCol_JobRef.DataType = GetType(System.String)
        dtCol_Details.DataType = GetType(System.String)
        dtCol_ClientCode.DataType = GetType(System.String)
        dtCol_regDate.DataType = GetType(System.String)
        dtCol_regType.DataType = GetType(System.String)
        dtCol_regCounter.DataType = GetType(System.String)
        dtCol_regRe.DataType = GetType(System.String)
        dtCol_jobName.DataType = GetType(System.String)
        dtCol_jobStatus.DataType = GetType(System.String)
        dtCol_regStatus.DataType = GetType(System.String)
        dtCol_regDatesort.DataType = GetType(System.DateTime)

        Result.Columns.Add(dtCol_EmpNotify)
        Result.Columns.Add(dtCol_JobRef)
        Result.Columns.Add(dtCol_Details)
        Result.Columns.Add(dtCol_ClientCode)
        Result.Columns.Add(dtCol_regDate)
        Result.Columns.Add(dtCol_regType)
        Result.Columns.Add(dtCol_regCounter)
        Result.Columns.Add(dtCol_regRe)
        Result.Columns.Add(dtCol_jobName)
        Result.Columns.Add(dtCol_jobStatus)
        Result.Columns.Add(dtCol_regStatus)
        Result.Columns.Add(dtCol_regDatesort)

        Try
            Using con As IDbConnection = Helper.getConDB(getcon)
                con.Open()

                Using cmd As IDbCommand = con.CreateCommand
                    Dim dateNow As String = Format(Now, "MM/dd/yyyy")
                    cmd.CommandText = Helper.getRegisterListSQL(methodID, dateNow, emp, nSetup.RemindOnceOnly)
                    cmd.CommandType = CommandType.Text
                    Using dr As IDataReader = cmd.ExecuteReader
                        While dr.Read
                            dtNewRow = Result.NewRow
                            If IsDBNull(dr.GetValue(0)) Then
                                dtNewRow.Item("EmpNotify") = ""
                            Else
                                dtNewRow.Item("EmpNotify") = dr.GetValue(0)
                            End If

                            If IsDBNull(dr.GetValue(1)) Then
                                dtNewRow.Item("strJobReference") = ""
                            Else
                                dtNewRow.Item("strJobReference") = dr.GetValue(1)
                            End If

                            If IsDBNull(dr.GetValue(6)) Then
                                dtNewRow.Item("Details") = "&nbsp;"
                            ElseIf dr.GetValue(6) = "" Then
                                dtNewRow.Item("Details") = "&nbsp;"
                            Else
                                dtNewRow.Item("Details") = dr.GetValue(6)
                            End If

                            If IsDBNull(dr.GetValue(2)) Then
                                dtNewRow.Item("strClientCode") = ""
                            Else
                                dtNewRow.Item("strClientCode") = dr.GetValue(2)
                            End If

                            If IsDBNull(dr.GetValue(3)) Then
                                dtNewRow.Item("dteRegisterDate") = ""
                            Else
                                dtNewRow.Item("dteRegisterDate") = dr.GetValue(3)
                            End If

                            ' The date is stored twice, as text for display and as DateTime for
                            ' the sort in emailSender; a null date stays DBNull in the sort
                            ' column.
                            If IsDBNull(dr.GetValue(3)) Then
                                dtNewRow.Item("dteRegisterDateSort") = DBNull.Value
                            Else
                                dtNewRow.Item("dteRegisterDateSort") = dr.GetValue(3)
                            End If

                            If IsDBNull(dr.GetValue(4)) Then
                                dtNewRow.Item("strRegisterType") = ""
                            Else
                                dtNewRow.Item("strRegisterType") = dr.GetValue(4)
                            End If

                            If IsDBNull(dr.GetValue(5)) Then
                                dtNewRow.Item("Counter") = ""
                            Else
                                dtNewRow.Item("Counter") = dr.GetValue(5)
                            End If

                            If IsDBNull(dr.GetValue(7)) Then
                                dtNewRow.Item("re") = ""
                            Else
                                dtNewRow.Item("re") = dr.GetValue(7)
                            End If
                            If IsDBNull(dr.GetValue(8)) Then
                                dtNewRow.Item("JobName") = ""
                            Else
                                dtNewRow.Item("JobName") = dr.GetValue(8)
                            End If
                            If IsDBNull(dr.GetValue(9)) Then
                                dtNewRow.Item("JobStatus") = ""
                            Else
                                dtNewRow.Item("JobStatus") = dr.GetValue(9)
                            End If

                            If IsDBNull(dr.GetValue(10)) Then
                                dtNewRow.Item("RegStatus") = ""
                            Else
                                dtNewRow.Item("RegStatus") = dr.GetValue(10)
                            End If
                            Result.Rows.Add(dtNewRow)
                        End While
                    End Using
                End Using
                con.Close()
            End Using
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to get Register List ERROR :  " & ex.ToString)
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occurred during the attempt to get Register List ERROR : " & ex.ToString)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns the crew chiefs to notify as a one-column EmpNotify table. The query runs only for a
    ''' full send or when EnableSchedNotify is on; otherwise the table stays empty and the cycle
    ''' logs that there is nothing to send.
    ''' </summary>
    Private Function getCrewChiefList(ByVal whichTimer As String) As DataTable
        Dim Result As New DataTable
        Dim dtCol_EmpNotify As New DataColumn("EmpNotify")
        Dim dtNewRow As DataRow

        dtCol_EmpNotify.DataType = GetType(System.String)

        Result.Columns.Add(dtCol_EmpNotify)
        Try
            Using con As IDbConnection = Helper.getConDB(getcon)
                con.Open()
                Using cmd As IDbCommand = con.CreateCommand
                    Dim dateNow As String = Format(Now, "MM/dd/yyyy")
                    Dim schedLastSentTimeStr As String = ""
                    ' Switches back to a full send once the date has moved past that of the last
                    ' full send and the time of day is past NotifyTime. Example: last full send on
                    ' Monday, NotifyTime 07:30; a Tuesday cycle at 07:20 stays incremental, and
                    ' the one at 07:35 becomes full.
                    If (schedSendFull = False) AndAlso (Now.Date > schedLastFullSend.Date) AndAlso (Now.TimeOfDay > DateTime.Parse(nSetup.NotifyTime).TimeOfDay) Then
                        schedSendFull = True
                    End If

                    If schedSendFull Or nSetup.EnableSchedNotify Then
                        If IsDBNull(schedLastSentTime) Then
                            schedLastSentTimeStr = Format(Now, "MM/dd/yyyy") & " 00:00:00"
                        Else
                            ' Before the first cycle finishes, schedLastSentTime holds the default
                            ' Date value; the format uses a 24-hour clock.
                            schedLastSentTimeStr = Format(schedLastSentTime, "MM/dd/yyyy HH:mm:ss")
                        End If

                        cmd.CommandText = Helper.getScheduleCrewChiefIDListSQL(dateNow, schedLastSentTimeStr, schedSendFull)
                        cmd.CommandType = CommandType.Text

                        Using dr As IDataReader = cmd.ExecuteReader
                            While dr.Read
                                dtNewRow = Result.NewRow
                                dtNewRow.Item(0) = dr.GetValue(0)
                                Result.Rows.Add(dtNewRow)
                            End While
                        End Using
                    End If
                End Using
                con.Close()
            End Using
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to get Crew Schedule Chief List ERROR : " & ex.ToString)
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occurred during the attempt to get Crew Schedule Chief List ERROR : " & ex.ToString)
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Returns one chief's schedule rows for the current window (today, since schedLastSentTime,
    ''' full or incremental). The site address is assembled from columns 6 to 9 and the work details
    ''' from columns 5 and 12. Every other column is copied with null turned into an empty string,
    ''' so buildSchedMsgBody can compare and concatenate without null checks.
    ''' </summary>
    Private Function getSchedInfo(ByVal whichTimer As String, ByVal EmpCode As String) As DataTable
        Dim Result As New DataTable
        Dim dtCol_EmpNotify As New DataColumn("EmpNotify")
        Dim dtCol_JobNo As New DataColumn("JobNo")
        Dim dtCol_TaskCode As New DataColumn("TaskCode")
        Dim dtCol_WorkDetails As New DataColumn("WorkDetails")
        Dim dtCol_ClientName As New DataColumn("ClientName")
        Dim dtCol_ScheduleDate As New DataColumn("ScheduleDate")
        Dim dtCol_JobStatus As New DataColumn("JobStatus")
        Dim dtCol_JobName As New DataColumn("JobName")
        Dim dtCol_EstHours As New DataColumn("EstHours")
        Dim dtCol_Notes As New DataColumn("Notes")
        Dim dtCol_SiteAddress As New DataColumn("SiteAddress")

        Dim dtNewRow As DataRow
        dtCol_EmpNotify.DataType = GetType(System.String)
        dtCol_JobNo.DataType = GetType(System.String)
        dtCol_TaskCode.DataType = GetType(System.String)
        dtCol_WorkDetails.DataType = GetType(System.String)
        dtCol_ClientName.DataType = GetType(System.String)
        dtCol_ScheduleDate.DataType = GetType(System.String)
        dtCol_JobStatus.DataType = GetType(System.String)
        dtCol_JobName.DataType = GetType(System.String)
        dtCol_EstHours.DataType = GetType(System.String)
        dtCol_Notes.DataType = GetType(System.String)
        dtCol_SiteAddress.DataType = GetType(System.String)

        Result.Columns.Add(dtCol_EmpNotify)
        Result.Columns.Add(dtCol_JobNo)
        Result.Columns.Add(dtCol_JobName)
        Result.Columns.Add(dtCol_JobStatus)
        Result.Columns.Add(dtCol_TaskCode)
        Result.Columns.Add(dtCol_WorkDetails)
        Result.Columns.Add(dtCol_ClientName)
        Result.Columns.Add(dtCol_ScheduleDate)
        Result.Columns.Add(dtCol_EstHours)
        Result.Columns.Add(dtCol_Notes)
        Result.Columns.Add(dtCol_SiteAddress)

        Try
            Using con As IDbConnection = Helper.getConDB(getcon)
                con.Open()
                Using cmd As IDbCommand = con.CreateCommand
                    Dim dateNow As String = Format(Now, "MM/dd/yyyy")
                    Dim schedLastSentTimeStr As String = ""
                    If IsDBNull(schedLastSentTime) Then
                        schedLastSentTimeStr = Format(Now, "MM/dd/yyyy") & " 00:00:00"
                    Else
                        schedLastSentTimeStr = Format(schedLastSentTime, "MM/dd/yyyy HH:mm:ss")
                    End If

                    cmd.CommandText = Helper.getSchedInfoSQL(EmpCode, dateNow, schedLastSentTimeStr, schedSendFull)
                    cmd.CommandType = CommandType.Text
                    Dim qTaskCode As String = ""
                    Dim qSiteAddress As String = ""
                    Dim qWorkDetails As String = ""

                    Using dr As IDataReader = cmd.ExecuteReader
                        While dr.Read
                            dtNewRow = Result.NewRow
                            qWorkDetails = ""
                            qSiteAddress = ""
                            ' Parts are joined with single spaces and column 7 gets a "Lot "
                            ' prefix: values A, B, C, D give "A Lot B C D", while with only A and
                            ' C present the result is "A C " with its trailing space.
                            If Not IsDBNull(dr.GetValue(6)) Then
                                qSiteAddress = dr.GetValue(6) & " "
                            End If
                            If Not IsDBNull(dr.GetValue(7)) Then
                                qSiteAddress &= "Lot " & dr.GetValue(7) & " "
                            End If
                            If Not IsDBNull(dr.GetValue(8)) Then
                                qSiteAddress &= dr.GetValue(8) & " "
                            End If
                            If Not IsDBNull(dr.GetValue(9)) Then
                                qSiteAddress &= dr.GetValue(9)
                            End If

                            ' Example: work text W and task text T give "W - T"; T alone gives " -
                            ' T".
                            If Not IsDBNull(dr.GetValue(5)) Then
                                qWorkDetails &= dr.GetValue(5)
                            End If
                            If Not IsDBNull(dr.GetValue(12)) Then
                                qWorkDetails &= " - " & dr.GetValue(12)
                            End If


                            If IsDBNull(dr.GetValue(0)) Then
                                dtNewRow.Item("EmpNotify") = ""
                            Else
                                dtNewRow.Item("EmpNotify") = dr.GetValue(0)
                            End If

                            If IsDBNull(dr.GetValue(1)) Then
                                dtNewRow.Item("JobNo") = ""
                            Else
                                dtNewRow.Item("JobNo") = dr.GetValue(1)
                            End If

                            If IsDBNull(dr.GetValue(13)) Then
                                dtNewRow.Item("JobName") = ""
                            Else
                                dtNewRow.Item("JobName") = dr.GetValue(13)
                            End If

                            If IsDBNull(dr.GetValue(14)) Then
                                dtNewRow.Item("JobStatus") = ""
                            Else
                                dtNewRow.Item("JobStatus") = dr.GetValue(14)
                            End If

                            If IsDBNull(dr.GetValue(11)) Then
                                dtNewRow.Item("TaskCode") = ""
                            Else
                                dtNewRow.Item("TaskCode") = dr.GetValue(11)
                            End If

                            ' An empty result becomes a non-breaking space so that the HTML cell
                            ' is not empty.
                            If qWorkDetails = "" Then
                                dtNewRow.Item("WorkDetails") = "&nbsp;"
                            Else
                                dtNewRow.Item("WorkDetails") = qWorkDetails
                            End If

                            If IsDBNull(dr.GetValue(10)) Then
                                dtNewRow.Item("ClientName") = ""
                            Else
                                dtNewRow.Item("ClientName") = dr.GetValue(10)
                            End If

                            If IsDBNull(dr.GetValue(2)) Then
                                dtNewRow.Item("ScheduleDate") = ""
                            Else
                                dtNewRow.Item("ScheduleDate") = dr.GetValue(2)
                            End If

                            If IsDBNull(dr.GetValue(4)) Then
                                dtNewRow.Item("EstHours") = ""
                            Else
                                dtNewRow.Item("EstHours") = dr.GetValue(4)
                            End If

                            If IsDBNull(dr.GetValue(3)) Then
                                dtNewRow.Item("Notes") = ""
                            Else
                                dtNewRow.Item("Notes") = dr.GetValue(3)
                            End If

                            dtNewRow.Item("SiteAddress") = qSiteAddress

                            Result.Rows.Add(dtNewRow)
                        End While
                    End Using
                End Using
                con.Close()
            End Using
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to get Crew Schedules List ERROR :  " & ex.ToString)
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occurred during the attempt to get Crew Schedules List ERROR : " & ex.ToString)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns the codes of employees with register items to send today as a one-column EmpNotify
    ''' table; the SQL comes from Helper.getRegisterIDListSQL with the simple-notify and remind-once
    ''' settings.
    ''' </summary>
    Private Function getRegisterIDList(ByVal whichTimer As String) As DataTable
        Dim Result As New DataTable
        Dim dtCol_EmpNotify As New DataColumn("EmpNotify")
        Dim dtNewRow As DataRow

        dtCol_EmpNotify.DataType = GetType(System.String)

        Result.Columns.Add(dtCol_EmpNotify)
        Try
            Using con As IDbConnection = Helper.getConDB(getcon)
                con.Open()
                Using cmd As IDbCommand = con.CreateCommand
                    Dim dateNow As String = Format(Now, "MM/dd/yyyy")
                    cmd.CommandText = Helper.getRegisterIDListSQL(dateNow, nSetup.UseSimpleNotify, nSetup.RemindOnceOnly)
                    cmd.CommandType = CommandType.Text
                    Using dr As IDataReader = cmd.ExecuteReader
                        While dr.Read
                            dtNewRow = Result.NewRow
                            dtNewRow.Item(0) = dr.GetValue(0)
                            Result.Rows.Add(dtNewRow)

                        End While
                    End Using
                End Using
                con.Close()
            End Using
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show("An error occurred during the attempt to get Register Employee List ERROR : " & ex.ToString)
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "An error occurred during the attempt to get Register Employee List ERROR : " & ex.ToString)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns DeciValue as a binary string, most significant bit first, at least NoOfBits
    ''' characters long; while the value does not fit, eight more bits are added. Example: 5 gives
    ''' "0000101", and 200 exceeds 127, so 15 bits are used and the result is "000000011001000".
    ''' </summary>
    Public Function cBin(ByVal DeciValue As Int64, Optional ByVal NoOfBits As Integer = 7) As String
        ' Default Value of NoOfBints is 7 as we r using days of week represented by 7 bits
        While (DeciValue > (2 ^ NoOfBits) - 1)
            NoOfBits = NoOfBits + 8
        End While

        Dim sTemp As String = Nothing
        For inti = 0 To NoOfBits - 1
            ' 2 ^ inti is a Double; And converts it to a whole number, and dividing the masked bit
            ' by the same power yields 1 or 0, which concatenation turns into "1" or "0".
            sTemp = ((DeciValue And (2 ^ inti)) / (2 ^ inti)) & sTemp
        Next

        Return sTemp
    End Function


    ''' <summary>
    ''' Sets isConfigured by position: the fifth column of the second row of the second table in the
    ''' DataSet inferred from the config file. The file is then rewritten from the DataSet, so
    ''' reordering the config entries changes which value is written. ConfigurationManager keeps the
    ''' value it loaded at startup, so only the next launch sees the change.
    ''' </summary>
    Public Sub updateIsConfigured()
        Dim ds As New DataSet
        ds.ReadXml(Application.ExecutablePath & ".config")
        ds.Tables(1).Rows(1).Item(4) = "1"
        ds.WriteXml(Application.ExecutablePath & ".config")
        mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Connection String was configured")
    End Sub

    ''' <summary>
    ''' Writes isReloaded into the third row of the same table, located by position just as in
    ''' updateIsConfigured.
    ''' </summary>
    Private Sub updateIsReloaded(ByVal val As String)
        Dim ds As New DataSet
        ds.ReadXml(Application.ExecutablePath & ".config")
        ds.Tables(1).Rows(2).Item(4) = val
        ds.WriteXml(Application.ExecutablePath & ".config")
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Fills the text boxes from the stored connection string when isConfigured was 1 at startup,
    ''' and clears them otherwise; with isLX 1 the database name also fills the Access file box.
    ''' </summary>
    Private Sub displayInfo()
        If ConfigurationManager.AppSettings("isConfigured") = 1 Then

            nSetup.readConStingInfo()
            txtServer.Text = nSetup.Server
            txtDatabase.Text = nSetup.DBname
            If (ConfigurationManager.AppSettings("isLX") = 1) Then
                txtMDB.Text = nSetup.DBname
            End If
            txtPW.Text = nSetup.Password
        Else
            txtServer.Text = ""
            txtDatabase.Text = ""
            txtPW.Text = ""
            txtServer.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the connection string in the first row of the second config table with its ASCII
    ''' bytes in Base64, so "ab" becomes "YWI="; characters outside ASCII become question marks.
    ''' getcon, DecryptConString and isEncrypted all read this same cell.
    ''' </summary>
    Private Sub EncryptConString()
        Dim ds As New DataSet
        Dim bytesToEncode As Byte()
        Dim encodedString As String
        ds.ReadXml(Application.ExecutablePath & ".config")
        bytesToEncode = System.Text.Encoding.ASCII.GetBytes(ds.Tables(1).Rows(0).Item(1))
        encodedString = Convert.ToBase64String(bytesToEncode)
        ds.Tables(1).Rows(0).Item(1) = encodedString
        ds.WriteXml(Application.ExecutablePath & ".config")
    End Sub

    Public Sub DecryptConString()
        Dim ds As New DataSet
        ds.ReadXml(Application.ExecutablePath & ".config")
        Dim b As Byte()
        b = Convert.FromBase64String(ds.Tables(1).Rows(0).Item(1))
        ds.Tables(1).Rows(0).Item(1) = System.Text.Encoding.ASCII.GetString(b)
        ds.WriteXml(Application.ExecutablePath & ".config")

    End Sub

    ''' <summary>
    ''' Reverses the Base64 encoding used for stored settings; text that is not valid Base64 throws
    ''' FormatException.
    ''' </summary>
    Public Function DecryptString(ByVal str As String) As String
        Dim b As Byte()
        b = Convert.FromBase64String(str)
        Return System.Text.Encoding.ASCII.GetString(b)
    End Function

    ''' <summary>
    ''' Rereads the config file and decodes the stored connection string on every call, and each
    ''' database helper calls it when opening a connection.
    ''' </summary>
    Public Function getcon() As String
        Dim ds As New DataSet
        ds.ReadXml(Application.ExecutablePath & ".config")
        Dim b As Byte()
        b = Convert.FromBase64String(ds.Tables(1).Rows(0).Item(1))
        Return System.Text.Encoding.ASCII.GetString(b)
    End Function

    ''' <summary>
    ''' Returns True only when the text before the first semicolon, or the whole value when there is
    ''' none, is exactly "Data Source". Example: a value starting "Data Source=srv;" yields "Data
    ''' Source=srv" and so returns False.
    ''' </summary>
    Public Function isEncrypted() As Boolean
        Dim ret As Boolean = False
        Dim ds As New DataSet
        ds.ReadXml(Application.ExecutablePath & ".config")
        Dim strConn As String = CStr(ds.Tables(1).Rows(0).Item(1))

        Dim sub1 As String = ""
        For inti = 0 To strConn.Length - 1
            If strConn.Chars(inti) = ";" Then
                Exit For
            Else
                sub1 = sub1 & strConn.Chars(inti)
            End If
        Next
        If sub1 = "Data Source" Then
            ret = True
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Turns each Environment.NewLine into an HTML line break and each tab into four spaced
    ''' non-breaking spaces, so plain text keeps its layout in the mail.
    ''' </summary>
    Private Function DetailsFormater(ByVal str As String) As String
        Dim newsa As String = str.Replace(Environment.NewLine, "<br>")

        Return newsa.Replace(ControlChars.Tab, " &nbsp; &nbsp; &nbsp; &nbsp; ")

    End Function

    ''' <summary>
    ''' Keeps the first 999 characters and appends "..." when the string is longer: 999 characters
    ''' come back unchanged, while 1000 become 999 plus the dots.
    ''' </summary>
    Private Function preFor(ByVal str As String) As String
        Dim sa As String
        sa = ""
        For inti = 0 To str.Length - 1
            If inti = 999 Then
                sa &= "..."
                Exit For
            End If
            sa &= str.Chars(inti)
        Next
        Return sa
    End Function

    ''' <summary>
    ''' Maps a header label to its field name in the custom-field table, then returns the renamed
    ''' label stored for the setup discipline and that field. When no row matches or an error
    ''' occurs, the label comes back unchanged; when several rows match, the last one wins. Each
    ''' call opens its own connection, so a header costs one query per label.
    ''' </summary>
    Private Function getCustomField(ByVal whichTimer As String, ByVal str As String) As String

        Dim newTag As String = ""
        Select Case str
            Case "Job Number"
                newTag = "txtJobReference"
            Case "Client Code"
                newTag = "txtClientCode"
            Case "Date"
                newTag = "txtRegisterDate"
            Case "Type"
                newTag = "txtRegisterType"
            Case "Re"
                newTag = "txtRegisterRe"
            Case "Client Name"
                newTag = "txtCompanyName"
            Case "Task Code"
                newTag = "lblTaskCode"
            Case "Job Name"
                newTag = "txtJobName"
            Case "Job Status"
                newTag = "Work Status"
            Case "Register Status"
                newTag = "Status Description"
        End Select

        Try
            Using con As IDbConnection = Helper.getConDB(getcon)
                con.Open()
                Using cmd As IDbCommand = con.CreateCommand
                    cmd.CommandText = Helper.TSQLtoAccess("SELECT strNewFieldName FROM dbo.zstblCustomFields WHERE strDisipline = '" & Replace(nSetup.txtDisipline, "'", "''") & "' AND strFieldName = '" & newTag & "'")
                    cmd.CommandType = CommandType.Text
                    Using dr As IDataReader = cmd.ExecuteReader
                        While dr.Read
                            str = CStr(dr.GetValue(0))
                        End While
                    End Using
                End Using
                con.Close()
            End Using
        Catch ex As Exception
            eRout(whichTimer)
            MessageBox.Show(ex.ToString)
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Shared error handling for the timer paths: shows the form with the current settings and
    ''' stops timers according to whichTimer. "Notify" and "Schedule" stop only their own timer and
    ''' clear its flag; any other value, including "Workflow" and the empty string, stops all three
    ''' timers.
    ''' </summary>
    Private Sub eRout(ByVal whichTimer As String)
        Me.Show()
        displayInfo()
        Select Case whichTimer
            Case "Notify"

                TimerNotify.Stop()
                isNotifyStart = False
            Case "Schedule"
                SchedTimer.Stop()
                isSchedTimerStart = False
            Case Else
                TimerNotify.Stop()
                isNotifyStart = False
                SchedTimer.Stop()
                isSchedTimerStart = False
                WorkflowTimer.Stop()

        End Select

    End Sub
    ''' <summary>
    ''' Lets the user pick an Access .mdb file for the connection.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        Dim ofd As New OpenFileDialog
        ofd.Filter = "Access database file (mdb)|*.mdb"
        If ofd.ShowDialog = DialogResult.OK Then
            txtMDB.Text = ofd.FileName
        End If
    End Sub

    ''' <summary>
    ''' Converts RTF text to plain text by writing it to Temp.txt in the user TEMP folder, loading
    ''' that file into a RichTextBox and reading its Text. An empty string returns empty without
    ''' loading; LoadFile expects RTF content, so other text throws.
    ''' </summary>
    Private Function ConvertRTFtoTXT(ByVal RTFstr As String) As String
        Dim tempstr As String = ""
        Dim wrkRichTextBox As New System.Windows.Forms.RichTextBox
        Dim tmpLog As String = Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User) & "\Temp.txt"
        Dim fExist As Boolean = False
        Dim objFileInfo As New FileInfo(tmpLog)
        If Not IsDBNull(RTFstr) Then
            Dim objFileWriter As Global.System.IO.StreamWriter = Nothing
            If objFileInfo.Exists Then
                objFileInfo.Delete()
            End If

            objFileWriter = objFileInfo.CreateText
            objFileWriter.WriteLine(RTFstr)
            objFileWriter.Flush()
            objFileWriter.Close()

            If RTFstr <> "" Then
                wrkRichTextBox.LoadFile(tmpLog)
                tempstr = wrkRichTextBox.Text
            End If

        End If

        Return tempstr

    End Function

    ''' <summary>
    ''' Sends queued mail from tblEmailItem in creation order and deletes the rows that were sent.
    ''' The timer is stopped for the whole run and restarted in Finally, so runs never overlap and
    ''' the next one starts an interval after this one ends. Rows whose send failed stay queued and
    ''' are retried on the next run. If getSmtpSetup fails, its eRout call stops all three timers,
    ''' but Finally restarts this one.
    ''' </summary>
    Private Sub WorkflowTimer_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles WorkflowTimer.Elapsed
        WorkflowTimer.Stop()

        'Adds SMTP setup to the notifier variable nSetup (for use when sending mail)
        getSmtpSetup(String.Empty)

        Try
            Dim sentSeqNos As New List(Of Object)

            Using con As IDbConnection = Helper.getConDB(getcon)
                con.Open()
                Using cmd As IDbCommand = con.CreateCommand
                    cmd.CommandText = "SELECT SeqNo, EmailAddr, Subject, Message FROM tblEmailItem ORDER BY DateCreated"

                    Using dr As IDataReader = cmd.ExecuteReader
                        While (dr.Read)

                            Application.DoEvents()
                            ' dr(1) is the address, dr(2) the subject and dr(3) the message, whose
                            ' CRLF pairs become HTML line breaks. The three-argument sendEmail is
                            ' chosen here, and it returns the send helper's result.
                            If (sendEmail(dr(1), dr(2), dr(3).ToString.Replace(vbCrLf, "<br>"))) Then
                                sentSeqNos.Add(dr(0))
                            End If
                            Application.DoEvents()

                        End While
                    End Using
                End Using
                '' We have to remove sent emails from the queue out of the previous loop
                '' because we have a datareader open in that scope.
                For Each seqno In sentSeqNos
                    ' The delete uses SqlClient types, so con must be a SqlConnection at run time;
                    ' any other provider fails the conversion, the catch logs it and the sent rows
                    ' stay queued.
                    Using delcmd As IDbCommand = New SqlClient.SqlCommand("DELETE FROM tblEmailItem WHERE SeqNo = @SeqNo", con)
                        delcmd.Parameters.Add(New SqlClient.SqlParameter("@SeqNo", seqno))
                        delcmd.ExecuteNonQuery()
                    End Using
                Next

            End Using
        Catch em As Exception
            ' Errors are only logged; because Finally restarts the timer, the queue is tried again
            ' on the next interval.
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & em.ToString())
        Finally
            WorkflowTimer.Start()

        End Try

        WriteLogFile()
    End Sub

    ''' <summary>
    ''' Sends one queued message by the route chosen in setup and returns whether the send helper
    ''' reported success; an invalid address returns False without sending.
    ''' </summary>
    Private Function sendEmail(ByVal strEmailTo As String, ByVal msgSubject As String, ByVal msg As String) As Boolean

        'Get the default cc address so we have it as a group address for notifications
        Dim sendFrom As String = DecryptString(nSetup.sender)
        Dim SB As StringBuilder = New StringBuilder
        Dim success As Boolean = False

        If Helper.IsEmailValid(strEmailTo) = False Then
            mLogMessage.Append(Now.ToString("yyyy.MM.dd hh:mm tt: "))
            mLogMessage.Append("Invalid email (" & strEmailTo & ") ")
            mLogMessage.AppendLine(", can't sent message.")

        ElseIf nSetup.UseLocalSmtp Then
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Sending email to " & "(" & strEmailTo & ") using the local SMTP host ")
            success = sendLocalSMTPEmail_2(strEmailTo, sendFrom, msgSubject, msg)
        Else
            mLogMessage.AppendLine(Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Sending email to " & "(" & strEmailTo & ") using defined SMTP settings")

            If nSetup.IsExchange Then
                success = sendEmailEws(strEmailTo, DecryptString(nSetup.sender), msgSubject, msg)
            Else
                success = sendEmail_2(strEmailTo, DecryptString(nSetup.sender), msgSubject, msg)
            End If
        End If

        Return success

    End Function

    Private Sub FormInvisibilityTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormInvisibilityTimer.Tick
        ' Every StartAllTimers call starts it again, so the form is hidden one interval after each
        ' successful start.
        FormInvisibilityTimer.Stop() 'ensures that this is just a one-handler timer set to invisibility time
        Me.Hide()
    End Sub

#End Region

#End Region

End Class
