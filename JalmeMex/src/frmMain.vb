' Collects a server name, database name and config file path, either from the form or from three
' command-line switches, and turns them into "/cfgfile:" and "/db:" arguments that
' ConfigurationProcess hands to ConfigurationClassv1.RunConfig. When encryption is ticked,
' btnChange_Click first starts aspnet_regiis.exe asynchronously, and the Exited handler then runs
' the configuration step with or without "/encrypt" depending on the tool's output. Every attempt
' builds a timestamped log in mLogMessage, which WriteLogFile appends to or replaces under the
' machine TEMP folder. mSilent, set only by a complete command line, suppresses message boxes and
' answers the confirmation with Yes.
Imports System.Text
Imports System.IO
Imports System.Configuration

Public Class frmMain
    ''' <summary>
    ''' Shared table keyed 1 to 11, filled in the constructor; every lookup by number depends on
    ''' that having run.
    ''' </summary>
    Public Shared mMessages As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Declared WithEvents so OutputHandler and SuccessHandler attach through Handles; a new
    ''' Process is assigned on each encrypted run.
    ''' </summary>
    Private WithEvents mProcess As Diagnostics.Process = Nothing
    ''' <summary>
    ''' Receives the tool's redirected output; lines are appended with no separator, so
    ''' SuccessHandler's EndsWith test sees the end of the last line.
    ''' </summary>
    Private mOutputMessage As Text.StringBuilder = Nothing
    ''' <summary>
    ''' Built in btnChange_Click and read later by ConfigurationProcess, possibly from the Exited
    ''' handler after the click handler has returned.
    ''' </summary>
    Private mConfigFile As String = ""
    Private mDb As String = ""
    ''' <summary>
    ''' Log for one attempt, replaced at the start of each click and written out by WriteLogFile.
    ''' </summary>
    Private mLogMessage As Text.StringBuilder = Nothing
    ''' <summary>
    ''' True only when ProcessCommandLine accepted three values.
    ''' </summary>
    Private mSilent As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Both handlers log the exception message, write the log and end the process with exit
        ' code 1.
        AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf App_HandledException
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf App_ThreadException
        mMessages = New Dictionary(Of Integer, String)
        mMessages.Add(1, "A Server name must be entered")
        mMessages.Add(2, "A Database name must be entered")
        mMessages.Add(3, "A Config file must be entered")
        mMessages.Add(4, "Config file format or its contents are invalid or the path and file name do not exist. Please recheck what you entered.")
        mMessages.Add(5, "Invalid connection. Recheck the Server name and Database names you entered.")
        mMessages.Add(6, "You are about to change the connection string. Make sure nobody is using LatiWeb before changing the connection string. Do you wish to continue?")
        mMessages.Add(7, "The Connection String has been successfully changed")
        mMessages.Add(8, "Please restart IIS to allow the changes to take effect. Make sure nobody is using the IIS web server")
        mMessages.Add(9, ".NET Framework 2.0 is required by JalmeMex. Please download and install it")
        mMessages.Add(10, "There is a problem giving access to the .NET worker process account. The connection string has being decrypted. Contact your Calbefen supplier for help on what to do next")
        mMessages.Add(11, "An unexpected error has occurred please contact your Calbefen supplier for help on what to do next ")
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ofdFilePath.InitialDirectory = "c:\"
        ofdFilePath.Filter = "Configuration Files (*.config) | *.config"
        ofdFilePath.RestoreDirectory = True
        ofdFilePath.FileName = ""
        If ofdFilePath.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtConfigFile.Text = ofdFilePath.FileName
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        If mLogMessage IsNot Nothing Then mLogMessage = Nothing
        ' A fresh builder per click, so each log file entry covers one attempt.
        mLogMessage = New StringBuilder
        mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Started")

        ' All three checks run before any return, so one message box lists every missing field.
        Dim outputMessage As New Text.StringBuilder
        If String.IsNullOrEmpty(txtServer.Text) Then
            outputMessage.AppendLine(mMessages.Item(1))
            mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages.Item(1))
        End If

        If String.IsNullOrEmpty(txtDatabase.Text) Then
            outputMessage.AppendLine(mMessages.Item(2))
            mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages.Item(2))
        End If

        If String.IsNullOrEmpty(txtConfigFile.Text) Then
            outputMessage.AppendLine(mMessages.Item(3))
            mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages.Item(3))
        End If

        mConfigFile = "/cfgfile:" & txtConfigFile.Text
        ' Server and database are joined by a comma after a fixed prefix, e.g. "SQL1" and "Prod"
        ' end in "=SQL1,Prod".
        mDb = "/db:Latiweb=" & txtServer.Text & "," & txtDatabase.Text

        ' This path never reaches GuiState(False), so it appends "Ended" itself before writing the
        ' log.
        If outputMessage.Length > 0 Then
            If mSilent = False Then MessageBox.Show(outputMessage.ToString, "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")
            WriteLogFile()
            Exit Sub
        End If

        ' The panel is disabled before confirming; every later branch has to reach
        ' GuiState(False), which also logs "Ended".
        GuiState(True)
        mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Server =" & txtServer.Text _
                                & ", Database =" & txtDatabase.Text & ", Config=" & txtConfigFile.Text _
                                & ", Is Encrypted=" & cbIsEncryptConnectionString.Checked.ToString)

        Dim result As DialogResult
        If mSilent Then
            result = Windows.Forms.DialogResult.Yes
        Else
            result = MessageBox.Show(mMessages.Item(6), "Messages", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If


        If result = Windows.Forms.DialogResult.Yes Then
            ' The encrypted path returns right after starting the tool, and re-enabling the form
            ' and writing the log happen in SuccessHandler; the plain path does both here
            ' synchronously.
            If cbIsEncryptConnectionString.Checked Then
                ASPNetRegistration()
            Else
                Try
                    ConfigurationProcess(False)
                    mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages.Item(7))
                    If mSilent = False Then MessageBox.Show(mMessages.Item(7) & ". " & mMessages.Item(8), "Message", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Catch ex As Exception
                    ConfigurationProcessErrorMessage(ex)
                End Try
                Me.GuiState(False)
                WriteLogFile()
            End If
        Else
            mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Cancel")
            Me.GuiState(False)
            WriteLogFile()
        End If
    End Sub

    ''' <summary>
    ''' True disables the input panel and shows the wait cursor; False re-enables it and appends
    ''' "Ended", so it must run before WriteLogFile.
    ''' </summary>
    Private Sub GuiState(ByVal isProcess As Boolean)
        Me.pnlMain.Enabled = Not isProcess
        If isProcess Then
            Me.Cursor = Cursors.WaitCursor
        Else
            mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub WriteLogFile()
        ' Uses the machine-level TEMP variable, not the current user's.
        Dim path As String = Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.Machine) _
                                    & "\JalmeMex.log"

        Dim addLine As Boolean = False
        Dim myFileInfo As New FileInfo(path)
        Dim myStreamWriter As StreamWriter = Nothing

        ' Example: an existing 500 KB file passes the 1048576-byte test and gets a blank line plus
        ' the new entry; a 2 MB or missing file is replaced by CreateText.
        If myFileInfo.Exists Then
            If myFileInfo.Length < 1048576 Then '<-- 1 MB 
                addLine = True
            End If
        End If

        If addLine Then
            myStreamWriter = myFileInfo.AppendText
            myStreamWriter.WriteLine()
            myStreamWriter.WriteLine(mLogMessage.ToString)
        Else
            myStreamWriter = myFileInfo.CreateText
            myStreamWriter.WriteLine(mLogMessage.ToString)
        End If

        myStreamWriter.Flush()
        myStreamWriter.Close()
    End Sub

    ''' <summary>
    ''' Does not rethrow, so callers go on to GuiState(False) and WriteLogFile.
    ''' </summary>
    Private Sub ConfigurationProcessErrorMessage(ByVal ex As Exception)
        mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & ex.Message)
        If mSilent = False Then MessageBox.Show(ex.Message, "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Hand)
    End Sub

    Private Sub ConfigurationProcess(ByVal isEncrypt As Boolean)
        Dim encryptArg As String = ""
        If isEncrypt = True Then
            encryptArg = "/encrypt"
        End If

        Dim cc As New ConfigurationClassv1
        ' Dim config(2) gives three slots, 0 to 2; the third holds "/encrypt" or an empty string.
        Dim config(2) As String
        config(0) = mConfigFile
        config(1) = mDb
        config(2) = encryptArg
        cc.RunConfig(config)
    End Sub

    Private Sub ASPNetRegistration()
        If mOutputMessage IsNot Nothing Then mOutputMessage = Nothing
        mOutputMessage = New Text.StringBuilder

        Dim osVer As System.Version = System.Environment.OSVersion.Version
        Dim username As String
        ' Example: version 5.1 takes the ASPNET branch, while 5.2 and any 6.x take NETWORK
        ' SERVICE; the embedded quotes keep the account name with its spaces as one argument.
        If osVer.Major > 5 Or (osVer.Major = 5 And osVer.Minor >= 2) Then '>= Win 2003
            username = """NT AUTHORITY\NETWORK SERVICE"""
        Else '<= Win XP
            username = "ASPNET"
        End If
        osVer = Nothing

        ' Fixed to the .NET 2.0 Framework folder; frmMain_Load checks the same path.
        Dim pathToAspnet_regiis As String = Environment.GetEnvironmentVariable("windir") _
                                        & "\Microsoft.NET\Framework\v2.0.50727\aspnet_regiis.exe"

        mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Calling aspnet_regiis.exe -pa NetFrameworkConfigurationKey " & username)
        Dim mProcessStartInfo As New ProcessStartInfo(pathToAspnet_regiis, "-pa NetFrameworkConfigurationKey " & username)
        ' Shell execute must be off for output redirection, and EnableRaisingEvents is needed for
        ' Exited to fire.
        mProcessStartInfo.UseShellExecute = False
        mProcessStartInfo.RedirectStandardOutput = True
        mProcessStartInfo.CreateNoWindow = True
        mProcess = New Process
        mProcess.StartInfo = mProcessStartInfo
        mProcess.EnableRaisingEvents = True
        mProcess.Start()
        ' Must follow Start; from here output lines arrive through OutputDataReceived.
        mProcess.BeginOutputReadLine()
    End Sub

    Private Sub OutputHandler(ByVal sending As Object, ByVal outline As System.Diagnostics.DataReceivedEventArgs) Handles mProcess.OutputDataReceived
        ' At end of stream Data is Nothing, and appending Nothing adds no text.
        mOutputMessage.Append(outline.Data)
    End Sub

    Private Sub SuccessHandler(ByVal sending As Object, ByVal e As System.EventArgs) Handles mProcess.Exited
        ' Exited can come before the last output lines; WaitForExit waits until they are read.
        mProcess.WaitForExit()
        ' Success is judged only by the literal ending of the collected output; on failure the
        ' configuration still runs without "/encrypt" and message 10 is reported.
        If mOutputMessage.ToString.EndsWith("Succeeded!") Then
            mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "aspnet_regiis.exe succeeded")

            Try
                ConfigurationProcess(True)
                mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages.Item(7))
                If mSilent = False Then MessageBox.Show(mMessages.Item(7) & ". " & mMessages.Item(8), "Message", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Catch ex As Exception
                ConfigurationProcessErrorMessage(ex)
            End Try
        Else
            mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "aspnet_regiis.exe failed")

            Try
                ConfigurationProcess(False)
                mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & mMessages.Item(10))
                If mSilent = False Then MessageBox.Show(mMessages.Item(10), "Message", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Catch ex As Exception
                ConfigurationProcessErrorMessage(ex)
            End Try
        End If
        ' Exited is raised off the UI thread here, so the cross-thread check is switched off only
        ' while GuiState touches the form.
        Control.CheckForIllegalCrossThreadCalls = False
        Me.GuiState(False)
        Control.CheckForIllegalCrossThreadCalls = True
        WriteLogFile()
    End Sub

    ''' <summary>
    ''' Reads every argument, including the executable path, matching switches by substring on the
    ''' lowercased text and taking the value after a single "=".
    ''' </summary>
    Private Sub ProcessCommandLine()
        Dim i As Byte = 0
        For Each o As String In Environment.GetCommandLineArgs
            If (True = o.ToLower.Contains("/server")) Then
                ' Example: "/server=SQL1" yields two parts and sets the box; "/path=C:\a=b.config"
                ' yields three and is ignored.
                Dim y As String() = o.Split("="c)
                If y.Length = 2 Then
                    txtServer.Text = y(1)
                    i += 1
                End If
            ElseIf (True = o.ToLower.Contains("/db")) Then
                Dim y As String() = o.Split("="c)
                If y.Length = 2 Then
                    txtDatabase.Text = y(1)
                    i += 1
                End If
            ElseIf (True = o.ToLower.Contains("/path")) Then
                Dim y As String() = o.Split("="c)
                If y.Length = 2 Then
                    txtConfigFile.Text = y(1)
                    i += 1
                End If
            End If
        Next
        ' The counter counts accepted values, not distinct switches; at three the form hides, runs
        ' the change without prompts and closes.
        If i = 3 Then
            mSilent = True
            Me.Hide()
            btnChange_Click(Me, New EventArgs)
            Me.Close()
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before the framework check, so a silent run attempts the change before the tool's
        ' presence is tested.
        ProcessCommandLine()
        If Not (System.IO.File.Exists(Environment.GetEnvironmentVariable("windir") _
                                          & "\Microsoft.NET\Framework\v2.0.50727\aspnet_regiis.exe")) Then
            ' When silent the message is skipped and the form still closes.
            If mSilent = False Then MessageBox.Show(mMessages.Item(9), "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Me.Close()
        End If
    End Sub

    Private Sub txtAll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtServer.KeyDown, txtConfigFile.KeyDown, txtDatabase.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Passes Nothing for sender and args, which btnChange_Click never reads.
            btnChange_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Handles exceptions on the UI thread: logs the message, shows the generic message unless
    ''' silent, writes the log and exits with code 1.
    ''' </summary>
    Private Sub App_ThreadException(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception = e.Exception
        mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & ex.Message)
        If mSilent = False Then MessageBox.Show(mMessages.Item(11), "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")
        WriteLogFile()
        Environment.Exit(1)
    End Sub

    Private Sub App_HandledException(sender As Object, e As System.UnhandledExceptionEventArgs)
        ' Casts ExceptionObject to Exception before logging, then follows the same steps as
        ' App_ThreadException.
        Dim ex As Exception = DirectCast(e.ExceptionObject, Exception)
        mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & ex.Message)
        If mSilent = False Then MessageBox.Show(mMessages.Item(11), "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        mLogMessage.AppendLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Ended")
        WriteLogFile()
        Environment.Exit(1)
    End Sub
End Class
