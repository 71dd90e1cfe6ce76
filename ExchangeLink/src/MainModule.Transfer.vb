' Runs the transfer of client records to Exchange and sends trace output to the console and the
' Application event log. With any command-line arguments, ProcessCommandLine runs first and ends
' the process through Environment.Exit on each of its paths, so only a run without arguments
' reaches the transfer. The run reads the version and clearing options from appSettings, lists the
' clients, and saves each one. Processing stops at the first failed save, and orphan cleanup runs
' only when every record succeeded on a version above 2003.
Imports GALVATEC
Imports System.Configuration
Imports System.Windows.Forms
Imports System.Diagnostics

Imports Csla.Data

Partial Module MainModule
    'Entry point of the application
    Sub Main(ByVal cmdArgs() As String)
        Console.Out.WriteLine("ExchangeLink Version " + Application.ProductVersion.ToString)

        Dim tmpClient As Client.Client = Client.Client.NewClient
        Dim clnList As Client.List.ClientList
        Dim cResult As String
        ' Counts completed saves; comparing it with the list size decides between orphan cleanup
        ' and the partial-failure message.
        Dim success As Integer = 0
        Dim Current As Integer

        'Setup event logging and trace information recording
        Dim strSource As String = "ExchangeLink"

        If Not EventLog.SourceExists(strSource) Then
            EventLog.CreateEventSource(strSource, "Application")
        End If

        ' Clearing first drops the default listener, so trace output reaches only the console and
        ' the event log.
        Trace.Listeners.Clear()
        Trace.Listeners.Add(New TextWriterTraceListener(Console.Out))
        Trace.Listeners.Add(New EventLogTraceListener(strSource))

        Try
            Trace.WriteLine("Transfer application started.")
            If cmdArgs.Length > 0 Then
                cResult = "%"
                ProcessCommandLine(cmdArgs)
            Else
                cResult = "%"
            End If
            'Determine if client wants to import/update all contacts or
            'Public Folder into default contact folder.
            Dim DeleteIndividualRecords As Boolean

            'See comments in the app.config explaining settings for this option
            Try

                ' A non-numeric value throws and is caught below, which leaves the version as it
                ' was; a value below 2000 is replaced by 2003.
                Client.Client.ExchangeVersion = CInt((ConfigurationManager.AppSettings("ExchangeVersion")))
                If Client.Client.ExchangeVersion < 2000 Then
                    Trace.WriteLine("ExchangeVersion config invalid or missing, it will use webDav to send contacts to Exchange.")
                    Client.Client.ExchangeVersion = 2003
                End If
            Catch ex As Exception
                Trace.WriteLine("ExchangeVersion config invalid or missing, it will use webDav to send contacts to Exchange.")
            End Try

            If (ConfigurationManager.AppSettings("ClearAllContactsOnTransfer")).ToUpper.Equals("TRUE") Then
                'Code to delete all Records
                DeleteIndividualRecords = False
                Trace.WriteLine("Clearing destination folder prior to transfer.")

                ' The whole destination is cleared before the list is read, so each record then
                ' only needs saving, and DeleteIndividualRecords stays False.
                Client.Client.DeleteClient(0)
                Trace.WriteLine("Destination folder successfully cleared.")
            Else
                DeleteIndividualRecords = (ConfigurationManager.AppSettings("ClearIndividualRecordsOnTransfer")).ToUpper.Equals("TRUE")
                'Code to delete individual record in moved over by client
            End If

            Trace.WriteLine("Getting Calbefen contacts for import.")
            clnList = Client.List.ClientList.GetList(cResult)

            Trace.WriteLine("Transferring " & clnList.Count.ToString() & " records.")

            For Current = 0 To clnList.Count - 1
                ' Prints every tenth record and the last one: with 25 records it prints 1, 11, 21
                ' and 25 of 25.
                If ((Current Mod 10) = 0) Or (Current = clnList.Count - 1) Then
                    Console.WriteLine(String.Format("Processing {0} of {1}", Convert.ToString(Current + 1), clnList.Count.ToString))
                End If

                Dim clnt As Client.ClientInfo
                clnt = clnList(Current)
                ' Each list entry gives only a code; the full client is loaded again before the
                ' delete flag is set on it and it is saved.
                tmpClient = Client.Client.GetClient(clnt.ClientCode)


                tmpClient.DeleteOnSave = DeleteIndividualRecords

                Try
                    tmpClient.Save()
                    success = success + 1

                Catch ex As Exception
                    Trace.WriteLine("An error occurred during the transfer of record for " & tmpClient.ToString() & vbCrLf & ex.Message)
                    ' Setting the counter to Count ends the For loop after the first failed save,
                    ' so success stays below Count.
                    Current = clnList.Count
                End Try
            Next

            If success = clnList.Count Then
                ' Orphans are removed only when every record was saved, so a partial run leaves
                ' Exchange contacts that were not matched.
                If CInt((ConfigurationManager.AppSettings("ExchangeVersion"))) > 2003 Then
                    ContactManager.GetInstance.DeleteExchangeOprhans()
                End If
                Trace.WriteLine("All records successfully transferred.")
            Else
                Trace.WriteLine("Some errors have occurred.  " + success.ToString + " out of " + clnList.Count.ToString + " records were successfully transferred.")
            End If

        Catch exVersion As ExchangeVersionException
            Trace.WriteLine(exVersion.Message)
        Catch ex As Exception
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

End Module
