Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The notifier's MainForm in an AppDomain whose configuration file is the one MainForm reads beside its
''' executable: the program's default instance (My.Forms.MainForm, as My.Application starts it), driven
''' through its own handlers. Message boxes are closed as they open; their captions are kept.
''' </summary>
Public Class Notifier
    Inherits MarshalByRefObject

    ''' <summary>
    ''' This is the program's default MainForm instance, set by Start; every member below reflects
    ''' on it.
    ''' </summary>
    Private mForm As Form
    ''' <summary>
    ''' Holds the caption of each extra form the closer timer has shut, in the order they closed.
    ''' </summary>
    Private ReadOnly mBoxes As New List(Of String)

    Public Sub Start()
        ' The non-public static Forms property of My.MyProject is read by reflection. Its MainForm
        ' property then hands out the default instance, which is the same object the program
        ' itself uses.
        Dim forms As Object = GetType(CalbefenEmailNotifier.MainForm).Assembly.GetType("CalbefenEmailNotifier.My.MyProject") _
            .GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        mForm = CType(forms.GetType().GetProperty("MainForm").GetValue(forms), Form)
        ' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ' inside a modal box's own loop. Each tick treats every open form other than the main one
        ' as a box, records its caption and closes it.
        Dim closer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ' ToArray copies the list first, because closing a form
                                    ' removes it from Application.OpenForms while the loop is
                                    ' still running.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot mForm).ToArray()
                                        mBoxes.Add(box.Text)
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        mForm.Show()
        ' Show raises the form's Load; its three timers are stopped right after, so only the tests
        ' run their handlers.
        StopTimers()
        ' Messages are pumped for one second, so start-up work and any box opened at start are
        ' handled and the closer gets a chance to tick.
        Dim until As Date = Now.AddSeconds(1)
        While Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Public Function [Call](ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' The method is found by name among the public and non-public instance methods. An unknown
        ' name gives Nothing from GetMethod and then a NullReferenceException; an overloaded name
        ' makes GetMethod throw AmbiguousMatchException. Tests pass Nothing, Nothing as sender and
        ' event args.
        Return mForm.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(mForm, args)
    End Function

    Public Property Field(ByVal name As String) As Object
        Get
            ' Only fields declared on the form's type are found. The tests use this for dtNotified
            ' and TimeHandler.
            Return mForm.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(mForm)
        End Get
        Set(ByVal value As Object)
            mForm.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(mForm, value)
        End Set
    End Property

    Private Function Member(ByVal name As String) As Object
        ' Controls and timers are read as non-public instance properties of the form.
        Return mForm.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(mForm)
    End Function

    Public Sub SetText(ByVal control As String, ByVal text As String)
        CType(Member(control), Control).Text = text
    End Sub

    Public Function TimerEnabled(ByVal timer As String) As Boolean
        ' The cast expects a System.Timers.Timer, so any other timer type throws
        ' InvalidCastException here.
        Return CType(Member(timer), Timers.Timer).Enabled
    End Function

    ''' <summary>The tests run the timers' handlers themselves.</summary>
    Public Sub StopTimers()
        ' These names must match the form's timer members exactly; Member returns Nothing for an
        ' unknown name.
        For Each timer As String In {"TimerNotify", "SchedTimer", "WorkflowTimer"}
            CType(Member(timer), Timers.Timer).Stop()
        Next
    End Sub

    Public ReadOnly Property Visible As Boolean
        Get
            Return mForm.Visible
        End Get
    End Property

    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return mForm.IsDisposed
        End Get
    End Property

    Public ReadOnly Property Boxes As String()
        Get
            ' A copy is returned, so a caller in another AppDomain gets the captions as they
            ' stand, not the live list.
            Return mBoxes.ToArray()
        End Get
    End Property

End Class

''' <summary>An SMTP server on 127.0.0.1 that keeps what it is sent; it offers AUTH, refuses STARTTLS and answers 450 (mailbox busy) for a busy... recipient.</summary>
Public Class SmtpSink
    Implements IDisposable

    ''' <summary>
    ''' Holds one message per DATA command. User and Password carry over to the following messages
    ''' on the same connection.
    ''' </summary>
    Public Class Mail
        Public From, User, Password, Data As String
        Public [To] As New List(Of String)

        ''' <summary>The body, quoted-printable or base64 undone.</summary>
        Public ReadOnly Property Body As String
            Get
                ' The body starts after the first blank line, where the headers end. With no blank
                ' line, IndexOf gives -1 and the body starts at character 3.
                Dim text As String = Data.Substring(Data.IndexOf(vbCrLf & vbCrLf) + 4)
                ' The encoding header is searched for anywhere in Data. Line breaks are removed
                ' before base64 decoding, because the encoded body is split into lines.
                If Data.Contains("Content-Transfer-Encoding: base64") Then Return Encoding.UTF8.GetString(Convert.FromBase64String(text.Replace(vbCrLf, "")))
                If Not Data.Contains("Content-Transfer-Encoding: quoted-printable") Then Return text
                ' Soft line breaks ("=" before CRLF) are removed first. Then each "=XX" of
                ' uppercase hex becomes the character with that code, so "=3D" becomes "=".
                Return Regex.Replace(text.Replace("=" & vbCrLf, ""), "=([0-9A-F]{2})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)))
            End Get
        End Property
    End Class

    Private ReadOnly mListener As TcpListener
    Private ReadOnly mMails As New List(Of Mail)
    ''' <summary>
    ''' Set by the serving thread when a client sends STARTTLS, and read by the tests after the
    ''' send.
    ''' </summary>
    Public StartTlsAsked As Boolean

    ''' <summary>
    ''' Port 0 lets the system pick a free port; Port reads back the one chosen.
    ''' </summary>
    Public Sub New(Optional ByVal port As Integer = 0)
        mListener = New TcpListener(IPAddress.Loopback, port)
        mListener.Start()
        ' The thread is a background thread, so a sink that is never disposed does not keep the
        ' process alive.
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener makes the blocked AcceptTcpClient throw a SocketException, which
        ' ends Serve's loop.
        mListener.Stop()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(mListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Function Mails() As Mail()
        ' The lock is needed because Talk adds mails on the serving thread while tests read them.
        SyncLock mMails
            Return mMails.ToArray()
        End SyncLock
    End Function

    Public Function MailsTo(ByVal address As String) As Mail()
        ' An address matches only if it is equal, with the same case, to one of the RCPT
        ' addresses.
        Return Mails().Where(Function(m) m.To.Contains(address)).ToArray()
    End Function

    Private Shared Function Decode(ByVal text As String) As String
        Return Encoding.UTF8.GetString(Convert.FromBase64String(text))
    End Function

    ''' <summary>
    ''' Connections are served one at a time. An IOException from a dropped client is swallowed and
    ''' the loop goes on; a SocketException, such as after Dispose, ends it.
    ''' </summary>
    Private Sub Serve()
        Do
            Try
                Talk(mListener.AcceptTcpClient())
            Catch ex As IOException
            Catch ex As SocketException
                Exit Do
            End Try
        Loop
    End Sub

    Private Sub Talk(ByVal connection As TcpClient)
        Using client As TcpClient = connection, stream As NetworkStream = client.GetStream(),
              reader As New StreamReader(stream, Encoding.ASCII), writer As New StreamWriter(stream, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
            Dim mail As New Mail
            writer.WriteLine("220 sink")
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                ' Commands are matched in upper case, but addresses and credentials are taken from
                ' the line as sent.
                Dim command As String = line.ToUpperInvariant()
                If command.StartsWith("EHLO") Then
                    ' In this multi-line reply, "250-" means more lines follow and "250 " ends it;
                    ' AUTH is offered and STARTTLS is not.
                    writer.WriteLine("250-sink")
                    writer.WriteLine("250 AUTH LOGIN PLAIN")
                ElseIf command.StartsWith("AUTH PLAIN") Then
                    ' After the 11 characters "AUTH PLAIN ", the base64 text decodes to three
                    ' parts split by NUL: parts(1) is the user and parts(2) the password. Without
                    ' that initial response, Substring(11) throws.
                    Dim parts() As String = Decode(line.Substring(11)).Split(ChrW(0))
                    mail.User = parts(1)
                    mail.Password = parts(2)
                    writer.WriteLine("235 ok")
                ElseIf command.StartsWith("AUTH LOGIN") Then
                    ' A line longer than "AUTH LOGIN " (11 characters) carries the user in base64
                    ' at once; otherwise the sink sends its 334 prompt and reads the user from the
                    ' next line.
                    If line.Length > 11 Then
                        mail.User = Decode(line.Substring(11))
                    Else
                        writer.WriteLine("334 VXNlcm5hbWU6")
                        mail.User = Decode(reader.ReadLine())
                    End If
                    writer.WriteLine("334 UGFzc3dvcmQ6")
                    mail.Password = Decode(reader.ReadLine())
                    writer.WriteLine("235 ok")
                ElseIf command.StartsWith("MAIL FROM:") Then
                    ' The 10 characters of "MAIL FROM:" are skipped and angle brackets trimmed, so
                    ' "MAIL FROM:<a@b>" gives "a@b".
                    mail.From = line.Substring(10).Trim().Trim("<"c, ">"c)
                    writer.WriteLine("250 ok")
                ElseIf command.StartsWith("RCPT TO:<BUSY") Then
                    writer.WriteLine("450 mailbox busy")
                ElseIf command.StartsWith("RCPT TO:") Then
                    mail.To.Add(line.Substring(8).Trim().Trim("<"c, ">"c))
                    writer.WriteLine("250 ok")
                ElseIf command = "DATA" Then
                    writer.WriteLine("354 go on")
                    Dim data As New StringBuilder
                    line = reader.ReadLine()
                    ' Lines are read up to a lone "." line. A line starting ".." loses its first
                    ' dot, and each line is stored with CRLF again.
                    While line IsNot Nothing AndAlso line <> "."
                        data.Append(If(line.StartsWith(".."), line.Substring(1), line)).Append(vbCrLf)
                        line = reader.ReadLine()
                    End While
                    mail.Data = data.ToString()
                    SyncLock mMails
                        mMails.Add(mail)
                    End SyncLock
                    ' A new Mail starts for the next DATA on this connection, keeping the
                    ' credentials, since AUTH is sent only once per session.
                    mail = New Mail With {.User = mail.User, .Password = mail.Password}
                    writer.WriteLine("250 queued")
                ElseIf command = "STARTTLS" Then
                    StartTlsAsked = True
                    ' Refusing TLS with 454 makes any client that needs TLS fail its send.
                    writer.WriteLine("454 TLS not available")
                ElseIf command = "QUIT" Then
                    writer.WriteLine("221 bye")
                    Exit Do
                Else
                    ' Every other command, such as RSET or NOOP, gets 250.
                    writer.WriteLine("250 ok")
                End If
            Loop
        End Using
    End Sub

End Class
