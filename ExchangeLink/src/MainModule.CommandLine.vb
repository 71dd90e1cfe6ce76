Imports GALVATEC
Imports System.Configuration
Imports System.Data.SqlClient

Partial Module MainModule
    ''' <summary>
    ''' Keyed by lower-case switch name including the slash. ProcessCommandLine fills it, and it is
    ''' empty until then.
    ''' </summary>
    Public mSwitch As New Dictionary(Of String, SwitchInfo)

    ''' <summary>
    ''' True only when the switch is known, was given on the command line and carries a non-empty
    ''' value, so "/sqldb" or "/sqldb=" never overwrites a setting.
    ''' </summary>
    Private Function HasValue(ByVal switchName) As Boolean

        If Not mSwitch.ContainsKey(switchName) Then
            Return False
        End If

        If Not mSwitch(switchName).IsExist Then
            Return False
        End If

        If String.IsNullOrEmpty(mSwitch(switchName).SwitchValue) Then
            Return False
        End If

        Return True

    End Function

    'Process the commandline
    Private Sub ProcessCommandLine(ByVal args As String())

        '1. Load the start up parameters from commandline into a dictionary
        With mSwitch
            ' Every switch except /config is required. All of them start absent with an empty
            ' value.
            .Add("/sqlserver", New SwitchInfo("/sqlserver", False, "", False, ConfigFieldType.SqlServer))
            .Add("/sqldb", New SwitchInfo("/sqldb", False, "", False, ConfigFieldType.SqlDb))
            .Add("/ewsurl", New SwitchInfo("/ewsurl", False, "", False, ConfigFieldType.EwsUrl))
            .Add("/ewsuser", New SwitchInfo("/ewsuser", False, "", False, ConfigFieldType.EwsUser))
            .Add("/ewspwd", New SwitchInfo("/ewspwd", False, "", False, ConfigFieldType.EwsPwd))
            .Add("/ewsfolder", New SwitchInfo("/ewsfolder", False, "", False, ConfigFieldType.EwsFolder))
            .Add("/config", New SwitchInfo("/config", False, "", True, ConfigFieldType.Config))
        End With

        'Load the valid switches from command line into the dictionary
        'Get the invalid switch parameters and store them into InvalidSwitch
        Dim InvalidSwitchList As New List(Of String)
        Dim sline As String()
        For Each s As String In args
            ' Everything after the first "=" is the value, so "/ewspwd=a=b" stores "a=b".
            ' A switch without "=" is marked present but keeps its empty value.
            sline = s.Split(New Char() {"="c}, 2)
            If sline IsNot Nothing AndAlso sline.Length >= 1 Then
                ' Names match regardless of case, and values keep their case.
                If mSwitch.ContainsKey(sline(0).ToLower) Then
                    mSwitch(sline(0).ToLower).IsExist = True
                    If sline.Length > 1 Then
                        mSwitch(sline(0).ToLower).SwitchValue = sline(1)
                    End If
                Else
                    ' Unknown switches are reported as typed, in their original case.
                    InvalidSwitchList.Add(sline(0))
                End If
            End If
        Next

        'If there is no invalid switch then proceed fetching the commandline parameter values
        'to connection string
        If InvalidSwitchList.Count = 0 Then
            'Determine if we have all required information on the commandline
            'if not, we prompt the user for additional information

            Dim requireUserInput As Boolean = False

            Console.Out.WriteLine("Checking parameters...")

            For Each kvp As KeyValuePair(Of String, SwitchInfo) In mSwitch
                ' Each check overwrites the flag, so the Exit For after each one is what keeps a
                ' true result. The loop stops at the first required switch that is absent or
                ' empty, or at /config.
                requireUserInput = Not kvp.Value.IsExist And Not kvp.Value.IsOptional
                If requireUserInput Then Exit For
                requireUserInput = kvp.Value.IsExist And Not kvp.Value.IsOptional And String.IsNullOrEmpty(kvp.Value.SwitchValue)
                If requireUserInput Then Exit For
                requireUserInput = kvp.Value.IsExist And kvp.Key = "/config"
                If requireUserInput Then Exit For
            Next

            Dim cfg As ExchangeConfig = ExchangeConfig.GetInstance

            'Assign the values.
            If HasValue("/sqlserver") Then
                cfg.SqlServer = mSwitch("/sqlserver").SwitchValue
            End If
            If HasValue("/sqldb") Then
                cfg.SqlDb = mSwitch("/sqldb").SwitchValue
            End If
            If HasValue("/ewsuser") Then
                cfg.Username = mSwitch("/ewsuser").SwitchValue
            End If
            If HasValue("/ewspwd") Then
                cfg.Password = mSwitch("/ewspwd").SwitchValue
            End If
            If HasValue("/ewsurl") Then
                cfg.EwsUrl = mSwitch("/ewsurl").SwitchValue
            End If
            If HasValue("/ewsfolder") Then
                cfg.EwsFolder = mSwitch("/ewsfolder").SwitchValue
            End If

            ' Update saves and refreshes the connectionStrings and appSettings sections first, so
            ' the connection checks read the values just supplied. A failed check still opens the
            ' dialog.
            If requireUserInput = False Then
                'Save the items
                cfg.Update()
                'Test the connection to the SQL Server
                requireUserInput = Not AppCheck.CanConnectLatiSQ() OrElse Not AppCheck.CanConnectEws()
            End If

            ' Every branch below ends with Environment.Exit, so this method never returns and a
            ' run with arguments never reaches the transfer in Main. Exit code 0 means the
            ' settings were saved, and 1 means a failure or a cancel.
            If requireUserInput Then
                Windows.Forms.Application.EnableVisualStyles()
                Dim cfgFrm As New frmConfig

                If cfgFrm.ShowDialog() = DialogResult.OK Then
                    Console.Out.WriteLine("Settings successfully saved.")
                    Environment.Exit(0)
                Else
                    ' A Tag left as Nothing converts to False and is reported as a user cancel.
                    If CBool(cfgFrm.Tag) Then
                        Console.Out.WriteLine("Problem occured when setting the settings")
                        Environment.Exit(1)
                    Else
                        Console.Out.WriteLine("User canceled the application settings setup.")
                        Environment.Exit(1)
                    End If
                End If
            Else
                Console.Out.WriteLine("Settings successfully saved.")
                Environment.Exit(0)
            End If

        Else
            'Show the invalid switch and exit the main routine in main() 
            Console.Out.WriteLine("Invalid switch(es) occured:")
            For i As Integer = 0 To InvalidSwitchList.Count - 1
                Console.Out.WriteLine("  " + InvalidSwitchList(i))
            Next
            Console.Out.WriteLine("Use /config to setup application settings.")
            InvalidSwitchList.Clear()
            InvalidSwitchList = Nothing
            Environment.Exit(1)
        End If
    End Sub

End Module
