' Part of the SQL Server stand-in: one client connection speaking TDS 7.4 (prelogin without
' encryption, login, SQL batches and RPC calls to sp_executesql). Each statement is rewritten by
' TSql and run on PostgreSQL through Npgsql; rows, row counts and errors go back as TDS tokens.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports Npgsql

Public Class TdsConnection
    Private ReadOnly _client As TcpClient
    Private ReadOnly _stream As NetworkStream
    Private ReadOnly _pg As NpgsqlConnection
    Private _numeric As Dictionary(Of String, HashSet(Of String))
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly BaseDate As New DateTime(1900, 1, 1)

    Public Sub New(client As TcpClient, connectionString As String)
        _client = client
        _stream = client.GetStream()
        _pg = New NpgsqlConnection(connectionString)
    End Sub

    Public Sub Run()
        Try
            _pg.Open()
            Do
                Dim type As Byte
                Dim message = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(&H4, PreloginReply())
                    ' The login packet is not read: any user name, password and database are
                    ' accepted, where SQL Server checks the login and refuses a failed one.
                    Case &H10 : Send(&H4, LoginReply())
                    Case &H1 : Send(&H4, Execute(Encoding.Unicode.GetString(message, HeadersLength(message), message.Length - HeadersLength(message)), New Dictionary(Of String, String)))
                    Case &H3 : Send(&H4, ExecuteRpc(message))
                    ' An attention is only acknowledged here; requests are answered one at a time
                    ' on this thread, so no running batch is cancelled as SQL Server would.
                    Case &H6 : Send(&H4, Done(&H20, 0))
                    Case Else : Send(&H4, ErrorReply("Unsupported TDS message type " & type))
                End Select
            Loop
        Catch ex As Exception
            Console.WriteLine("connection closed: " & ex.Message)
        Finally
            _pg.Dispose()
            _client.Dispose()
        End Try
    End Sub

    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim body As New MemoryStream
        Do
            Dim header = ReadExact(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim length = header(2) * 256 + header(3)
            body.Write(ReadExact(length - 8), 0, length - 8)
            If (header(1) And 1) = 1 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadExact(count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim read = 0
        While read < count
            Dim n = _stream.Read(buffer, read, count - read)
            If n = 0 Then Return Nothing
            read += n
        End While
        Return buffer
    End Function

    Private Sub Send(type As Byte, payload As Byte())
        Const Size = 4096
        Dim offset = 0, packet = 1
        Do
            Dim chunk = Math.Min(Size - 8, payload.Length - offset)
            Dim last = offset + chunk >= payload.Length
            Dim header As Byte() = {type, CByte(If(last, 1, 0)), CByte((chunk + 8) >> 8), CByte((chunk + 8) And &HFF), 0, 0, CByte(packet And &HFF), 0}
            _stream.Write(header, 0, 8)
            _stream.Write(payload, offset, chunk)
            offset += chunk : packet += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Shared Function HeadersLength(message As Byte()) As Integer
        Return BitConverter.ToInt32(message, 0)
    End Function

    Private Shared Function PreloginReply() As Byte()
        ' VERSION, ENCRYPTION (2: not supported), INSTOPT, THREADID, MARS, terminator.
        Dim options As Byte()() = {New Byte() {16, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim ms As New MemoryStream
        Dim offset = options.Length * 5 + 1
        For k = 0 To options.Length - 1
            ms.Write(New Byte() {CByte(k), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(options(k).Length)}, 0, 5)
            offset += options(k).Length
        Next
        ms.WriteByte(&HFF)
        For Each o In options : ms.Write(o, 0, o.Length) : Next
        Return ms.ToArray()
    End Function

    Private Shared Function LoginReply() As Byte()
        Dim w As New TokenWriter
        Dim ack As New TokenWriter
        ack.Byte1(1) : ack.Bytes({&H74, 0, 0, 4}) : ack.BVarChar("Microsoft SQL Server") : ack.Bytes({16, 0, 0, 0})
        w.Byte1(&HAD) : w.UInt16(ack.Length) : w.Bytes(ack.ToArray())
        w.EnvChange(1, "RenteVia")
        Dim col As New TokenWriter
        col.Byte1(7) : col.Byte1(5) : col.Bytes(Collation) : col.Byte1(0)
        w.Byte1(&HE3) : w.UInt16(col.Length) : w.Bytes(col.ToArray())
        w.EnvChange(2, "us_english")
        w.Bytes(Done(0, 0))
        Return w.ToArray()
    End Function

    Private Shared Function Done(status As Integer, count As Long) As Byte()
        Dim w As New TokenWriter
        w.Byte1(&HFD) : w.UInt16(status) : w.UInt16(0) : w.Bytes(BitConverter.GetBytes(count))
        Return w.ToArray()
    End Function

    Private Shared Function ErrorReply(message As String) As Byte()
        Dim w As New TokenWriter
        Dim e As New TokenWriter
        e.Bytes(BitConverter.GetBytes(50000)) : e.Byte1(1) : e.Byte1(16)
        e.UInt16(message.Length) : e.Bytes(Encoding.Unicode.GetBytes(message))
        e.BVarChar("RenteVia") : e.BVarChar("") : e.Bytes(BitConverter.GetBytes(1))
        w.Byte1(&HAA) : w.UInt16(e.Length) : w.Bytes(e.ToArray())
        w.Bytes(Done(&H2, 0))
        Return w.ToArray()
    End Function

    ''' <summary>An RPC to sp_executesql: the statement, the declarations, then each value.</summary>
    Private Function ExecuteRpc(message As Byte()) As Byte()
        Dim values As New List(Of KeyValuePair(Of String, String))
        Try
            Dim r As New TokenReader(message, HeadersLength(message))
            Dim nameLength = r.UInt16()
            ' The procedure name or id is skipped unchecked, so every RPC runs as sp_executesql
            ' would, unlike SQL Server, which calls the named procedure.
            If nameLength = &HFFFF Then r.UInt16() Else r.Skip(nameLength * 2)
            r.UInt16()
            While Not r.AtEnd
                Dim name = r.BVarChar()
                ' The status byte is ignored: output parameters are never sent back, where SQL
                ' Server returns their values after the call.
                r.Byte1()
                values.Add(New KeyValuePair(Of String, String)(name, r.Value()))
            End While
        Catch ex As FormatException
            Return ErrorReply(ex.Message)
        End Try
        Dim parameters As New Dictionary(Of String, String)
        For k = 2 To values.Count - 1
            parameters(values(k).Key) = values(k).Value
        Next
        Return Execute(values(0).Value, parameters)
    End Function

    Private Function Execute(sql As String, parameters As Dictionary(Of String, String)) As Byte()
        Dim w As New TokenWriter
        Try
            Dim results As New List(Of Byte())
            For Each node In TSql.Parse(sql)
                Run(node, parameters, results)
            Next
            If results.Count = 0 Then results.Add(Done(0, 0))
            For k = 0 To results.Count - 1
                Dim bytes = results(k)
                ' Every DONE but the last says more results follow.
                If k < results.Count - 1 Then bytes(bytes.Length - 12) = CByte(bytes(bytes.Length - 12) Or 1)
                w.Bytes(bytes)
            Next
        Catch ex As Exception
            ' The statement's error goes back to the client; the connection stays usable.
            w.Bytes(ErrorReply(ex.Message))
        End Try
        Return w.ToArray()
    End Function

    Private Sub Run(node As Node, parameters As Dictionary(Of String, String), results As List(Of Byte()))
        If TypeOf node Is BlockNode Then
            For Each child In DirectCast(node, BlockNode).Body
                Run(child, parameters, results)
            Next
        ElseIf TypeOf node Is IfNode Then
            Dim cond = DirectCast(node, IfNode)
            Using cmd = Command("SELECT EXISTS " & TSql.ToPostgres(cond.Condition, NumericColumns()), parameters)
                Dim branch = If(CBool(cmd.ExecuteScalar()) Xor cond.Negate, cond.ThenPart, cond.ElsePart)
                If branch IsNot Nothing Then Run(branch, parameters, results)
            End Using
        Else
            Dim tokens = DirectCast(node, StatementNode).Tokens
            Dim first = tokens.Find(Function(t) t.Kind <> TokenKind.Space)
            ' SET statements are dropped without effect, where SQL Server applies them; SET
            ' NOCOUNT ON, for one, still leaves a row count in every DONE here.
            If first Is Nothing OrElse first.Upper = "SET" Then Return
            Using cmd = Command(TSql.ToPostgres(tokens, NumericColumns()), parameters), reader = cmd.ExecuteReader()
                If reader.FieldCount = 0 Then
                    results.Add(Done(&H10, Math.Max(reader.RecordsAffected, 0)))
                Else
                    results.Add(ResultSet(reader))
                End If
            End Using
        End If
    End Sub

    ''' <summary>The numeric columns of each table and view, read from the catalog on first use.</summary>
    Private Function NumericColumns() As Dictionary(Of String, HashSet(Of String))
        If _numeric Is Nothing Then
            _numeric = New Dictionary(Of String, HashSet(Of String))
            Using cmd As New NpgsqlCommand("SELECT table_name, column_name FROM information_schema.columns WHERE table_schema = current_schema() AND data_type IN ('smallint', 'integer', 'bigint', 'numeric', 'real', 'double precision')", _pg),
                  reader = cmd.ExecuteReader()
                While reader.Read()
                    Dim table = reader.GetString(0).ToLowerInvariant()
                    If Not _numeric.ContainsKey(table) Then _numeric(table) = New HashSet(Of String)
                    _numeric(table).Add(reader.GetString(1).ToLowerInvariant())
                End While
            End Using
        End If
        Return _numeric
    End Function

    Private Function Command(sql As String, parameters As Dictionary(Of String, String)) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, _pg)
        For Each p In parameters
            ' Sent untyped, as a quoted T-SQL literal would be: PostgreSQL takes the type from the context.
            cmd.Parameters.Add(New NpgsqlParameter(p.Key, NpgsqlTypes.NpgsqlDbType.Unknown) With {.Value = If(p.Value, CObj(DBNull.Value))})
        Next
        Return cmd
    End Function

    Private Shared Function ResultSet(reader As NpgsqlDataReader) As Byte()
        Dim w As New TokenWriter
        Dim n = reader.FieldCount
        Dim types(n - 1) As Type
        w.Byte1(&H81) : w.UInt16(n)
        For k = 0 To n - 1
            types(k) = reader.GetFieldType(k)
            w.Bytes({0, 0, 0, 0, 1, 0})
            Select Case types(k)
                ' Every integer column is declared 4-byte int, so a bigint value beyond int range
                ' overflows and goes back as an error; SQL Server sends bigint as 8 bytes.
                Case GetType(Short), GetType(Integer), GetType(Long) : w.Bytes({&H26, 4})
                ' Decimal values go out as 8-byte floats, so digits beyond double precision are
                ' lost, where SQL Server sends decimal and numeric exactly.
                Case GetType(Single), GetType(Double), GetType(Decimal) : w.Bytes({&H6D, 8})
                Case GetType(Boolean) : w.Bytes({&H68, 1})
                Case GetType(DateTime) : w.Bytes({&H6F, 8})
                ' Every other type goes out as nvarchar(max) text made by Convert.ToString, where
                ' SQL Server would send its own type for binary, GUID or date-only columns.
                Case Else : w.Bytes({&HE7, &HFF, &HFF}) : w.Bytes(Collation)
            End Select
            w.BVarChar(reader.GetName(k))
        Next
        Dim rows = 0L
        While reader.Read()
            rows += 1
            w.Byte1(&HD1)
            For k = 0 To n - 1
                Dim v = reader.GetValue(k)
                Select Case types(k)
                    Case GetType(Short), GetType(Integer), GetType(Long)
                        ' SQL Server returns int for COUNT and SUM of int, where PostgreSQL gives bigint.
                        If v Is DBNull.Value Then w.Byte1(0) Else w.Byte1(4) : w.Bytes(BitConverter.GetBytes(Convert.ToInt32(v)))
                    Case GetType(Single), GetType(Double), GetType(Decimal)
                        If v Is DBNull.Value Then w.Byte1(0) Else w.Byte1(8) : w.Bytes(BitConverter.GetBytes(Convert.ToDouble(v)))
                    Case GetType(Boolean)
                        If v Is DBNull.Value Then w.Byte1(0) Else w.Byte1(1) : w.Byte1(If(CBool(v), 1, 0))
                    Case GetType(DateTime)
                        If v Is DBNull.Value Then
                            w.Byte1(0)
                        Else
                            Dim d = CDate(v)
                            w.Byte1(8)
                            w.Bytes(BitConverter.GetBytes(CInt((d.Date - BaseDate).TotalDays)))
                            w.Bytes(BitConverter.GetBytes(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))))
                        End If
                    Case Else
                        If v Is DBNull.Value Then
                            w.Bytes(BitConverter.GetBytes(ULong.MaxValue))
                        Else
                            Dim bytes = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
                            w.Bytes(BitConverter.GetBytes(CULng(bytes.Length)))
                            If bytes.Length > 0 Then w.Bytes(BitConverter.GetBytes(bytes.Length)) : w.Bytes(bytes)
                            w.Bytes(BitConverter.GetBytes(0))
                        End If
                End Select
            Next
        End While
        w.Bytes(Done(&H10, rows))
        Return w.ToArray()
    End Function
End Class

Friend Class TokenWriter
    Private ReadOnly _ms As New MemoryStream
    Public Sub Byte1(b As Integer)
        _ms.WriteByte(CByte(b))
    End Sub
    Public Sub UInt16(v As Integer)
        _ms.WriteByte(CByte(v And &HFF)) : _ms.WriteByte(CByte((v >> 8) And &HFF))
    End Sub
    Public Sub Bytes(b As Byte())
        _ms.Write(b, 0, b.Length)
    End Sub
    Public Sub BVarChar(s As String)
        Byte1(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub EnvChange(type As Integer, value As String)
        Byte1(&HE3) : UInt16(3 + value.Length * 2) : Byte1(type) : BVarChar(value) : Byte1(0)
    End Sub
    Public ReadOnly Property Length As Integer
        Get
            Return CInt(_ms.Length)
        End Get
    End Property
    Public Function ToArray() As Byte()
        Return _ms.ToArray()
    End Function
End Class

Friend Class TokenReader
    Private ReadOnly _b As Byte()
    Private _p As Integer
    Public Sub New(b As Byte(), start As Integer)
        _b = b : _p = start
    End Sub
    Public ReadOnly Property AtEnd As Boolean
        Get
            Return _p >= _b.Length
        End Get
    End Property
    Public Function Byte1() As Integer
        _p += 1 : Return _b(_p - 1)
    End Function
    Public Function UInt16() As Integer
        _p += 2 : Return _b(_p - 2) Or (CInt(_b(_p - 1)) << 8)
    End Function
    Public Sub Skip(n As Integer)
        _p += n
    End Sub
    Private Function Take(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(_b, _p, r, 0, n) : _p += n
        Return r
    End Function
    Public Function BVarChar() As String
        Dim n = Byte1()
        Return Encoding.Unicode.GetString(Take(n * 2))
    End Function

    ''' <summary>Reads TYPE_INFO and the value after it, as invariant text (Nothing for NULL).</summary>
    Public Function Value() As String
        Dim type = Byte1()
        Select Case type
            ' varchar and char values are decoded as Latin-1 whatever the collation says, where
            ' SQL Server uses the collation's code page.
            Case &HE7, &HEF, &HA7, &HAF
                Dim max = UInt16()
                Skip(5)
                Dim unicode = type = &HE7 OrElse type = &HEF
                Dim data As Byte()
                If max = &HFFFF Then
                    Dim total = BitConverter.ToUInt64(Take(8), 0)
                    If total = ULong.MaxValue Then Return Nothing
                    Dim ms As New MemoryStream
                    Do
                        Dim chunk = BitConverter.ToInt32(Take(4), 0)
                        If chunk = 0 Then Exit Do
                        ms.Write(Take(chunk), 0, chunk)
                    Loop
                    data = ms.ToArray()
                Else
                    Dim n = UInt16()
                    If n = &HFFFF Then Return Nothing
                    data = Take(n)
                End If
                Return If(unicode, Encoding.Unicode.GetString(data), Encoding.Latin1.GetString(data))
            Case &H26, &H6D, &H68, &H6F
                Byte1()
                Dim n = Byte1()
                If n = 0 Then Return Nothing
                Dim d = Take(n)
                Select Case type
                    Case &H26
                        Return If(n = 1, d(0).ToString(), If(n = 2, BitConverter.ToInt16(d, 0).ToString(), If(n = 4, BitConverter.ToInt32(d, 0).ToString(), BitConverter.ToInt64(d, 0).ToString())))
                    Case &H6D
                        Return If(n = 4, BitConverter.ToSingle(d, 0).ToString("R", CultureInfo.InvariantCulture), BitConverter.ToDouble(d, 0).ToString("R", CultureInfo.InvariantCulture))
                    Case &H68
                        Return If(d(0) <> 0, "1", "0")
                    Case Else
                        Dim stamp = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, 0)).AddMilliseconds(BitConverter.ToUInt32(d, 4) / 0.3)
                        Return stamp.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                End Select
            Case &H6C, &H6A
                Byte1()
                Byte1()
                Dim scale = Byte1()
                Dim n = Byte1()
                If n = 0 Then Return Nothing
                Dim sign = Byte1()
                Dim mag = New System.Numerics.BigInteger(Take(n - 1).Concat(New Byte() {0}).ToArray())
                Dim d = CDec(mag) / CDec(Math.Pow(10, scale))
                Return If(sign = 1, d, -d).ToString(CultureInfo.InvariantCulture)
            ' Parameter types not listed above, such as varbinary or uniqueidentifier, are refused
            ' here, though SQL Server accepts them.
            Case Else
                Throw New FormatException("Unsupported parameter type 0x" & type.ToString("X2"))
        End Select
    End Function
End Class
