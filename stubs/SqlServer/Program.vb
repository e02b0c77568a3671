' Stands in for Microsoft SQL Server: listens on 127.0.0.1 (port 1433 unless --port N is given),
' speaks TDS 7.x to System.Data.SqlClient and runs the T-SQL it receives on SQLite, one SQLite file
' per database in the --data folder (default ./data).
' Start: dotnet SqlServer.dll [--port N] [--data DIR] [--log]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Public DataDir As String = Path.GetFullPath("data")
    Public LogSql As Boolean     ' --log: print each batch and error
    Public ReadOnly Gate As New Object()     ' one batch at a time across all connections
    Public ReadOnly Sessions As New Dictionary(Of Integer, Session)
    Private _nextSpid As Integer = 51

    Sub Main(args As String())
        Dim port = 1433
        LogSql = args.Contains("--log")
        For i = 0 To args.Length - 2
            If args(i) = "--port" Then port = CInt(args(i + 1))
            If args(i) = "--data" Then DataDir = Path.GetFullPath(args(i + 1))
        Next
        Directory.CreateDirectory(DataDir)
        Engine.OpenDb("master")
        Dim listeners As New List(Of TcpListener) From {New TcpListener(IPAddress.Loopback, port)}
        If Socket.OSSupportsIPv6 Then listeners.Add(New TcpListener(IPAddress.IPv6Loopback, port))
        For Each l In listeners
            Try
                l.Start()
            Catch ex As SocketException
                If l.LocalEndpoint.AddressFamily = AddressFamily.InterNetwork Then Throw
                Continue For
            End Try
            Dim t As New Thread(Sub() AcceptLoop(l)) With {.IsBackground = True}
            t.Start()
        Next
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port & ", data " & DataDir)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub AcceptLoop(l As TcpListener)
        Do
            Dim c = l.AcceptTcpClient()
            Dim s As Session
            SyncLock Sessions
                s = New Session(c, _nextSpid)
                Sessions(_nextSpid) = s
                _nextSpid += 1
            End SyncLock
            Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module
