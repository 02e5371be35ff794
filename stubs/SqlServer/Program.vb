' Stand-in for Microsoft SQL Server, which can't be had here: listens for TDS on 127.0.0.1 and hands
' each statement on to PostgreSQL. With --load it runs T-SQL files (schema and seed) the same way.
'   SqlServer --pg "<Npgsql connection string>" [--port 1433]
'   SqlServer --pg "<Npgsql connection string>" --load file.sql [file.sql ...]
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Npgsql

Module Program
    Function Main(args As String()) As Integer
        Dim pg = args(Array.IndexOf(args, "--pg") + 1)
        Dim load = Array.IndexOf(args, "--load")
        If load >= 0 Then
            Using conn As New NpgsqlConnection(pg)
                conn.Open()
                For k = load + 1 To args.Length - 1
                    For Each node In TSql.Parse(IO.File.ReadAllText(args(k)))
                        Using cmd As New NpgsqlCommand(TSql.ToPostgres(DirectCast(node, StatementNode).Tokens), conn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                Next
            End Using
            Return 0
        End If
        Dim portAt = Array.IndexOf(args, "--port")
        Dim listener As New TcpListener(IPAddress.Loopback, If(portAt >= 0, CInt(args(portAt + 1)), 1433))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on " & listener.LocalEndpoint.ToString())
        Do
            Dim client = listener.AcceptTcpClient()
            Dim connection As New TdsConnection(client, pg)
            Dim t As New Thread(AddressOf connection.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function
End Module
