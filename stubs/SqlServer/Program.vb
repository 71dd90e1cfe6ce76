' Stands in for SQL Server: listens on 127.0.0.1 and serves each TDS connection on its own thread.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Takes port and data folder as arguments; accept loop never ends.
''' </summary>
Module Program
    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: mono SqlServer.exe <port> <datafolder>")
            Return 1
        End If
        Session.Folder = IO.Path.GetFullPath(args(1))
        IO.Directory.CreateDirectory(Session.Folder)
        Dim l As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        l.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & args(0) & ", data in " & Session.Folder)
        Do
            Dim c = l.AcceptTcpClient()
            c.NoDelay = True
            Dim s As New Session(c)
            Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function
End Module
