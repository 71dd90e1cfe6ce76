Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Starts the Exchange stand-in (stubs/Exchange) on a free port with a store file written here:
''' user anna (password secret) whose inbox holds one message and whose mailbox has the folder
''' Projects\2024 (105 messages, more than one page), user bob (password pw2) with a fresh mailbox, and the public folder Contacts.
''' </summary>
Public Class ExchangeStandIn
    Implements IDisposable

    ''' <summary>
    ''' The store the server loads at start-up, in the EWS types namespace. Only the first user is
    ''' defined here; the second user's credentials come from the command line, so that mailbox
    ''' starts empty.
    ''' </summary>
    Public Shared ReadOnly Store As String =
        "<Exchange xmlns=""http://schemas.microsoft.com/exchange/services/2006/types"">" &
        "<User Name=""anna"" Password=""secret"" EmailAddress=""anna@example.local"" DisplayName=""Anna Smith"">" &
        "<Folder DistinguishedId=""msgfolderroot"" DisplayName=""Top of Information Store"">" &
        "<Folder DistinguishedId=""inbox"" DisplayName=""Inbox""><Message><Subject>Hello</Subject>" &
        "<Body BodyType=""Text"">Hi Anna</Body><DateTimeReceived>2024-03-01T10:00:00Z</DateTimeReceived>" &
        "<From><Mailbox><Name>Bob</Name><EmailAddress>bob@example.local</EmailAddress></Mailbox></From>" &
        "<ExtendedProperty><ExtendedFieldURI PropertyTag=""0x0FFF"" PropertyType=""Binary""/><Value>AAECAw==</Value></ExtendedProperty>" &
        "</Message></Folder>" &
        "<Folder DistinguishedId=""sentitems"" DisplayName=""Sent Items""/>" &
        "<Folder DistinguishedId=""calendar"" DisplayName=""Calendar"" FolderClass=""IPF.Appointment""/>" &
        "<Folder DisplayName=""Projects""><Folder DisplayName=""2024"">" & Messages(105) & "</Folder></Folder>" &
        "</Folder></User>" &
        "<PublicFolders><Folder DisplayName=""Contacts"" FolderClass=""IPF.Contact""/></PublicFolders>" &
        "</Exchange>"

    ''' <summary>
    ''' Builds count Message elements whose subjects are "Note 1" to "Note count"; a count of 0
    ''' gives an empty string.
    ''' </summary>
    Private Shared Function Messages(ByVal count As Integer) As String
        Dim xml As New Text.StringBuilder
        For i As Integer = 1 To count
            xml.AppendFormat("<Message><Subject>Note {0}</Subject></Message>", i)
        Next
        Return xml.ToString()
    End Function

    Public ReadOnly Port As Integer
    Public ReadOnly StoreFile As String
    Private ReadOnly mServer As Process

    Public Sub New()
        ' Four ".." steps lead from the test's bin/Debug folder to the repository root: Debug to
        ' bin, bin to the project folder, that to tests, tests to the root.
        Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Dim exe As String = Path.Combine(root, "stubs", "Exchange", "bin", "Debug", "Exchange.exe")
        ' Binding to port 0 makes the OS pick a free port; it is read back and the listener
        ' stopped so the server process can bind it.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        StoreFile = Path.Combine(Path.GetTempPath(), "exchange-" & Guid.NewGuid.ToString("N") & ".xml")
        File.WriteAllText(StoreFile, Store)

        Dim ready As New ManualResetEvent(False)
        ' The server receives its executable path, the port, the store file and an extra user
        ' given as user:password.
        Dim psi As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" bob:pw2", exe, Port, StoreFile))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        mServer = New Process With {.StartInfo = psi}
        ' A line containing "listening" signals that the server is ready; e.Data is Nothing once
        ' the output stream closes.
        AddHandler mServer.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing AndAlso e.Data.Contains("listening") Then ready.Set()
        mServer.Start()
        ' Output events are only raised after BeginOutputReadLine, which also keeps the redirected
        ' pipe drained while the server runs.
        mServer.BeginOutputReadLine()
        ' If nothing is heard within 30 seconds the fixture fails at once, rather than every test
        ' failing on a closed port.
        If Not ready.WaitOne(30000) Then Throw New InvalidOperationException("The Exchange stand-in did not start: " & exe)
    End Sub

    Public ReadOnly Property EwsUrl As String
        Get
            Return String.Format("http://127.0.0.1:{0}/EWS/Exchange.asmx", Port)
        End Get
    End Property

    Public ReadOnly Property PublicFolderUrl(ByVal folder As String) As String
        Get
            Return String.Format("http://127.0.0.1:{0}/public/{1}", Port, folder)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The process is killed only while it is still running, and given up to five seconds to
        ' exit before its store file is deleted.
        If Not mServer.HasExited Then mServer.Kill()
        mServer.WaitForExit(5000)
        File.Delete(StoreFile)
    End Sub
End Class
