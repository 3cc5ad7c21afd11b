' Stand-in for SQL Server over MariaDB: a small TDS listener on 127.0.0.1 for the project's
' System.Data.SqlClient calls; each client connection runs on its own thread and MariaDB connection.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 1433)
        Dim dbHost = If(args.Length > 1, args(1), "127.0.0.1")
        Dim dbPort = If(args.Length > 2, CInt(args(2)), 3306)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & port & " over MariaDB " & dbHost & ":" & dbPort)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Call New Session(client, dbHost, dbPort).Run())
            t.IsBackground = True
            t.Start()
        Loop
    End Sub
End Module
